/*
 * Offers four temperature sets plus Sans_objet, mapped for XmlSerializer to "0" to "4" and
 * labelled with RentaRo_Enum text. Member N's label names N temperatures, the first always 8.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_De_Nappe_Air
    {
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Integer 1 and XML "1", the single-temperature set.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_celsius,
        [XmlEnum("2"), RentaRo_Enum("8.5°C, 3.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_celsius,
        [XmlEnum("3"), RentaRo_Enum("8.5°C, 3.5°C, 13.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_celsius,
        [XmlEnum("4"), RentaRo_Enum("8.5°C, 3.5°CC, 13.5°C, 18.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_Dixhuit_Point_Cinq_celsius
    }

}
