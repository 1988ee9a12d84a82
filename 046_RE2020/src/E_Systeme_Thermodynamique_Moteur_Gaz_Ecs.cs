using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types de systeme thermodynamiques moteur à gaz autorisables dans la règle RE2020 pour l'ECS.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Ecs
	{
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Only the outdoor-air to water engine type exists for ECS, with the same code 1 as
		/// heating.
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("GHP air extérieur / eau")]
		GHP_air_exterieur_eau = 1,
	};
}
