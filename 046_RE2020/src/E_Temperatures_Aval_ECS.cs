/*
 * Five temperature sets plus Sans_objet, written as XmlEnum digits. Each RentaRo_Enum string
 * appends one temperature to the previous set, listed from 60°C down to 30°C.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_ECS
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("60°C")] Soixante_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("60°C, 50°C")] Soixante_celsius_Cinquante_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("60°C, 50°C, 45°C")] Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("60°C, 50°C, 45°C, 35°C")] Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius,
        /// <summary>
        /// Reading "5" gives 60, 50, 45, 35 and 30 °C; in this enum the digit always equals that
        /// count.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("60°C, 50°C, 45°C, 35°C, 30°C")]  Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius_Trente_celsius
    }
};
