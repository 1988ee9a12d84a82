// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Absorption_Chauffage.cs): the only copy of E_Systeme_Thermodynamique_Absorption_Chauffage in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumeration repertoriant les types de systeme thermodynamiques absoption à gaz autorisables dans la règle RE2020 pour le besoin de chauffage.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Absorption_Chauffage
    {
        /// <summary>
        /// Sans_objet carries no label. It is the value an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Unlike the ECS and double-service lists, heating offers classic outputs beside
        /// high-temperature ones. So air / water high temperature is code 2 here and code 1 there.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("GAHP air / eau classique")]
        GAHP_air_eau_classique = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("GAHP air / eau haute température")]
        GAHP_air_eau_haute_temperature = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("GAHP eau glycolée / eau classique")]
        GAHP_eau_glycolee_eau_classique = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("GAHP eau glycolée / eau haute température")]
        GAHP_eau_glycolee_eau_haute_temperature = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("GAHP eau de nappe / eau haute temperature")]
        GAHP_eau_eau = 5,
    }
}
