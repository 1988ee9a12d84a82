/*
 * Names the five soil types for a wall on the ground; each is carried in XML by its code 0 to 4,
 * and because Sol_Humide is first, an unset field reads as that soil.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Type de sol pour paroi donnant sur sol
    /// </summary>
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
