/*
 * Provides cumulative temperature sets from 0 for none up to five values. Its labels match those
 * of E_Temperatures_Aval_Eau_Eau_Fr value for value, and XmlEnum stores each member as its number
 * text.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("9.5°C")]
        Neuf_Point_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("9.5°C, 20.5°C")]
        Neuf_Point_Cinq_Vingt_Point_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius = 4,
        /// <summary>
        /// Places the added 4°C first. The label for value 5 lists five temperatures.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius = 5,
    }
}
