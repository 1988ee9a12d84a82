/*
 * Enumerates temperature sets, each member written to XML by XmlSerializer as "0" to "5". Member N
 * is labelled via RentaRo_Enum with N temperatures rising from -2.5°C in 5°C steps.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Capteur_Geothermiques
    {
        /// <summary>
        /// Integer 0 is the default for an unassigned field, and it alone has no RentaRo_Enum
        /// attribute.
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
        /// Member 5 is written as XML "5" and lists five temperatures ending at 17.5°C.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius
    }
}
