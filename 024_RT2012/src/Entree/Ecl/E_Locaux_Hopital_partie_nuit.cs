/*
 * Room kinds in the night part of a hospital, eight members coded 0 to 7.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hopital_partie_nuit
    {
        /// <summary>
        /// Chambre is value 0, the value a field never set holds.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Chambre sans cuisine avec salle d'eau")]
        Chambre, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil, // 3
        /// <summary>
        /// Soin_Et_offices has no counterpart in the daytime hospital list; Bureau is 5 in both
        /// lists, while Salle_Attente_Urgence_Consultation is 6 here but 4 there.
        /// </summary>
        [XmlEnum("4"), RentaRo_EnumAttribute("Local de soins ou offices")]
        Soin_Et_offices, // 4
        [XmlEnum("5"), RentaRo_EnumAttribute("Local de bureau")]
        Bureau, // 5
        [XmlEnum("6"), RentaRo_EnumAttribute("Salle d'attente, d'urgence ou de consultation")]
        Salle_Attente_Urgence_Consultation, // 6
        [XmlEnum("7"), RentaRo_EnumAttribute("Aire de production")]
        Aire_De_Production, // 7
    }
}
