/*
 * Room kinds in a crèche or nursery, six members coded 0 to 5 with XML text matching the implicit
 * values.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Creche_Garderie_Pouponieres
    {
        /// <summary>
        /// Salle_De_Jeu, value 0, is the play room excluding dining and office space; offices have
        /// their own Bureau member and dining has none in this list.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Salle de jeux (hors restauration et bureau)")]
        Salle_De_Jeu, //0
        [XmlEnum("1"), RentaRo_EnumAttribute("Salle de repos")]
        Repos, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Bureau")]
        Bureau, //2
        [XmlEnum("3"), RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Local de circulation ou d'accueil")]
        Circulation_Accueil, // 4
        [XmlEnum("5"), RentaRo_EnumAttribute("Sanitaire ou vestiaire")]
        Sanitaire_Vestiaire, // 5
    }
}
