/*
 * Lighting control modes coded "0" to "4", where 0 means no control. Each value equals its XmlEnum
 * code.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Gest_Ecl {
        [XmlEnum("0"), RentaRo_Enum("Pas de gestion")] Pas_De_Commande = 0,
        [XmlEnum("1"), RentaRo_Enum("Interrupteur manuel marche/arret")] Interrupteur_manuel_marche_arret = 1,
        [XmlEnum("2"), RentaRo_Enum("Interrupteur manuel marche/arret et extinction automatique")] Interrupteur_manuel_et_programmation_horaire = 2,
        /// <summary>
        /// Codes 3 and 4 both switch off when absence is detected. Only code 3 also switches on
        /// when presence is detected.
        /// </summary>
        [XmlEnum("3"), RentaRo_Enum("Marche et arret automatiques par detection de presence et absence")] Marche_et_arret_automatiques = 3,
        [XmlEnum("4"), RentaRo_Enum("Marche manuelle, arret automatique par detection d'absence")] Marche_manuelle_arret_automatique = 4
    }
}
