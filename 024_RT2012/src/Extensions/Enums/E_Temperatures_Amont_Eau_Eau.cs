/*
 * Defines the temperature sets a value can name, each turned into "0" to "4" by XmlSerializer.
 * Each is labelled via RentaRo_Enum, the list starting at 7.5°C and growing by one temperature per
 * member.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Eau
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("7.5°C")]
        Sept_et_demi_celsius,
        [XmlEnum("2"), RentaRo_Enum("7.5°C, 2.5°C")]
        Sept_et_demi_celsius_Deux_et_demi_celsius,
        [XmlEnum("3"), RentaRo_Enum("7.5°C, 2.5°C, 12.5°C")]
        Sept_et_demi_celsius_Deux_et_demi_celsius_Douze_et_demi_celsius,
        /// <summary>
        /// Largest set: integer 4, XML "4", four temperatures 7.5°C, 2.5°C, 12.5°C and 17.5°C.
        /// </summary>
        [XmlEnum("4"), RentaRo_Enum("7.5°C, 2.5°C, 12.5°C, 17.5°C")]
        Sept_et_demi_celsius_Deux_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius
    }
}
