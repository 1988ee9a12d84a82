/*
 * Five temperature sets plus Sans_objet, kept in XML as the XmlEnum digits. Values run down to -7
 * and -15 °C, and each set keeps the previous temperatures while adding one.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Neuf
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")] Sept_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("7°C, -7°C")] Sept_celsius_Moins_Sept_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("7°C, 2°C, -7°C")] Sept_celsius_Deux_celsius_Moins_Sept_celsius,
        /// <summary>
        /// Set "4" adds 20°C at the front, so every string lists its temperatures from warmest to
        /// coldest: 20, 7, 2, -7.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("20°C, 7°C, 2°C, -7°C")] Vingt_celsius_Sept_celsius_Deux_celsius_Moins_Sept_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("20°C, 7°C, 2°C, -7°C, -15°C")] Vingt_celsius_Sept_celsius_Deux_celsius_Moins_Sept_celsius_Moins_Quinze_celsius
    }
};
