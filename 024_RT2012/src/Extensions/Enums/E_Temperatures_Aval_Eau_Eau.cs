/*
 * Lists selectable temperature sets; each label repeats the one before and appends one value,
 * giving the unsorted order 45, 60, 35, 30 and 50°C.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_Eau
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("45°C")]
        [XmlEnum("1")]
        Quarante_cinq_celsius,
        [RentaRo_Enum("45°C, 60°C")]
        [XmlEnum("2")]
        Quarante_cinq_celsius_Soixante_celsius,
        [RentaRo_Enum("45°C, 60°C, 35°C")]
        [XmlEnum("3")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius,
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C")]
        [XmlEnum("4")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius,
        /// <summary>
        /// The XmlEnum digit, here "5", equals the number of temperatures in the label, as on every
        /// member after Sans_objet.
        /// </summary>
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C, 50°C")]
        [XmlEnum("5")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius
    }
}
