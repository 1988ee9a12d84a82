// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Electrique_Reversible.cs): the only copy of E_Systeme_Thermodynamique_Electrique_Reversible in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumeration repertoriant les types de systeme thermodynamiques électrique réversibles autorisables dans la règle RE2020 pour le heat_cool.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Electrique_Reversible
    {
        /// <summary>
        /// This list has no Sans_objet and no 0 member. An unset field therefore holds a value with
        /// no name and no XmlEnum code.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Machine reversible air / eau")]
        Machine_air_eau = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Machine reversible air extérieur / air recyclé")]
        Machine_air_exterieur_air_recycle = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Machine reversible air extrait / air neuf")]
        Machine_air_extrait_air_neuf = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Machine reversible eau glycolée / eau")]
        Machine_eau_glycolee_eau = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("Machine reversible eau de boucle / air")]
        Machine_eau_de_boucle_air = 5,

        [XmlEnum("6")]
        [RentaRo_Enum("Machine reversible eau de nappe / air")]
        Machine_eau_de_nappe_air = 6,

        /// <summary>
        /// Codes run from 1 to 7 with no gap.
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("Machine reversible eau de nappe / eau")]
        Machine_eau_de_nappe_eau = 7,

    }
}
