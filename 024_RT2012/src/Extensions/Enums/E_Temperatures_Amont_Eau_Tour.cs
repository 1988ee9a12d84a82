/*
 * Provides the temperature-set options for this selection, converted by XmlSerializer to "0" to
 * "5". RentaRo_Enum labels start at 32.5°C and add one value per member, descending by 10°C until
 * member 5 appends 42.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Tour
    {
        /// <summary>
        /// Sans_objet is integer 0 and the default; it alone lacks a label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius,
        [XmlEnum("2"), RentaRo_Enum("32.5°C, 22.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius,
        [XmlEnum("3"), RentaRo_Enum("32.5°C, 22.5°C, 12.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius_Douze_et_demi_celsius,
        [XmlEnum("4"), RentaRo_Enum("32.5°C, 22.5°C, 12.5°C, 2.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius_Douze_et_demi_celsius_Deux_et_demi_celsius,
        /// <summary>
        /// Integer 5, XML "5"; the label ends with 42.5°C after 2.5°C.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("32.5°C, 22.5°C, 12.5°C, 2.5°C, 42.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius_Douze_et_demi_celsius_Deux_et_demi_celsius_Quarante_et_demi_celsius
    }
}
