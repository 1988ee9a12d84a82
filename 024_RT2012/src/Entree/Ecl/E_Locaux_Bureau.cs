/*
 * Room kinds inside an office building for lighting input: office, meeting room, circulation or
 * reception, and shared sanitary rooms, coded 0 to 3.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Bureau
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Bureau")]
        Bureau, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil, // 2
        [XmlEnum("3"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, // 3
    }
}
