using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumération repertoriant les types de systemes thermodynamique moteur à gaz autorisables dans la règle RE2020 pour le refroidissement.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement
	{
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Member names say Refroidisseurs while labels say GHP. The digit codes match the
		/// gas-engine heating list.
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("GHP air extérieur / eau")]
		Refroidisseurs_air_exterieur_eau = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("GHP air extérieur / air recyclé")]
		Refroidisseurs_air_exterieur_air_recycle = 2,
	};
}
