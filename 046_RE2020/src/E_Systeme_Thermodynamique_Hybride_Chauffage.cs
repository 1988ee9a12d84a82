using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques hybrides autorisables dans la règle RE2020 pour le chauffage.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Hybride_Chauffage
	{
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Pac air / eau is the only hybrid heating type. Code 0 means none.
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Pac air / eau")]
		Pac_air_eau = 1,
	};
}
