/*
 * Yes/no choice stored in XML as "0" for Non and "1" for Oui.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Is_Echangeur_Intermediaire
    {
        [XmlEnum("0"), RentaRo_Enum("Non")]
        Non = 0,
        [XmlEnum("1"), RentaRo_Enum("Oui")]
        Oui = 1,
    }
}
