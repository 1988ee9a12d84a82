// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Position_Gen in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// positionnement du générateur par rapport au volume chauffé
    /// </summary>
    public enum E_Position_Gen
    {
        /// <summary>
        /// Hors volume chauffé
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Hors volume chauffé")]
        Hors_Volume_Chauffe = 0,

        /// <summary>
        /// En volume chauffé
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("En volume chauffé")]
        En_Volume_Chauffe = 1
    }
}
