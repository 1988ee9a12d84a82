/*
 * Five soil types written to XML as "0" to "4", with no Sans_objet member, so an unset field holds
 * Sol_Humide, value 0.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Sol
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sol Humide")]
        Sol_Humide,
        [XmlEnum("1")]
        [RentaRo_Enum("Sable Sec")]
        Sable_Sec,
        [XmlEnum("2")]
        [RentaRo_Enum("Sable Humide")]
        Sable_Humide,
        [XmlEnum("3")]
        [RentaRo_Enum("Argile Humide")]
        Argile_Humide,
        [XmlEnum("4")]
        [RentaRo_Enum("Argile Mouillée")]
        Argile_Mouillee
    }
}
