/*
 * Four temperature sets plus Sans_objet, serialized as XmlEnum digits, with the same RentaRo_Enum
 * strings as E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr but different member names. Matching
 * the two enums by digit works, while matching them by name does not.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_Air_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("27°C")] Vingt_Sept_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("22°C, 27°C")] Vingt_Sept_Vingt_Deux_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("22°C, 27°C, 32°C")] Trente_Deux_Vingt_Sept_Vingt_Deux_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("22°C, 27°C, 32°C, 37°C")] Trente_Sept_Trente_Deux_Vingt_Sept_Vingt_Deux_celsius
    }
};
