/*
 * Chilled-water regime pairs coded 1 to 7 by position. The labels give the two numbers separated
 * by a slash, and the member names spell them out in words.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Valeur_Regime_Eau_Glacee_Pelvilin
    {
        /// <summary>
        /// The labels use a decimal comma, so "6,5" is six and a half, as the member name says.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("6,5/1,5")]
        Six_Et_Demi_Et_Un_Et_Demi = 1,
        [XmlEnum("2"), RentaRo_Enum("12/7")]
        Douze_Et_Sept = 2,
        [XmlEnum("3"), RentaRo_Enum("13/8")]
        Treize_Et_Huit = 3,
        [XmlEnum("4"), RentaRo_Enum("14/9")]
        Quatorze_Et_Neuf = 4,
        [XmlEnum("5"), RentaRo_Enum("15/10")]
        Quinze_Et_Dix = 5,
        [XmlEnum("6"), RentaRo_Enum("17,5/12,5")]
        Dix_Sept_Et_Demi_Et_Douze_Et_Demi = 6,
        [XmlEnum("7"), RentaRo_Enum("23/18")]
        Vingt_Trois_Et_Dix_Huit = 7
    }
}
