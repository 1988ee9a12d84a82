/*
 * Night room types for 4-star hotels, stored as "0" to "3" and identical in members and codes to
 * the 1-, 2- and 3-star night lists.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hotel_4etoile_Nuit
    {
        [XmlEnum("0"), RentaRo_Enum("Circulation Accueil")]
        Circulation = 0,
        [XmlEnum("1"), RentaRo_Enum("Chambre sans cuisine avec salle de bain")]
        Chambre = 1,
        [XmlEnum("2"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        [XmlEnum("3"), RentaRo_Enum("Local service")]
        Service = 3,
    }
}
