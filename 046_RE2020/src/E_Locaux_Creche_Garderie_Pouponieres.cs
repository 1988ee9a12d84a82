/*
 * Room types for crèches and nurseries, stored in XML as "0" to "5"; Bureau is 2 here but 0 in
 * E_Locaux_Bureau, so codes must not be mixed between room lists.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Creche_Garderie_Pouponieres
    {
        [XmlEnum("0"), RentaRo_Enum("Salle de jeux")]
        Salle_De_Jeu = 0,
        [XmlEnum("1"), RentaRo_Enum("Salle de repos")]
        Repos = 1,
        [XmlEnum("2"), RentaRo_Enum("Bureau standard")]
        Bureau = 2,
        [XmlEnum("3"), RentaRo_Enum("Salle de réunion")]
        Salle_De_Reunion = 3,
        [XmlEnum("4"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 4,
        [XmlEnum("5"), RentaRo_Enum("Sanitaires vestiaires")]
        Sanitaire_Vestiaires = 5,

    }
}
