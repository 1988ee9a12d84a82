/*
 * Lists temperature-set choices that XmlSerializer writes as "0" to "5". Each later member's
 * RentaRo_Enum label repeats the previous list and adds one temperature, starting from 18.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_De_Boucle_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Integer 1 matches XmlEnum "1" because members are numbered implicitly in declaration
        /// order. Reordering members changes their integers while the XML strings stay attached to
        /// the names.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("18.5°C")]
        Dix_Huit_Point_Cinq_celsius,
        [XmlEnum("2"), RentaRo_Enum("18.5°C, 13.5°C")]
        Dix_Huit_Point_Cinq_Treize_Point_Cinq_celsius,
        [XmlEnum("3"), RentaRo_Enum("18.5°C, 13.5°C, 23.5°C")]
        Dix_Huit_Point_Cinq_Treize_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,
        [XmlEnum("4"), RentaRo_Enum("18.5 °C, 13.5 °C, 23.5, 8.5°C")]
        Dix_Huit_Point_Cinq_Treize_Point_Cinq_Vingt_Trois_Point_Cinq_Huit_Point_Cinq_celsius,
        [XmlEnum("5"), RentaRo_Enum("18.5 °C, 13.5 °C, 23.5, 8.5, 28.5°C")]
        Dix_Huit_Point_Cinq_Treize_Point_Cinq_Vingt_Trois_Point_Cinq_Huit_Point_Cinq_Vingt_Huit_Point_celsius
    }
}
