/*
 * Summer zone, coastal (0, the default) or inland (1), with display labels.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Zone_Ete
    {
        [XmlEnum("0"), RentaRo_Enum("Littoral")]
        Littoral = 0,
        [XmlEnum("1"), RentaRo_Enum("Intérieur")]
        Interieur = 1
    }
}
