/*
 * Room kinds in a shop or retail space, coded 0 to 5 in member order.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Commerce_Magazin_ZI
    {
        /// <summary>
        /// The first two members split sales space by area: under 300 m² is Petit_Magasin, code 0;
        /// over 300 m² is Aire_De_Vente, code 1.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Petit magazin de vente inférieure à 300m2")]
        Petit_Magasin, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Aire de vente (supérieure à 300m2)")]
        Aire_De_Vente, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Circulation")]
        Circulation, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 3
        [XmlEnum("4"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 4
        [XmlEnum("5"), RentaRo_EnumAttribute("Local de service")]
        Service, // 5
    }
}
