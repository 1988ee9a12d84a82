/*
 * Enumerates cumulative temperature sets from 0 for none to five values. Each value's label
 * repeats the previous one with one more temperature, and XmlEnum writes the member as its number
 * text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Refroidisseur_Eau_Eau
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("9.5°C")]
        Neuf_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("9.5°C, 20.5°C")]
        Neuf_et_demi_celsius_Vignt_et_demi_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius = 4,
        /// <summary>
        /// Prefixes 4.5°C to the four temperatures of value 4, which gives five entries.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("4.5°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_celsius_Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius = 5,
    }
}
