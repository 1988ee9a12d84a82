/*
 * Lists temperature sets for this selection, serialized by XmlSerializer as "0" to "5" and
 * labelled via RentaRo_Enum. Member N's label names N temperatures, starting from -1.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs
    {
        /// <summary>
        /// Integer 0 is the default value, and it alone has no RentaRo_Enum text.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("-1.5°C")]
        Moins_Un_Point_Cinq_Celsius,
        [XmlEnum("2"), RentaRo_Enum("-1.5°C, 3.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Celsius,
        [XmlEnum("3"), RentaRo_Enum("-1.5°C, 3.5°C,  8.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Celsius,
        /// <summary>
        /// Integer 4, XML "4"; -6.5°C is appended last rather than placed in numeric order.
        /// </summary>
        [XmlEnum("4"), RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Celsius,
        [XmlEnum("5"), RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Treize_Cinq_Celsius
    }
}
