/*
 * Humidifier kinds, steam or spray/trickle, coded 0 and 1 in XML. Each RentaRo_Enum gives the
 * displayed text.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_Type_Humidification
    {
        [XmlEnum("0"), RentaRo_Enum("Humidificateur à vapeur")]
        Humidification_Vapeur = 0,

        [XmlEnum("1"), RentaRo_Enum("Humidificateur à pulvérisation ou ruissellement")]
        Humidification_Pulverisation_Ruissellement = 1
    }
}
