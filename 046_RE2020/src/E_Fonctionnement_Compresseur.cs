/*
 * Compressor operating mode whose explicit values equal its XmlEnum codes, so numeric casts and
 * XML text agree.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Fonctionnement_Compresseur {
        /// <summary>
        /// Sans_objet has no RentaRo_Enum label; codes 1 and 2 match
        /// E_Fonctionnement_Compresseur_CO2.
        /// </summary>
        [XmlEnum("0")] Sans_objet = 0,
        /// <summary>
        /// The explicit = 1 keeps this code fixed even if members are inserted or reordered.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")] Fonctionnement_mode_continu_compresseur = 1,
        [XmlEnum("2"), RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")] Fonctionnement_cycle_marche_arret_compresseur = 2
    }
}
