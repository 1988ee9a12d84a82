/*
 * Burner operating mode, coded "0" to "2" in XML, with Sans_objet as the zero default.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Fonctionnement_Bruleur {
        [XmlEnum("0"), RentaRo_Enum("Sans objet")] Sans_objet = 0,
        /// <summary>
        /// Implicit values 1 and 2 follow Sans_objet and so match their XmlEnum codes.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Fonctionnement en mode continu du brûleur ou en cycles marche arrêt")] Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret,
        [XmlEnum("2"), RentaRo_Enum("Fonctionnement en cycles marche arrêt du brûleur")] Fonctionnement_cycles_marche_arret_bruleur
    }
}
