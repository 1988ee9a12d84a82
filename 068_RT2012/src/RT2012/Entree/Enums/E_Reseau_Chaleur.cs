// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Reseau_Chaleur in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Codes "0" and "1" are hot water networks at low and high temperature. Codes "2" and "3" are
    /// steam at low and high pressure. A test for steam can use the numeric value 2 or more only
    /// while this order is kept.
    /// </summary>
    public enum E_Reseau_Chaleur
    {
        /// <summary>
        /// Eau chaude basse température
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Eau chaude basse température")]
        eau_chaude_basse_temperature = 0,

        /// <summary>
        /// Eau chaude haute température
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Eau chaude haute température")]
        eau_chaude_haute_temperature = 1,

        /// <summary>
        /// Vapeur basse pression
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Vapeur basse pression")]
        vapeur_basse_pression = 2,

        /// <summary>
        /// Vapeur haute pression
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Vapeur haute pression")]
        vapeur_haute_pression = 3
    }
}
