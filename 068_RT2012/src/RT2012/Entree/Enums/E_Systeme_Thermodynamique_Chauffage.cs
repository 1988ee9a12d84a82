// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Chauffage.cs): the only copy of E_Systeme_Thermodynamique_Chauffage in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumeration repertoriant les types de systeme thermodynamiques électriques autorisables dans la règle RE2020 pour le chauffage.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Chauffage
    {
        /// <summary>
        /// Sans_objet carries no label. It is the value an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Pac air / eau")]
        Pac_air_eau = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Pac air extérieur / air recyclé")]
        Pac_air_exterieur_air_recycle = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Pac air extrait / air neuf")]
        Pac_air_extrait_air_neuf = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Pac eau de nappe / eau")]
        Pac_eau_de_nappe_eau = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("Pac eau glycolée / eau")]
        Pac_eau_glycolee_eau = 5,

        [XmlEnum("6")]
        [RentaRo_Enum("Pac eau de nappe / air")]
        Pac_eau_de_nappe_air = 6,

        [XmlEnum("7")]
        [RentaRo_Enum("Pac eau de boucle / air")]
        Pac_eau_de_boucle_air = 7,

        [XmlEnum("8")]
        [RentaRo_Enum("PAC sol / eau")]
        Pac_sol_eau = 8,

        [XmlEnum("9")]
        [RentaRo_Enum("PAC sol / sol")]
        Pac_sol_sol = 9,

        /// <summary>
        /// The saved file holds only the digit. A new type needs a new code: reusing one would make
        /// older files read as the new type.
        /// </summary>
        [XmlEnum("10")]
        [RentaRo_Enum("PAC air extrait / eau")]
        Pac_air_extrait_eau = 10,
    }
}
