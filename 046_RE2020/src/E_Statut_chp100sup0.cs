/*
 * Runs from default (0) through declared and justified to certified (3), the same order as
 * E_Statut_Efficacite_Recuperateur.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_chp100sup0
	{
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_par_defaut = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Valeur déclarée")]
		Valeur_declaree = 1,
		[XmlEnum("2")]
		[RentaRo_Enum("Valeur justifiée")]
		Valeur_justifiee = 2,
		[XmlEnum("3")]
		[RentaRo_Enum("Valeur certifiée")]
		Valeur_certifiee = 3,
	};
}
