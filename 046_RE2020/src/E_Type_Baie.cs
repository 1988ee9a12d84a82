/*
 * Three glazing cases by label, two large-volume and one classic-volume. Their implicit values 0
 * to 2 match the XmlEnum strings.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [DataContract]
    public enum E_Type_Baie
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Grand Volume autre baie")]
        GV,

        [XmlEnum("1")]
        [RentaRo_Enum("Grand Volume inclinaison Horizontale (Beta<30°) et répartion uniforme")]
        GVU,

        [XmlEnum("2")]
        [RentaRo_Enum("Volume Classic quelque soit l'inclinaison et la répartition")]
        VN
    }
}
