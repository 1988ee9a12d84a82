/*
 * Five temperature sets plus Sans_objet, stored in XML as the XmlEnum digits. Each set appends one
 * temperature to the previous one, so the digit equals the count listed.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Eau_haute_temperature
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")] Quarante_cinq_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 60°C")] Quarante_cinq_celsius_Soixante_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 60°C, 35°C")] Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C")] Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius,
        /// <summary>
        /// The largest set, "5", ends with 50°C after 30°C, so the listed order is not sorted by
        /// value.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C, 50°C")] Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius
    }
};
