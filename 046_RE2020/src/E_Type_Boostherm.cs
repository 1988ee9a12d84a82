/*
 * Six sizes from 5 kW to 100 kW, numbered from 1, so default(E_Type_Boostherm) with value 0 has no
 * member. Each RentaRo_Enum label puts the number before the name, for example "3 : BOOSTEHRM20kW"
 * for value 3.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Boostherm
    {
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
        BOOSTEHRM_100kW = 6
    }
}
