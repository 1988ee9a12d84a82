/*
 * Room kinds in a municipal or private sports facility: sports hall, circulation or reception,
 * shared sanitary rooms and shared showers, coded 0 to 3.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ecl
{
    public enum E_Locaux_Etablissement_Sportif_Municipal_Prive
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Salle de sport")]
        Salle_De_Sport, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs, //2
        [XmlEnum("3"), RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives, // 3
    }
 }
