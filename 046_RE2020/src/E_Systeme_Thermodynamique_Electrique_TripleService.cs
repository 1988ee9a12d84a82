using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Enumeration repertoriant les types possible de systeme thermodynamique électrique autorisable dans la règle RE2020 
	/// pour les systemes à triple service.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_TripleService
	{
		/// <summary>
		/// Sans_objet carries no label. It is the value an unset field holds.
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		[XmlEnum("1")]
		[RentaRo_Enum("Generateur air exterieur / eau")]
		Generateur_air_exterieur_eau = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("Generateur eau de nappe / eau")]
		Generateur_eau_de_nappe_eau = 2,

		[XmlEnum("3")]
		[RentaRo_Enum("Generateur eau glycolee / eau")]
		Generateur_eau_glycolee_eau = 3,

		/// <summary>
		/// Code 4 is absent. This member saves as 5, so its code and its position in the list
		/// differ.
		/// </summary>
		[XmlEnum("5")]
		[RentaRo_Enum("Generateur air extérieur / air avec production ECS")]
		Generateur_air_ext_air_avec_prod_ecs = 5,
	};
}
