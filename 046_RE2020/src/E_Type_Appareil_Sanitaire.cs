/*
 * Sanitary fixture kinds numbered 0 to 4, with an unlabelled 0 for not applicable. The labels
 * split bathtubs by volume: under 125 L is sabot, and 125 L to 175 L is standard.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Appareil_Sanitaire
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Douche(s) seule(s)")]
        Douche_Seule = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Baignoire sabot (V inf 125L)")]
        Baignoire_Sabot = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Baignoire standard (V sup 125L) et (V inf 175L)")]
        Baignoire_Standard = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Grande baignoire")]
        Grande_Baignoire = 4
    }
}
