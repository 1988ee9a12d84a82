/*
 * Five temperature sets plus Sans_objet, serialized as the XmlEnum digits "0" to "5". Each set
 * keeps the previous temperatures and adds one, and the digit gives how many are listed.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Eau_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("9.5°C")] Neuf_Point_Cinq_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("9.5°C, 20.5°C")] Neuf_Point_Cinq_Vingt_Point_Cinq_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")] Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")] Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,
        /// <summary>
        /// The fifth set adds 4°C at the front, so the list stays in rising order: 4, 9.5, 15, 20.5
        /// and 26 °C.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")] Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius
    }
};
