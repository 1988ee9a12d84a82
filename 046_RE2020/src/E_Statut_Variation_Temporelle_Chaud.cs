/*
 * Runs from certified (0) to default (2), the reverse of the E_Statut_chp100sup0 order, so numeric
 * order means different things across these enums.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_Variation_Temporelle_Chaud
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
		/// <summary>
		/// Code 3 appears only here, not in the cold-side enum.
		/// </summary>
		[XmlEnum("3")]
		[RentaRo_Enum("Valeur conventionnelle pour les poêles et les inserts")]
		Valeur_Conventionnelle_Pour_Poele_Et_Insert = 3,
    };
}
