// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Absorption_Refroidissement.cs): the only copy of E_Systeme_Thermodynamique_Absorption_Refroidissement in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumération repertoriant les types de systemes thermodynamique à gaz absorption autorisables dans la règle RE2020 pour le refroidissement.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Absorption_Refroidissement
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// The label, not the member name, is what users see. The digit is what gets saved.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("GAHP air / eau")]
        Refroidisseurs_air_eau = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("GAHP eau / eau")]
        Refroidisseurs_eau_eau = 2,
    }
}
