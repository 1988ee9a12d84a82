/*
 * Lists the Pelvilin reversible heat pump models, LCP 41 to LCP 324, as sixteen members whose
 * integer values and XML codes both run from 1 to 16.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Modèle pour PAC réversible Pelvilin
    /// </summary>
    public enum E_Valeur_Modele_Pelvilin
    {
        /// <summary>
        /// Numbering starts at 1, so no member has the value 0 that an unassigned field of this
        /// type holds, and no XmlEnum code exists for it. Each later member takes the previous
        /// value plus one, which keeps integer and code equal; for example, LCP_51 is 2 and is
        /// written as "2".
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("LCP 41")]
        LCP_41 = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("LCP 51")]
        LCP_51,

        [XmlEnum("3")]
        [RentaRo_Enum("LCP 61")]
        LCP_61,

        [XmlEnum("4")]
        [RentaRo_Enum("LCP 71")]
        LCP_71,

        [XmlEnum("5")]
        [RentaRo_Enum("LCP 81")]
        LCP_81,

        [XmlEnum("6")]
        [RentaRo_Enum("LCP 94")]
        LCP_94,

        [XmlEnum("7")]
        [RentaRo_Enum("LCP 104")]
        LCP_104,

        [XmlEnum("8")]
        [RentaRo_Enum("LCP 124")]
        LCP_124,

        [XmlEnum("9")]
        [RentaRo_Enum("LCP 144")]
        LCP_144,

        [XmlEnum("10")]
        [RentaRo_Enum("LCP 164")]
        LCP_164,

        [XmlEnum("11")]
        [RentaRo_Enum("LCP 194")]
        LCP_194,

        [XmlEnum("12")]
        [RentaRo_Enum("LCP 214")]
        LCP_214,

        [XmlEnum("13")]
        [RentaRo_Enum("LCP 244")]
        LCP_244,

        [XmlEnum("14")]
        [RentaRo_Enum("LCP 274")]
        LCP_274,

        [XmlEnum("15")]
        [RentaRo_Enum("LCP 294")]
        LCP_294,

        [XmlEnum("16")]
        [RentaRo_Enum("LCP 324")]
        LCP_324

    }
}
