/*
 * Distinguishes the two Jalvavik system kinds, written to XML as codes 0 and 1, with
 * Jalvaviksystem as the zero value.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Type de système Jalvavik
    /// </summary>
    public enum E_Type_systeme_Jalvavik
        {
        [XmlEnum("0")]
        [RentaRo_Enum("Jalvaviksystem")]
        Jalvaviksystem,

        [XmlEnum("1")]
        [RentaRo_Enum("Geopacsystem")]
        Geopacsystem,
        }
    }
