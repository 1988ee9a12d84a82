/*
 * Enumerates the temperature sets for this choice, serialized as "0" to "4" by XmlSerializer. Each
 * label is given via RentaRo_Enum in ascending order, with 5°C between values.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_De_Nappe_Air_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("12.5°C")]
        Douze_Point_Cinq_celsius,
        [XmlEnum("2"), RentaRo_Enum("12.5°C, 17.5°C")]
        Douze_Point_Cinq_DixSept_Cinq_celsius,
        [XmlEnum("3"), RentaRo_Enum("7.5°C, 12.5°C, 17.5°C")]
        Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_celsius,
        /// <summary>
        /// Integer 4, XML "4": 7.5°C, 12.5°C, 17.5°C and 22.5°C.
        /// </summary>
        [XmlEnum("4"), RentaRo_Enum("7.5°C, 12.5°C, 17.5°C, 22.5°C")]
        Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_VingtDeux_Point_Cinq_celsius
    }
}
