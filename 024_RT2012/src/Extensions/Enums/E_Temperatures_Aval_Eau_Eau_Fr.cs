/*
 * Lists selectable temperature sets whose labels stay in ascending order, each member adding one
 * value: 9.5, then 20.5, 15, 26 and finally 4°C.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_Eau_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("9.5°C")]
        [XmlEnum("1")]
        Neuf_Point_Cinq_celsius,
        [RentaRo_Enum("9.5°C, 20.5°C")]
        [XmlEnum("2")]
        Neuf_Point_Cinq_Vingt_Point_Cinq_celsius,
        /// <summary>
        /// 15°C is inserted between the two earlier values rather than appended, so the label order
        /// is not the order in which values were added.
        /// </summary>
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        [XmlEnum("3")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius,
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        [XmlEnum("4")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,
        [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        [XmlEnum("5")]
        Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius
    }
}
