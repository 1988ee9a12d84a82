/*
 * Room types for municipal or school gymnasiums, stored as "0" to "4", with the same labels and
 * codes as E_Locaux_Gymnase_salle_de_sport_prive, though two member names differ in spelling.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Gymnase_municipal_scolaire
    {
        [XmlEnum("0"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 0,
        [XmlEnum("1"), RentaRo_Enum("Salle de sport")]
        Salle_De_Sport = 1,
        [XmlEnum("2"), RentaRo_Enum("Local service")]
        Local_service = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires vestiaires")]
        Sanitaires_Vestiaire = 3,
        [XmlEnum("4"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 4,
    }
}
