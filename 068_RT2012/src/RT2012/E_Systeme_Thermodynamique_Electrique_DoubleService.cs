// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Electrique_DoubleService.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace RT2012
{
	/// <summary>
	/// Enumeration repertoriant les types possible de systeme thermodynamique électrique autorisable dans la règle RE2020 
	/// pour les systemes à double service. 
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_DoubleService
	{
		/// <summary>
		/// Sans_objet carries no label. It is the value an unset field holds.
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		[XmlEnum("1")]
		[RentaRo_Enum("Pac air exterieur / eau")]
		Pac_air_exterieur_eau = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("Pac eau de nappe / eau")]
		Pac_eau_de_nappe_eau = 2,

		[XmlEnum("3")]
		[RentaRo_Enum("Pac eau glycolee / eau")]
		Pac_eau_glycolee_eau = 3,

		[XmlEnum("4")]
		[RentaRo_Enum("Pac sol / eau")]
		Pac_sol_eau = 4,

		/// <summary>
		/// Air to air with ECS production is code 5 here. It is also code 5 in the triple-service
		/// list, where code 4 is absent.
		/// </summary>
		[XmlEnum("5")]
		[RentaRo_Enum("Pac air extérieur / air avec production ECS")]
		Pac_air_ext_air_avec_prod_ecs = 5,

		[XmlEnum("6")]
		[RentaRo_Enum("Pac air extrait / eau")]
		Pac_air_extrait_eau = 6,

		[XmlEnum("7")]
		[RentaRo_Enum("Pac ixbetec air extrait - air exterieur / eau")]
		Pac_ixbetec_air_extrait_air_exterieur_eau = 7,
	};
}
