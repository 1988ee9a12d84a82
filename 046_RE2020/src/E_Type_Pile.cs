/*
 * Fuel cell kinds, SOFC at 0 and PEMFC at 1.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Pile
    {
        [XmlEnum("0")]
        [RentaRo_Enum("SOFC")]
        SOFC = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("PEMFC")]
        PEMFC = 1
    }
}
