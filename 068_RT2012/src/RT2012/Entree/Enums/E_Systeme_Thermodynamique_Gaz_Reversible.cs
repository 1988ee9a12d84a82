// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Gaz_Reversible.cs): the only copy of E_Systeme_Thermodynamique_Gaz_Reversible in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumeration repertoriant les types de systeme thermodynamiques à gaz réversibles autorisable dans la règle RE2020 pour le heat_cool.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Gaz_Reversible
    {
        /// <summary>
        /// Code 0 carries no label and is what an unset field holds, as in the other machine lists.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("GAHP reversible air / eau")]
        Machine_air_eau = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("GAHP reversible eau /eau")]
        Machine_eau_eau = 2,
    }
}
