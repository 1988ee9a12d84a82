/*
 * Two collective solar water-heater kinds, CESCI and CESCAI, coded 0 and 1. Their labels spell out
 * each name.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_PCAD
    {
        [XmlEnum("0"), RentaRo_Enum("CESCI (Chauffe-Eau Solaire Collectif Individualisé)")]
        CESCI = 0,
        [XmlEnum("1"), RentaRo_Enum("CESCAI (Chauffe-Eau Solaire Collectif à Appoint Individuel)")]
        CESCAI = 1
    }
}
