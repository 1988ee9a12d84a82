/*
 * Lists selectable temperature sets whose labels stay ascending, each member adding one value:
 * 9.5, then 20.5, then 15 inserted between them, then 26, and 4.5°C placed first.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Refroidisseur_Eau_Eau
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("9.5°C")]
        [XmlEnum("1")]
        Neuf_et_demi_celsius,
        [RentaRo_Enum("9.5°C, 20.5°C")]
        [XmlEnum("2")]
        Neuf_et_demi_celsius_Vignt_et_demi_celsius,
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        [XmlEnum("3")]
        Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius,
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        [XmlEnum("4")]
        Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius,
        /// <summary>
        /// The labels match E_Temperatures_Aval_Eau_Eau_Fr except this one, which starts at 4.5°C
        /// where that type has 4°C.
        /// </summary>
        [RentaRo_Enum("4.5°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        [XmlEnum("5")]
        Quatre_celsius_Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius
    }
}
