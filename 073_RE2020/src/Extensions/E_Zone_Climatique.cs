/*
 * Climate zones H1A to H3 take ordinal XML codes 0 to 7 and have no display labels. H3 alone has
 * no letter suffix.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_Zone_Climatique
    {
        [XmlEnum("0")]
        H1A = 0,
        [XmlEnum("1")]
        H1B = 1,
        [XmlEnum("2")]
        H1C = 2,
        [XmlEnum("3")]
        H2A = 3,
        [XmlEnum("4")]
        H2B = 4,
        [XmlEnum("5")]
        H2C = 5,
        [XmlEnum("6")]
        H2D = 6,
        [XmlEnum("7")]
        H3 = 7
    }
}
