/*
 * Room kinds in a student residence, coded 0 to 4.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hebergement_Residence_Etudiante
    {
        /// <summary>
        /// These members are those of E_Locaux_Hebergement_Occ_Continue without Salle_De_Conference
        /// and Foyer, so Chambre to Sanitaires_Collectifs sit one code lower than there and
        /// Douches_Collectives two lower.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Chambre sans cuisine avec salle de bain")]
        Chambre, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Bureau standard")]
        Bureau, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Circulation Accueil")]
        Circulation_Accueil, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 4
    }
}
