/*
 * Two by-pass modes written to XML as "0" and "1"; an unset field holds Pas_de_ByPass, value 0.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_ByPass
    {
        [RentaRo_Enum("Pas de By-Pass")]
        [XmlEnum("0")]
        Pas_de_ByPass,
        [RentaRo_Enum("Gestion du By-Pass en fonction des températures extérieures et intérieures")]
        [XmlEnum("1")]
        ByPass_Temp_Ext_Int
    }
}
