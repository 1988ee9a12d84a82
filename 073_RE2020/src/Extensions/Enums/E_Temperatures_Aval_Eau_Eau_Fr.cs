/*
 * Lists the cumulative temperature sets a setting can select, from one to five values, with 0
 * meaning none. XmlEnum makes XmlSerializer write each member as its number text, and the
 * RentaRo_Enum string holds the temperature list.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Eau_Eau_Fr
    {
        /// <summary>
        /// Zero is the enum's default value and the only member with no RentaRo_Enum label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("9.5°C")]
        Neuf_Point_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("9.5°C, 20.5°C")]
        Neuf_Point_Cinq_Vingt_Point_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius = 4,
        /// <summary>
        /// Adds 4°C in front of the previous four values. Each step keeps the earlier temperatures
        /// and adds one, so value 5 lists five.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius = 5,
    }
}
