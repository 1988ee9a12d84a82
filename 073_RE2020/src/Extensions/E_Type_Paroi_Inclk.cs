/*
 * Wall orientation coded 1 to 3: vertical, or horizontal with upward or downward flux. The default
 * value 0 names no member.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Paroi_Inclk
    {
        [XmlEnum("1"), RentaRo_Enum("Paroi Verticale")]
        Parois_Verticale = 1,
        [XmlEnum("2"), RentaRo_Enum("Paroi Horizontale Flux Ascendant")]
        Paroi_Horizontale_Flux_Asc = 2,
        [XmlEnum("3"), RentaRo_Enum("Paroi Horizontale Flux Descendant")]
        Paroi_Horizontale_Flux_Des = 3
    }
}
