/*
 * Boostherm type codes, where each member's integer value, XmlEnum code and RentaRo label prefix
 * are the same number, from 1 to 6.
 */
using RentaRo;
using System;
using System.Xml.Serialization;

namespace RE2020.Extensions.Boostherm
{
    /// <summary>
    /// Type de boostherm
    /// </summary>
    public enum E_Type_Boostherm
    {
        /// <summary>
        /// Numbering starts at 1, so no member has the value 0, which is the enum's default.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("1 : BOOSTEHRM5kW")]
        BOOSTEHRM_5kW = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("2 : BOOSTEHRM10kW")]
        BOOSTEHRM_10kW = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("3 : BOOSTEHRM20kW")]
        BOOSTEHRM_20kW = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("4 : BOOSTEHRM45kW")]
        BOOSTEHRM_45kW = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("5 : BOOSTEHRM70kW")]
        BOOSTEHRM_70kW = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("6 : BOOSTEHRM100kW")]
        BOOSTEHRM_100kW = 6,
    }
}
