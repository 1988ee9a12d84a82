/*
 * Lists the temperature sets a value can select, written to XML by XmlSerializer as "0" to "5" and
 * labelled through RentaRo_Enum with the temperatures in each set.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Air_Extrait_Air_Neuf
    {
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Members take implicit integers in declaration order, so Vingt_celsius is 1 and matches
        /// its XmlEnum text "1". Inserting a member above it would shift the integer but not the
        /// XML text.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("20°C")]
        Vingt_celsius,
        [XmlEnum("2"), RentaRo_Enum("20°C, 15°C")]
        Vingt_Quinze_celsius,
        [XmlEnum("3"), RentaRo_Enum("20°C, 15°C, 25°C")]
        Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius,
        [XmlEnum("4"), RentaRo_Enum("20°C, 15°C; 25°C, 10°C")]
        Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius_Dix_celsius,
        [XmlEnum("5"), RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 5°C")]
        Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius_Dix_celsius_Cinq_celsius
    }

}
