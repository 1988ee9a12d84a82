// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Absorption_Ecs.cs): the only copy of E_Systeme_Thermodynamique_Absorption_Ecs in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumeration repertoriant les types de systeme thermodynamiques absorption à gaz autorisables dans la règle RE2020 pour l'ECS.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Absorption_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Codes match the double-service list member for member. The heating list uses other codes
        /// for the same machines.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("GAHP air / eau haute température")]
        GAHP_air_eau_haute_temperature = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("GAHP eau glycolée / eau haute température")]
        GAHP_eau_glycolee_eau_haute_temperature = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("GAHP eau de nappe / eau haute temperature")]
        GAHP_eau_eau = 3,
    }
}
