/*
 * Picks the solar tank size class, Grand Volume or Volume Classic, stored in XML as 0 or 1;
 * GrandVolume is the zero default.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Type de ballons solaires
    /// </summary>
    [DataContract]
    public enum E_Type_volume
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Grand Volume")]
        GrandVolume,

        [XmlEnum("1")]
        [RentaRo_Enum("Volume Classic")]
        VolumeClassic
    }
}
