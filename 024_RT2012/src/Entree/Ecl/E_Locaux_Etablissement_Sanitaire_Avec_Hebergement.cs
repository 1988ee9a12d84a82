/*
 * Room kinds in a health facility with lodging, coded 0 to 4.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Etablissement_Sanitaire_Avec_Hebergement
    {
        /// <summary>
        /// Chambre, value 0, is a room without kitchen but with a washroom, and is what a field
        /// never set holds.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Chambre sans cuisine avec salle d'eau")]
        Chambre, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Local de bureau")]
        Bureau, // 4
    }
}
