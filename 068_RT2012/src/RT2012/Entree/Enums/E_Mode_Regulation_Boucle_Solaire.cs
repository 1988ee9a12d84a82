// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Mode_Regulation_Boucle_Solaire in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Solar loop regulation, on temperature (code "0") or on solar radiation (code "1"). The codes
    /// equal the member numbers, and an unset field of this type reads as regulation on
    /// temperature.
    /// </summary>
    public enum E_Mode_Regulation_Boucle_Solaire
    {
        /// <summary>
        /// Régulation sur la température
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Régulation sur la température")]
        Regulation_Temperature = 0,

        /// <summary>
        /// Régulation sur le rayonnement solaire
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Régulation sur le rayonnement solaire")]
        Regulation_Rayonnement_Solaire = 1
    }
}
