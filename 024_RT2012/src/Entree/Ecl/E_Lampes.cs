/*
 * Lamp technologies for lighting, each given an XML code equal to its implicit value 0 to 4 and a
 * French label.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Lampes
    {
        /// <summary>
        /// Halogene is value 0, so it is what an uninitialised E_Lampes field holds.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Halogène")]
        Halogene, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Fluocompacte")]
        Fluocompacte, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Fluorescente")]
        Fluorescente, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Halogénures métalliques")]
        Halogenures_metalliques, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Sodium haute pression")]
        Sodium_haute_pression, // 4
    }
}
