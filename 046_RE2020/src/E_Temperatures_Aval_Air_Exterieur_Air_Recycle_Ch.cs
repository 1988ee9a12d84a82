/*
 * Five temperature sets plus Sans_objet, mapped to XML through the XmlEnum digits "0" to "5". The
 * digit equals the number of temperatures in the member's RentaRo_Enum string.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("20°C")] Vingt_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("20°C, 15°C")] Vingt_celsius_Quinze_celsius,
        /// <summary>
        /// From "3" on, 25°C is placed in front of the earlier 20 and 15 °C, so each larger set
        /// still contains every smaller one.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("25°C, 20°C, 15°C")] Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("25°C, 20°C; 15°C, 10°C")] Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("25°C, 20°C, 15°C, 10°C, 5°C")] Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius_Cinq_celsius
    }
};
