/*
 * Daytime room kinds for one- or two-star hotels, coded 0 to 3, with the breakfast dining room
 * last.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hotel_1_ou_2etoiles_Jour
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Circulation ou Accueil")]
        Accueil_Circulation, // 2
        /// <summary>
        /// E_Locaux_Hotel_3_ou_4etoiles_Jour codes the same room as 4.
        /// </summary>
        [XmlEnum("3"), RentaRo_EnumAttribute("Salle à manger (petit-déjeuner)")]
        Salle_A_Manger, // 3
    }
}
