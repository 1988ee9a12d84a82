/*
 * Lists seven water temperature regimes for the Pelvilin heat pump, labelled as pairs of
 * temperatures, with values and XML codes 1 to 7.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Régime Eau Chaude / Froide pour PAC réversible Pelvilin
    /// </summary>
    public enum E_Valeur_Regime_Eau_Glacee_Pelvilin
    {
        /// <summary>
        /// Starting at 1 keeps each integer equal to its code; for example, Douze_Et_Sept is 2. The
        /// value 0 matches no member.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("6,5/1,5")]
        Six_Et_Demi_Et_Un_Et_Demi = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("12/7")]
        Douze_Et_Sept,

        [XmlEnum("3")]
        [RentaRo_Enum("13/8")]
        Treize_Et_Huit,

        [XmlEnum("4")]
        [RentaRo_Enum("14/9")]
        Quatorze_Et_Neuf,

        [XmlEnum("5")]
        [RentaRo_Enum("15/10")]
        Quinze_Et_Dix,

        [XmlEnum("6")]
        [RentaRo_Enum("17,5/12,5")]
        Dix_Sept_Et_Demi_Et_Douze_Et_Demi,

        [XmlEnum("7")]
        [RentaRo_Enum("23/18")]
        Vingt_Trois_Et_Dix_Huit

    }
}
