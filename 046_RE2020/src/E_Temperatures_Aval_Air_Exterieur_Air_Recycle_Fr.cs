/*
 * Four rising temperature sets plus Sans_objet, written to XML as the XmlEnum digits. Set n lists
 * n temperatures spaced 5 °C apart; for example, "3" is 22, 27 and 32 °C.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr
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
