/*
 * Room types for private gyms, matching E_Locaux_Gymnase_municipal_scolaire label for label and
 * code for code, so an XML value reads the same in both.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Gymnase_salle_de_sport_prive
    {
        [XmlEnum("0"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 0,
        [XmlEnum("1"), RentaRo_Enum("Salle de sport")]
        Salle_De_Sport = 1,
        [XmlEnum("2"), RentaRo_Enum("Local service")]
        Local_service = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires vestiaires")]
        Sanitaires_Vestiaires = 3,
        [XmlEnum("4"), RentaRo_Enum("Douches collectives")]
        Douches_collectives = 4,
    }
}
