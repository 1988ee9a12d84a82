/*
 * Daylight-driven lighting control coded "0" to "4". Here 0 is a real choice, meaning no daylight
 * control, and not a Sans_objet placeholder.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Grad_Ecl {
        [XmlEnum("0"), RentaRo_Enum("Gestion impossible avec la lumière du jour")] Pas_gestion_pas_interrupteur_manuel = 0,
        [XmlEnum("1"), RentaRo_Enum("Gestion manuelle avec la lumière du jour")] Gradation_manuelle_en_fonction_de_lumiere_du_jour = 1,
        [XmlEnum("2"), RentaRo_Enum("Gradation automatique assurant éclairement constant")] Gradation_automatique_a_eclairement_constant = 2,
        /// <summary>
        /// Code 3 switches lights both on and off at a threshold, whereas code 4 only switches them
        /// off.
        /// </summary>
        [XmlEnum("3"), RentaRo_Enum("Allumage et extinction auto en fonction de seuil")] Allumage_extinction_par_detection_seuil = 3,
        [XmlEnum("4"), RentaRo_Enum("Extinction auto en fonction de seuil")] Extinction_par_franchissement_seuil = 4
    }
}
