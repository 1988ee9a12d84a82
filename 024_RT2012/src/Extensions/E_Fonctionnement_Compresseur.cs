/*
 * Compressor operating mode, built like the burner modes: 1 is continuous or on/off cycling, 2 is
 * on/off cycling only, 0 is not applicable.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    public enum E_Fonctionnement_Compresseur{
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// The member name mentions only continuous operation, but its label also covers on/off
        /// cycling.
        /// </summary>
        [XmlEnum("1"),
        RentaRo_EnumAttribute("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        Fonctionnement_mode_continu_compresseur = 1,

        [XmlEnum("2"),
        RentaRo_EnumAttribute("Fonctionnement en cycle marche arrêt du compresseur")]
        Fonctionnement_cycle_marche_arret_compresseur = 2,
    }
}
