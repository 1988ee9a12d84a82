/*
 * Five temperature sets plus Sans_objet, stored in XML as XmlEnum digits. The RentaRo_Enum strings
 * are those of the two air-recycle enums, while the member names are shorter, such as
 * Vingt_Quinze_celsius for 20 and 15 °C.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_De_Boucle_Air
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("20°C")] Vingt_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("20°C, 15°C")] Vingt_Quinze_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("25°C, 20°C, 15°C")] Vingt_Cinq_Vingt_Quinze_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("25°C, 20°C; 15°C, 10°C")] Vingt_Cinq_Vingt_Quinze_Dix_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("25°C, 20°C, 15°C, 10°C, 5°C")] Vingt_Cinq_Vingt_Quinze_Dix_Cinq_celsius
    }
};
