/*
 * Maps each temperature-set choice to the XML text "0" to "5" used by XmlSerializer and to a
 * RentaRo_Enum label. Each label extends the one before it by a single temperature.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Air_Extrait_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("20°C")]
        Vingt_celsius,
        [XmlEnum("2"), RentaRo_Enum("20°C, 15°C")]
        Vingt_Quinze_celsius,
        [XmlEnum("3"), RentaRo_Enum("20°C, 15°C, 25°C")]
        Vingt_Quinze_Vingt_Cinq_celsius,
        /// <summary>
        /// Integer 4, XML "4"; its label is the previous member's list with 10°C appended.
        /// </summary>
        [XmlEnum("4"), RentaRo_Enum("20°C, 15°C, 25°C, 10°C")]
        Vingt_Quinze_Vingt_Cinq_Dix_celsius,
        [XmlEnum("5"), RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 5°C")]
        Vingt_Quinze_Vingt_Cinq_Dix_Cinq_celsius
    }
}
