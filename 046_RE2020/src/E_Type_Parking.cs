/*
 * Parking location, inside (0) or outside (1), whose labels are the short forms "int" and "ext".
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Parking
    {
        [XmlEnum("0")]
        [RentaRo_Enum("int")]
        Interieur = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("ext")]
        Exterieur = 1
    }
}
