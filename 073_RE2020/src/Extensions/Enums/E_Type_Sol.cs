/*
 * Lists five soil and moisture types used as a selection, with no none member. XmlEnum writes each
 * as its number.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Sol
    {
        /// <summary>
        /// Because there is no none member, a default or unset value of 0 reads as Sol_Humide.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sol Humide")]
        Sol_Humide = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Sable Sec")]
        Sable_Sec = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Sable Humide")]
        Sable_Humide = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Argile Humide")]
        Argile_Humide = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Argile Mouillée")]
        Argile_Mouillee = 4,
    }
}
