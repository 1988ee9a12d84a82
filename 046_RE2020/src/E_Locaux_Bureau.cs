/*
 * Room types for office buildings, each stored in XML as its number; these codes belong to this
 * enum only and are not shared across the other room lists.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Bureau
    {
        [XmlEnum("0"), RentaRo_Enum("Bureau standard")]
        Bureau = 0,
        [XmlEnum("1"), RentaRo_Enum("Salle de réunion")]
        Salle_De_Reunion = 1,
        [XmlEnum("2"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
    }
}
