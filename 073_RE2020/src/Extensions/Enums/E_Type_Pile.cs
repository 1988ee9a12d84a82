/*
 * Selects one of two cell types, SOFC (0) or PEMFC (1), each stored as its number text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Pile
    {
        [XmlEnum("0")]
        [RentaRo_Enum("SOFC")]
        SOFC = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("PEMFC")]
        PEMFC = 1,
    }
}
