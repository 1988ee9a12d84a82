/*
 * Branch kinds written to XML as "1" and "2"; Sans_objet, value 0, is what an unset field holds.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Type_Branche
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("Soufflage")]
        [XmlEnum("1")]
        Soufflage,
        [RentaRo_Enum("Extraction")]
        [XmlEnum("2")]
        Extraction
    }
}
