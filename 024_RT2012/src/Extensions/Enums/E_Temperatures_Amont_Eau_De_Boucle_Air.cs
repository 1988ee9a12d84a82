/*
 * Declares the temperature-set options, serialized by XmlSerializer to "0" to "5". Each non-zero
 * option is labelled through RentaRo_Enum with temperatures 5°C apart, between 8.5°C and 28.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_De_Boucle_Air
    {
        /// <summary>
        /// Sans_objet holds 0, so a field never assigned is written as "0".
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("18.5°C")]
        DixHuit_Point_Cinq_celsius,
        [XmlEnum("2"), RentaRo_Enum("13.5°C, 18.5°C")]
        Treize_Point_Cinq_DixHuit_Point_Cinq_celsius,
        [XmlEnum("3"), RentaRo_Enum("13.5°C, 18.5°C, 23.5°C")]
        Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,
        [XmlEnum("4"), RentaRo_Enum("8.5°C, 13.5°C, 18.5°C, 23.5°C")]
        Huit_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,
        /// <summary>
        /// Integer 5, XML "5": the five temperatures 8.5°C to 28.5°C in ascending order.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("8.5°C, 13.5°C, 18.5°C, 23.5°C, 28.5°C")]
        Huit_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_Vingt_Huit_Point_Cinq_celsius
    }
}
