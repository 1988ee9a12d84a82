/*
 * Lists, for XML and display, sets of downstream temperatures for a PAC CO2 entry. XmlEnum text
 * equals the numeric value. Each label after Sans_objet repeats the previous one and adds one
 * temperature: 15, 10, 20, 2, 26, then 50°C.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020.ObjectManager.MelmelorBionic
{
    public enum E_Temperatures_Aval_PAC_CO2
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet=0,

        [XmlEnum("1")]
        [RentaRo_Enum("15°C")]
        Quinze_celsius=1,

        /// <summary>
        /// Temperatures appear in the order they are added, not sorted: 10°C follows 15°C.
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("15°C, 10°C")]
        Quinze_et_Dix_celcius=2,

        [XmlEnum("3")]
        [RentaRo_Enum("15°C, 10°C, 20°C")]
        Quinze_et_Dix_et_Vingt_celcius=3,

        /// <summary>
        /// 2°C is placed after 20°C, again in the order of addition.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("15°C, 10°C, 20°C, 2°C")]
        Quinze_et_Dix_celcius_Vingt_et_Deux_celcius=4,

        [XmlEnum("5")]
        [RentaRo_Enum("15°C, 10°C, 20°C, 2°C, 26°C")]
        Quinze_et_Dix_et_Vingt_et_Deux_et_Vingt_Six_celcius=5,

        [XmlEnum("6")]
        [RentaRo_Enum("15°C, 10°C, 20°C, 2°C, 26°C, 50°C")]
        Quinze_et_Dix_et_Vingt_et_Deux_et_Vingt_Six_et_Cinquante_celcius=6
    }
}
