/*
 * Daytime room kinds for three- or four-star hotels, coded 0 to 5.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hotel_3_ou_4etoiles_Jour
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Circulation ou Accueil")]
        Accueil_Circulation, // 2
        /// <summary>
        /// Bar is inserted at 3, so this list shares its first three codes with
        /// E_Locaux_Hotel_1_ou_2etoiles_Jour but places Salle_A_Manger at 4, not 3.
        /// </summary>
        [XmlEnum("3"), RentaRo_EnumAttribute("Bar")]
        Bar, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Salle à manger (petit-déjeuner)")]
        Salle_A_Manger, // 4
        [XmlEnum("5"), RentaRo_EnumAttribute("Salle de séminaire ou de réunion")]
        Seminaire_Reunion, // 5
    }
}
