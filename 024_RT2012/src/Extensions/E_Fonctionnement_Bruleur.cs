/*
 * Burner operating mode: continuous or on/off cycles (1), on/off cycles only (2), or not
 * applicable (0). Each is written to XML as that digit.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    public enum E_Fonctionnement_Bruleur{
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Sans objet")]
        Sans_objet = 0,

        /// <summary>
        /// Value 1 also covers on/off cycling, which makes it the broader of the two modes.
        /// </summary>
        [XmlEnum("1"),
        RentaRo_EnumAttribute("Fonctionnement en mode continu du brûleur ou en cycles marche arrêt")]
        Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret = 1,

        [XmlEnum("2"),
        RentaRo_EnumAttribute("Fonctionnement en cycles marche arrêt du brûleur")]
        Fonctionnement_cycles_marche_arret_bruleur = 2,
    }
}
