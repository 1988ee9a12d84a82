/*
 * Night room types for 3-star hotels, with the same four members and XML codes as each other
 * star-rated night list.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hotel_3etoile_Nuit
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
