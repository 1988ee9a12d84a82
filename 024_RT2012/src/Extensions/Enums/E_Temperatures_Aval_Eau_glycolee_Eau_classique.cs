/*
 * Lists selectable temperature sets, each label appending one value to the one before in the
 * unsorted order 45, 50, 30 and 35°C, with XmlEnum digits 0 to 4.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_glycolee_Eau_classique
    {
        /// <summary>
        /// Value 0, the default for an unset field, has no label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("45°C")]
        [XmlEnum("1")]
        Quarante_cinq_celsius,
        [RentaRo_Enum("45°C, 50°C")]
        [XmlEnum("2")]
        Quarante_cinq_celsius_Cinquante_celsius,
        [RentaRo_Enum("45°C, 50°C, 30°C")]
        [XmlEnum("3")]
        Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius,
        [RentaRo_Enum("45°C, 50°C, 30°C, 35°C")]
        [XmlEnum("4")]
        Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius_Trente_cinq_celsius
    }
}
