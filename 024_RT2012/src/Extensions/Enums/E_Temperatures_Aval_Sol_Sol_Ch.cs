/*
 * Offers one temperature, 35°C, written as "1"; the other member, Sans_objet, is the unset default
 * and writes "0".
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Sol_Sol_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("35°C")]
        [XmlEnum("1")]
        Trente_Cinq_celsius
    }
}
