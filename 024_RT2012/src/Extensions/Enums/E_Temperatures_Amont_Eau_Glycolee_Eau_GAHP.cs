/*
 * Declares temperature sets that XmlSerializer maps to "0" to "5". Member N is labelled through
 * RentaRo_Enum with N temperatures, rising from -2.5°C in 5°C steps. The enum carries no
 * DataContract attribute.
 */
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP
    {
        /// <summary>
        /// Sans_objet holds 0, the default, and has no label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("-2.5°C")]
        Moins_Deux_et_demi_celsius,
        [XmlEnum("2"), RentaRo_Enum("-2.5°C, 2.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius,
        [XmlEnum("3"), RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius,
        [XmlEnum("4"), RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius,
        /// <summary>
        /// Integer 5, XML "5", with the list ending at 17.5°C.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius
    }
}
