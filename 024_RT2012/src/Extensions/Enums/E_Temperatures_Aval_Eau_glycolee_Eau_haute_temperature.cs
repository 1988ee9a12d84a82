/*
 * Lists selectable temperature sets, each label appending one value in the order 45, 60, 30, 35
 * and 50°C.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("45°C")]
        [XmlEnum("1")]
        Quarante_cinq_celsius,
        /// <summary>
        /// Here the second value is 60°C, where E_Temperatures_Aval_Eau_glycolee_Eau_classique has
        /// 50°C; this type adds 50°C last, as a fifth value.
        /// </summary>
        [RentaRo_Enum("45°C, 60°C")]
        [XmlEnum("2")]
        Quarante_cinq_celsius_Soixante_celsius,
        [RentaRo_Enum("45°C, 60°C, 30°C")]
        [XmlEnum("3")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,
        [RentaRo_Enum("45°C, 60°C, 30°C, 35°C")]
        [XmlEnum("4")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,
        [RentaRo_Enum("45°C, 60°C, 30°C, 35°C, 50°C")]
        [XmlEnum("5")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius
    }
}
