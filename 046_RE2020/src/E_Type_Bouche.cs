/*
 * Two terminal kinds, 0 and 1. Their XmlEnum strings match their values, and their labels match
 * their names.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Type_Bouche
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Repris")]
        Repris = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage")]
        Soufflage = 1
    }
}
