/*
 * Uses the same certified, justified and default codes 0 to 2 as
 * E_Statut_Variation_Temporelle_Chaud, without its code 3.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_Variation_Temporelle_Froid
	{
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur certifiée")]
		Valeur_Certifiee = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Valeur justifiée")]
		Valeur_Justifiee = 1,
		[XmlEnum("2")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_Par_Defaut = 2,
    };
}
