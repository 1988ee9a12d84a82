// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Presence_Echangeur in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Presence of an exchanger: code "0" is without it and code "1" is with it. The codes equal
    /// the member numbers, and the default value of a field of this type is Sans_Echangeur.
    /// </summary>
    public enum E_Presence_Echangeur
    {
        /// <summary>
        /// Sans échangeur
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans échangeur")]
        Sans_Echangeur = 0,

        /// <summary>
        /// Avec échangeur
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Avec échangeur")]
        Avec_Echangeur = 1
    }
}
