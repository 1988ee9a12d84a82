/*
 * Lamp technologies, each serialized through XmlEnum as its number in text, from "0" for Halogene
 * to "4" for Sodium_haute_pression.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Lampes
    {
        /// <summary>
        /// Halogene is 0, so it is also the value of an unset field.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Halogène")]
        Halogene = 0,
        [XmlEnum("1"), RentaRo_Enum("Fluocompacte")]
        Fluocompacte = 1,
        [XmlEnum("2"), RentaRo_Enum("Fluorescente")]
        Fluorescente = 2,
        [XmlEnum("3"), RentaRo_Enum("Halogénures métalliques")]
        Halogenures_metalliques = 3,
        [XmlEnum("4"), RentaRo_Enum("Sodium haute pression")]
        Sodium_haute_pression = 4,
    }
}
