using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques absorption à gaz autorisables dans la règle RE2020 pour un système de double service.
	/// </summary>
	public enum E_Systeme_Thermodynamique_AbsoGaz_Double_Service
	{
		/// <summary>
		/// Sans_objet carries no RentaRo_Enum label, unlike the other members. Code 0 is also
		/// what an unset field holds.
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		[XmlEnum("1")]
		[RentaRo_Enum("GAHP air / eau haute température")]
		GAHP_air_eau_haute_temperature = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("GAHP eau glycolee / eau haute température")]
		GAHP_eau_glycolee_eau_haute_temperature = 2,

		[XmlEnum("3")]
		[RentaRo_Enum("GAHP eau de nappe/ eau ")]
		GAHP_eau_eau = 3,
	};
}
