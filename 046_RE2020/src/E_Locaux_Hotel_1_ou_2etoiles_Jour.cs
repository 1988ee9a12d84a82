/*
 * Daytime room types for 1- or 2-star hotels, stored as "0" to "3"; all four codes match
 * E_Locaux_Hotel_3_ou_4etoiles_Jour.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hotel_1_ou_2etoiles_Jour
    {
        [XmlEnum("0"), RentaRo_Enum("Bureau standard")]
        Bureau_Standard = 0,
        [XmlEnum("1"), RentaRo_Enum("Circulation Accueil")]
        Accueil_Circulation = 1,
        [XmlEnum("2"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        [XmlEnum("3"), RentaRo_Enum("Salle petits déjeuners")]
        Salle_A_Manger = 3,
    }
}
