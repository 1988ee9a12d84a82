/*
 * Collective solar water-heater schemes. CESCI and CESCAI carry XmlEnum and labels, while
 * CEFICHAUD has neither and takes the implicit value 2.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_PCAD
    {
        [XmlEnum("0")]
        [RentaRo_Enum("CESCI (Chauffe-Eau Solaire Collectif Individualisé)")]
        CESCI = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("CESCAI (Chauffe-Eau Solaire Collectif à Appoint Individuel)")]
        CESCAI = 1,

        // combined solar heating and hot water
        CEFICHAUD
    }
}
