/*
 * Holds the same two compressor modes and codes as E_Fonctionnement_Compresseur but has no zero
 * member, so a default value of 0 is unnamed here.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Fonctionnement_Compresseur_CO2 {
        [XmlEnum("1"), RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")] Fonctionnement_mode_continu_compresseur = 1,
        [XmlEnum("2"), RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")] Fonctionnement_cycle_marche_arret_compresseur = 2
    }
}
