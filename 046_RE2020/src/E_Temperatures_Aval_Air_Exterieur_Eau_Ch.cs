/*
 * Five temperature sets plus Sans_objet, serialized as the XmlEnum digits "0" to "5". Each
 * member's RentaRo_Enum string keeps the previous temperatures and adds one, so the digit counts
 * them.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Exterieur_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")] Trente_deux_et_demi_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 42.5°C")] Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")] Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius,
        /// <summary>
        /// Set "4" puts 23.5°C ahead of the others and set "5" appends 60°C, giving 23.5, 32.5,
        /// 42.5, 51 and 60 °C in rising order.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")] Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")] Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius_Soixante_celsius
    }
};
