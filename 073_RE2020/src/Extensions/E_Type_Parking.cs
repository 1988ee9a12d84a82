/*
 * Indoor or outdoor car park with XML codes 0 and 1. The labels are short tags.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Parking
    {
        [XmlEnum("0"), RentaRo_Enum("int")]
        Interieur = 0,
        [XmlEnum("1"), RentaRo_Enum("ext")]
        Exterieur = 1
    }
}
