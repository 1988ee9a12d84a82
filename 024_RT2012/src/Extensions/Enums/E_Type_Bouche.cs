/*
 * Two choices written to XML as "0" and "1"; an unset field holds Repris, value 0.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Bouche
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Repris")]
        Repris,
        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage")]
        Soufflage
    }
}
