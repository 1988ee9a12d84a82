/*
 * Holds the temperature sets available for this selection. XmlSerializer reads and writes them as
 * "0" to "5", and the RentaRo_Enum text grows by one temperature per member from 18.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_De_Boucle_Eau_Ecs
    {
        /// <summary>
        /// Integer 0 is what XmlSerializer emits as "0" and what an unset field holds. XML text
        /// outside "0" to "5" makes deserialization fail.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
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
