/*
 * Offers cumulative temperature sets up to five values, each step adding one temperature to the
 * previous label. XmlEnum stores each member as its numeric text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        /// <summary>
        /// Differs from the neighbouring enum ending in classique by adding 60°C here instead of
        /// 50°C.
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 60°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 60°C, 30°C, 35°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius = 4,
        /// <summary>
        /// The last step appends 50°C, which gives a five-entry label for value 5.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 60°C, 30°C, 35°C, 50°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius = 5,
    }
}
