/*
 * Maps five choices to the XmlSerializer strings "0" to "4". The RentaRo_Enum labels list
 * temperatures in ascending order, one more per member, from 8.5°C alone up to 3.5°C through
 * 18.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_Celsius,
        /// <summary>
        /// Integer 2, XML "2"; the label lists 3.5°C before 8.5°C, in ascending order.
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("3.5°C, 8.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Celsius,
        [XmlEnum("3"), RentaRo_Enum("3.5°C, 8.5°C, 13.5°C")]
        Treize_Point_Cinq_Huit_Point_Cinq_Trois_Point_Cinq_Celsius,
        [XmlEnum("4"), RentaRo_Enum("3.5°C, 8.5°C, 13.5°C, 18.5°C")]
        DixHuit_Point_Cinq_Treize_Poit_Cinq_Huit_Point_Cinq_Trois_Point_Cinq_Celsius
    }
}
