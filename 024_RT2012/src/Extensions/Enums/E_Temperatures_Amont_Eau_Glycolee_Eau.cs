/*
 * Names the temperature sets that may be chosen, written as "0" to "5" by XmlSerializer. Each
 * RentaRo_Enum label keeps the previous list and appends one value, including below-zero
 * temperatures.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau
    {
        /// <summary>
        /// Sans_objet is 0, the default, and it alone has no label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("-1.5°C")]
        Moins_Un_Point_Cinq_Celsius,
        [XmlEnum("2"), RentaRo_Enum("-1.5°C, 3.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Celsius,
        [XmlEnum("3"), RentaRo_Enum("-1.5°C, 3.5°C,  8.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Celsius,
        [XmlEnum("4"), RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Celsius,
        /// <summary>
        /// Integer 5, XML "5"; its list appends 13.5°C after -6.5°C, so labels are not in numeric
        /// order.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Treize_Cinq_Celsius
    }

}
