/*
 * Three distribution kinds coded 0 to 2 in XML, with no display labels.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_type_Distribution_Intergroupe_ECS
    {
        [XmlEnum("0")]
        ECS = 0,
        [XmlEnum("1")]
        ECS_MTA = 1,
        [XmlEnum("2")]
        Mixte_MTA = 2
    }
}
