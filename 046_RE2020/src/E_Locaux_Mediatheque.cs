/*
 * Room types for media libraries, stored in XML as "0" to "6".
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Mediatheque
    {
        /// <summary>
        /// Circulation_Accueil comes first here, so an unset field defaults to it, while
        /// Bureau_Standard takes 1.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 0,
        [XmlEnum("1"), RentaRo_Enum("Bureau standard")]
        Bureau_Standard = 1,
        [XmlEnum("2"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        [XmlEnum("3"), RentaRo_Enum("Local service")]
        Service = 3,
        [XmlEnum("4"), RentaRo_Enum("Salle de réunion")]
        Salle_De_Reunion = 4,
        [XmlEnum("5"), RentaRo_Enum("Centre de documentation")]
        Centre_Documentation = 5,
        [XmlEnum("6"), RentaRo_Enum("Salle multi-fonctions")]
        Salle_Multi_Fonctions = 6
    }
}
