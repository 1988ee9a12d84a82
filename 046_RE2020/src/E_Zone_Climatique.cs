using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Les 8 zones climatiques autorisées en France
    /// </summary>
    [DataContract]
    public enum E_Zone_Climatique
    {
        /// <summary>
        /// There are eight zones with codes 0 to 7 in declaration order; for example, H3 is "7". No
        /// display labels are given.
        /// </summary>
        [XmlEnum("0")]
        H1A,

        [XmlEnum("1")]
        H1B,

        [XmlEnum("2")]
        H1C,

        [XmlEnum("3")]
        H2A,

        [XmlEnum("4")]
        H2B,

        [XmlEnum("5")]
        H2C,

        [XmlEnum("6")]
        H2D,

        [XmlEnum("7")]
        H3,

        // no zone yet
        SansObjet
    }
}
