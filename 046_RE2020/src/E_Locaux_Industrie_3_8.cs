/*
 * Room types for the Industrie_3_8 usage, stored as "0" to "5"; members and codes equal those of
 * E_Locaux_Industrie_8h_18, so XML values read the same in both.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Industrie_3_8
    {
        [XmlEnum("0"), RentaRo_Enum("Bureau standard")]
        Bureau = 0,
        [XmlEnum("1"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 1,
        [XmlEnum("2"), RentaRo_Enum("Aire de production")]
        Production = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires vestiaires")]
        Sanitaires_Vestiaires = 3,
        [XmlEnum("4"), RentaRo_Enum("Local service")]
        Service = 4,
        [XmlEnum("5"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 5,
    }
}
