/*
 * Day or night choice stored as "0" for Nuit, "1" for Jour and "2" for both, so an unset field is
 * Nuit.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Jour_Nuit
    {
        [XmlEnum("0"), RentaRo_Enum("Nuit")]
        Nuit = 0,
        [XmlEnum("1"), RentaRo_Enum("Jour")]
        Jour = 1,
        [XmlEnum("2"), RentaRo_Enum("Jour et Nuit")]
        Jouretnuit = 2,
    }
}
