using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques à gaz réversibles autorisable dans la règle RE2020 pour le heat_cool.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Gaz_Reversible
	{
		/// <summary>
		/// Code 0 carries no label and is what an unset field holds, as in the other machine lists.
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		[XmlEnum("1")]
		[RentaRo_Enum("GAHP reversible air / eau")]
		Machine_air_eau = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("GAHP reversible eau /eau")]
		Machine_eau_eau = 2,
	};
}
