/*
 * Four temperature sets plus Sans_objet, each kept in XML as its XmlEnum digit. The digit matches
 * how many temperatures the RentaRo_Enum string lists, and each set appends one temperature to the
 * set before it.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Eau_classique
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")] Quarante_cinq_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 50°C")] Quarante_cinq_celsius_Cinquante_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 50°C, 35°C")] Quarante_cinq_celsius_Cinquante_celsius_Trente_cinq_celsius,
        /// <summary>
        /// Reading "4" yields all four temperatures, 45, 50, 35 and 30 °C, in that listed order.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 50°C, 35°C, 30°C")]  Quarante_cinq_celsius_Cinquante_celsius_Trente_cinq_celsius_Trente_celsius
    }
};
