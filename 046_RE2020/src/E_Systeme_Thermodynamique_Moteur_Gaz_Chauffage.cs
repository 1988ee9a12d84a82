using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques moteur à gaz autorisable dans la règle RE2020 pour le chauffage.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage
	{
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Codes 1 and 2 match the gas-engine cooling and reversible lists for the same source
		/// pairs.
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("GHP air extérieur / eau")]
		GHP_air_exterieur_eau = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("GHP air extérieur / air recyclé")]
		GHP_air_exterieur_air_recycle = 2,
	};
}
