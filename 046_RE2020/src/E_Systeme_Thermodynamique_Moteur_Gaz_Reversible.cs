using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques moteur à gaz autorisables dans la règle RE2020 pour le heat_cool.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Reversible
	{
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Same codes as the gas-engine heating list: 1 is outdoor air to water, 2 is outdoor air
		/// to recycled air.
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("GHP reversible air extérieur / eau")]
		Machine_air_exterieur_eau = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("GHP reversible air extérieur / air recyclé")]
		Machine_air_exterieur_air_recycle = 2,
	};
}
