/*
 * Same member names, XmlEnum digits and RentaRo_Enum strings as
 * E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch, but a distinct type. Moving a value between
 * them needs an explicit cast, which keeps the underlying number and so the set.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Recycle
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("20°C")] Vingt_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("20°C, 15°C")] Vingt_celsius_Quinze_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("25°C, 20°C, 15°C")] Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("25°C, 20°C; 15°C, 10°C")] Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("25°C, 20°C, 15°C, 10°C, 5°C")] Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius_Cinq_celsius
    }
};
