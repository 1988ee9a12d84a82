/*
 * Humidifier technology, steam at 0 or spray/trickle at 1, with DataContract on the enum and
 * XmlEnum strings equal to the values.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Type_Humidification
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Humidificateur à vapeur")]
        Humidification_Vapeur = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Humidificateur à pulvérisation ou ruissellement")]
        Humidification_Pulverisation_Ruissellement = 1
    }
}
