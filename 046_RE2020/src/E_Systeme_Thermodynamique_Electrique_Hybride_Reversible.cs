using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques électrique réversibles hybride autorisables dans la règle RE2020 pour la fonction heat_cool.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_Hybride_Reversible
	{
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Only one machine type is listed. Code 0 marks that there is no hybrid reversible system.
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Machine reversible air / eau")]
		Machine_air_eau = 1,
	};
}
