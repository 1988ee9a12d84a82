/*
 * System kinds labelled Simple Flux, Double Flux and Hybride, written as "1" to "3"; Sans_objet,
 * value 0, is the unset default and writes "0".
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Type_Systeme
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("Simple Flux")]
        [XmlEnum("1")]
        SimpleFlux,
        [RentaRo_Enum("Double Flux")]
        [XmlEnum("2")]
        DoubleFlux,
        [RentaRo_Enum("Hybride")]
        [XmlEnum("3")]
        Hybride
    }
}
