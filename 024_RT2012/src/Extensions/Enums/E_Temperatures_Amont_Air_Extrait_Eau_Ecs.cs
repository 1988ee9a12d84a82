/*
 * Declares seven temperature-set choices, from Sans_objet up to six temperatures. XmlSerializer
 * writes them as the strings "0" to "6", and each is labelled with its temperature list through
 * RentaRo_Enum.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Air_Extrait_Eau_Ecs
    {
        /// <summary>
        /// Sans_objet is integer 0 and the default value, and it carries no label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("20°C")]
        Vingt_celsius,
        [XmlEnum("2"), RentaRo_Enum("20°C, 15°C")]
        Vingt_Quinze_celsius,
        [XmlEnum("3"), RentaRo_Enum("20°C, 15°C, 25°C")]
        Vingt_Quinze_et_Vingt_Cinq_celsius,
        [XmlEnum("4"), RentaRo_Enum("20°C, 15°C; 25°C, 10°C")]
        Vingt_Quinze_et_Vingt_Cinq_et_Dix_celsius,
        [XmlEnum("5"), RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 30°C")]
        Vingt_Quinze_et_Vingt_Cinq_et_Dix_Trente_celsius,
        /// <summary>
        /// Highest member: integer 6, XML "6", six temperatures ending with 5°C.
        /// </summary>
        [XmlEnum("6"), RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 30°C, 5°C")]
        Vingt_Quinze_et_Vingt_Cinq_et_Dix_Trente_et_Cinq_celsius
    }

}
