/*
 * Room kinds in lodging with continuous occupancy, seven members coded 0 to 6.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hebergement_Occ_Continue
    {
        /// <summary>
        /// Salle_De_Conference comes first, so it, not Chambre, is value 0 here, while
        /// E_Locaux_Hebergement_Residence_Etudiante puts Chambre at 0.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Salle de conférence")]
        Salle_De_Conference, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Chambre sans cuisine avec salle de bain")]
        Chambre, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Bureau standard")]
        Bureau, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Circulation Accueil")]
        Circulation_Accueil, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 4
        [XmlEnum("5"), RentaRo_EnumAttribute("Foyer")]
        Foyer, // 5
        [XmlEnum("6"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 6
    }
}
