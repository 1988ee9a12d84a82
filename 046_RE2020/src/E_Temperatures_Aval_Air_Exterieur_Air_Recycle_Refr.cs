/*
 * Same member names, XmlEnum digits and RentaRo_Enum strings as
 * E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr, but a separate type. A value of one reaches
 * the other only by an explicit cast or by matching the digit.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("27°C")] Vingt_Sept_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("22°C, 27°C")] Vingt_Deux_Vingt_Sept_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("22°C, 27°C, 32°C")] Vingt_Deux_Vingt_Sept_Trente_Deux_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("22°C, 27°C, 32°C, 37°C")] Vingt_Deux_Vingt_Sept_Trente_Deux_Trente_Sept_celsius
    }
};
