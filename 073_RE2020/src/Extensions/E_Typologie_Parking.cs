/*
 * Car park use by building type (office, shop or housing), coded 0 to 2 in XML with lowercase
 * labels.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_Typologie_Parking
    {
        [XmlEnum("0"), RentaRo_Enum("bureau")]
        Bureau = 0,
        [XmlEnum("1"), RentaRo_Enum("commerce")]
        Commerce = 1,
        [XmlEnum("2"), RentaRo_Enum("habitat")]
        Habitat = 2
    }
}
