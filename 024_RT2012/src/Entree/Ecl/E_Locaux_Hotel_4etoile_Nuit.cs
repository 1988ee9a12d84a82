/*
 * Night-time room kinds for four-star hotels, matching E_Locaux_Hotel_1etoile_Nuit member for
 * member and code for code, from Chambre at 0 to Circulation at 3.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Hotel_4etoile_Nuit
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Chambre sans cuisine avec salle de bain")]
        Chambre, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Local de service")]
        Service, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Circulation")]
        Circulation, // 3
    }
}
