/*
 * Night-part hospital room types, stored as "0" to "7"; the day list plus bedrooms and care rooms,
 * minus the meeting room, with shared rooms renumbered.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hopital_partie_nuit
    {
        [XmlEnum("0"), RentaRo_Enum("Chambre sans cuisine avec salle de bain")]
        Chambre = 0,
        [XmlEnum("1"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 1,
        [XmlEnum("2"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        [XmlEnum("3"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 3,
        [XmlEnum("4"), RentaRo_Enum("Locaux soins et offices")]
        Soin_Et_offices = 4,
        [XmlEnum("5"), RentaRo_Enum("Bureau standard")]
        Bureau = 5,
        [XmlEnum("6"), RentaRo_Enum("Salle d'attente et de consultation (urgences)")]
        Salle_Attente_Urgence_Consultation = 6,
        /// <summary>
        /// Aire_De_Production is 7 here but 0 in the day list, so codes cannot be passed between
        /// the two.
        /// </summary>
        [XmlEnum("7"), RentaRo_Enum("Aire de production")]
        Aire_De_Production = 7,
    }
}
