/*
 * Room kinds in the daytime part of a hospital, seven members coded 0 to 6.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hopital_partie_jour
    {
        /// <summary>
        /// Several names also appear in E_Locaux_Hopital_partie_nuit under other codes, so a code
        /// from one enum cannot be read with the other: Aire_De_Production is 0 here but 7 there.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Aire de production")]
        Aire_De_Production, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Salle d'attente, d'urgence ou de consultation")]
        Salle_Attente_Urgence_Consultation, // 4
        [XmlEnum("5"), RentaRo_EnumAttribute("Local de bureau")]
        Bureau, // 5
        [XmlEnum("6"), RentaRo_EnumAttribute("Salle de réunion")]
        Reunion, // 6
    }
}
