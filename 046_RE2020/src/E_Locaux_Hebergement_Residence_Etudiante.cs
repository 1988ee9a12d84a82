/*
 * Room types for student residences, stored in XML as "0" to "4"; the continuous-lodging list
 * without the conference room and Foyer, renumbered from 0.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hebergement_Residence_Etudiante
    {
        [XmlEnum("0"), RentaRo_Enum("Chambre sans cuisine avec salle de bain")]
        Chambre = 0,
        [XmlEnum("1"), RentaRo_Enum("Bureau standard")]
        Bureau = 1,
        [XmlEnum("2"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        [XmlEnum("4"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 4,
    }
}
