/*
 * Lists cumulative temperature sets from 0 for none up to four values. XmlEnum stores each member
 * as its number text, and RentaRo_Enum holds the labels.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Eau_glycolee_Eau_classique
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 50°C")]
        Quarante_cinq_celsius_Cinquante_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 50°C, 30°C")]
        Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius = 3,
        /// <summary>
        /// Appends 35°C, so the label keeps its order of first addition rather than an ascending
        /// order.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 50°C, 30°C, 35°C")]
        Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius_Trente_cinq_celsius = 4,
    }
}
