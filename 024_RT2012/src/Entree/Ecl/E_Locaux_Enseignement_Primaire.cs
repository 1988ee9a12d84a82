/*
 * Room kinds in a primary school, with codes 0 to 3 and then 5 and 6.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Enseignement_Primaire
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Salle de classe")]
        Salle_De_Classe, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Bureau")]
        Bureau, //1
        [XmlEnum("2"), RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Salle de repos")]
        Salle_De_Repos, // 3
        /// <summary>
        /// Explicit values 5 and 6 keep the integer equal to the XML code after the gap; no member
        /// has value 4, so XML code 4 matches nothing.
        /// </summary>
        [XmlEnum("5"), RentaRo_EnumAttribute("Local de circulation ou d'accueil")]
        Circulation_Accueil = 5, // 5
        [XmlEnum("6"), RentaRo_EnumAttribute("Sanitaire ou vestaire")]
        Sanitaire_Vestiaire = 6, // 6
    }
}
