/*
 * Wall orientation for heat flow: vertical (1), horizontal with upward flux (2) or horizontal with
 * downward flux (3). No member has value 0.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Type_Paroi_Inclk
    {
        [XmlEnum("1")]
        [RentaRo_Enum("Paroi Verticale")]
        Parois_Verticale = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Paroi Horizontale Flux Ascendant")]
        Paroi_Horizontale_Flux_Asc = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Paroi Horizontale Flux Descendant")]
        Paroi_Horizontale_Flux_Des = 3
    }
}
