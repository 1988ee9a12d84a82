/*
 * Lists selectable temperature sets: each member after Sans_objet has a RentaRo_Enum label with
 * one more temperature than the member before, and an XmlEnum digit equal to its count of
 * temperatures.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_De_Nappe_Air_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("27°C")]
        [XmlEnum("1")]
        Vingt_Sept_celsius,
        [RentaRo_Enum("22°C, 27°C")]
        [XmlEnum("2")]
        Vingt_Sept_Vingt_Deux_celsius,
        [RentaRo_Enum("22°C, 27°C, 32°C")]
        [XmlEnum("3")]
        Trente_Deux_Vingt_Sept_Vingt_Deux_celsius,
        [RentaRo_Enum("22°C, 27°C, 32°C, 37°C")]
        [XmlEnum("4")]
        Trente_Sept_Trente_Deux_Vingt_Sept_Vingt_Deux_celsius
    }
}
