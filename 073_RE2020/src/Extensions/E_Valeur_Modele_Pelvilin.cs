/*
 * Model list whose XML codes 1 to 16 are ordinal positions, not the model numbers shown in the
 * labels. For example, LCP 94 is written as "6". The default value 0 names no member.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Valeur_Modele_Pelvilin
    {
        [XmlEnum("1"), RentaRo_Enum("LCP 41")]
        LCP_41 = 1,
        [XmlEnum("2"), RentaRo_Enum("LCP 51")]
        LCP_51 = 2,
        [XmlEnum("3"), RentaRo_Enum("LCP 61")]
        LCP_61 = 3,
        [XmlEnum("4"), RentaRo_Enum("LCP 71")]
        LCP_71 = 4,
        [XmlEnum("5"), RentaRo_Enum("LCP 81")]
        LCP_81 = 5,
        /// <summary>
        /// The label numbers end in 1 up to LCP 81 and in 4 from here on, while the XML codes keep
        /// counting up by one.
        /// </summary>
        [XmlEnum("6"), RentaRo_Enum("LCP 94")]
        LCP_94 = 6,
        [XmlEnum("7"), RentaRo_Enum("LCP 104")]
        LCP_104 = 7,
        [XmlEnum("8"), RentaRo_Enum("LCP 124")]
        LCP_124 = 8,
        [XmlEnum("9"), RentaRo_Enum("LCP 144")]
        LCP_144 = 9,
        [XmlEnum("10"), RentaRo_Enum("LCP 164")]
        LCP_164 = 10,
        [XmlEnum("11"), RentaRo_Enum("LCP 194")]
        LCP_194 = 11,
        [XmlEnum("12"), RentaRo_Enum("LCP 214")]
        LCP_214 = 12,
        [XmlEnum("13"), RentaRo_Enum("LCP 244")]
        LCP_244 = 13,
        [XmlEnum("14"), RentaRo_Enum("LCP 274")]
        LCP_274 = 14,
        [XmlEnum("15"), RentaRo_Enum("LCP 294")]
        LCP_294 = 15,
        /// <summary>
        /// Code 16 is the highest. An XML code above it matches no member of this enum.
        /// </summary>
        [XmlEnum("16"), RentaRo_Enum("LCP 324")]
        LCP_324 = 16
    }
}
