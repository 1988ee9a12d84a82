/*
 * Room types for the day part of a hospital, each serialized through XmlEnum as its number.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hopital_partie_jour
    {
        [XmlEnum("0"), RentaRo_Enum("Aire de production")]
        Aire_De_Production = 0,
        [XmlEnum("1"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 1,
        [XmlEnum("2"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 2,
        [XmlEnum("3"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 3,
        /// <summary>
        /// This label lacks the "(urgences)" of the night list, and the code is 4 here against 6 in
        /// E_Locaux_Hopital_partie_nuit.
        /// </summary>
        [XmlEnum("4"), RentaRo_Enum("Salle d'attente et de consultation")]
        Salle_Attente_Urgence_Consultation = 4,
        [XmlEnum("5"), RentaRo_Enum("Bureau standard")]
        Bureau = 5,
        [XmlEnum("6"), RentaRo_Enum("Salle de réunion")]
        Reunion = 6,
    }
}
