/*
 * Daytime room types for 3- or 4-star hotels, stored as "0" to "5", extending the 1- or 2-star
 * list with two more codes.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Hotel_3_ou_4etoiles_Jour
    {
        [XmlEnum("0"), RentaRo_Enum("Bureau standard")]
        Bureau_Standard = 0,
        [XmlEnum("1"), RentaRo_Enum("Circulation Accueil")]
        Accueil_Circulation = 1,
        [XmlEnum("2"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        [XmlEnum("3"), RentaRo_Enum("Salle petits déjeuners")]
        Salle_A_Manger = 3,
        /// <summary>
        /// Codes 4 and 5 exist only here and have no match in E_Locaux_Hotel_1_ou_2etoiles_Jour.
        /// </summary>
        [XmlEnum("4"), RentaRo_Enum("Salle de réunion")]
        Salle_Seminaire_Reunion = 4,
        [XmlEnum("5"), RentaRo_Enum("Bar")]
        Bar = 5,
    }
}
