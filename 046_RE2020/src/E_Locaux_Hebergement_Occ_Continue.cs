/*
 * Room types for continuous-occupancy lodging, stored as "0" to "6" through XmlEnum.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hebergement_Occ_Continue
    {
        [XmlEnum("0"), RentaRo_Enum("Salle de conférence")]
        Salle_De_Conference = 0,
        /// <summary>
        /// Chambre is 1 here but 0 in E_Locaux_Hebergement_Residence_Etudiante, so the same room
        /// label carries a different code in each list.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Chambre sans cuisine avec salle de bain")]
        Chambre = 1,
        [XmlEnum("2"), RentaRo_Enum("Bureau standard")]
        Bureau = 2,
        [XmlEnum("3"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 3,
        [XmlEnum("4"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 4,
        [XmlEnum("5"), RentaRo_Enum("Foyer")]
        Foyer = 5,
        [XmlEnum("6"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 6,
    }
}
