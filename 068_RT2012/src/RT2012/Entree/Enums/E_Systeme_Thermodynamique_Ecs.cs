// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Ecs.cs): the only copy of E_Systeme_Thermodynamique_Ecs in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumeration repertoriant les types de systeme thermodynamiques électriques autorisables dans la règle RE2020 pour l'ECS.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Ecs
    {
        /// <summary>
        /// Sans_objet carries no label. It is the value an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Pac air extérieur / eau")]
        Pac_air_exterieur_eau = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Pac air extrait / eau")]
        Pac_air_extrait_eau = 2,

        /// <summary>
        /// Among the electric lists shown, an ambient-air source appears only for ECS.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Pac air ambiant / eau")]
        Pac_air_ambiant_eau = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Pac eau de nappe / eau")]
        Pac_eau_de_nappe_eau = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("PAC sol / eau")]
        Pac_sol_eau = 5,

        [XmlEnum("6")]
        [RentaRo_Enum("Pac eau glycolée / eau")]
        Pac_eau_glycolee_eau = 6,
    }
}
