/*
 * Large or classic volume coded 0 and 1. The two attributes on separate lines act like the
 * combined form used elsewhere.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
namespace RE2020.Extensions
{
    [DataContract]
    public enum E_Type_volume
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Grand Volume")]
        GrandVolume = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Volume Classic")]
        VolumeClassic = 1
    }
}
