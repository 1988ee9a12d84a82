/*
 * Circulator speed control coded "0" to "3", where 0 means there are no circulators rather than an
 * unused value.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Gest_Circ_2nd {
        [XmlEnum("0"), RentaRo_Enum("Pas de circulateurs")] Pas_De_Circulateurs = 0,
        [XmlEnum("1"), RentaRo_Enum("Vitesse constante")] Vitesse_Constante = 1,
        /// <summary>
        /// Codes 2 and 3 are both variable speed. They differ in whether the differential pressure
        /// is held constant or allowed to vary.
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Vitesse variable et maintien du réseau à une pression différentielle constante")] Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        [XmlEnum("3"), RentaRo_Enum("Vitesse variable et variations de la pression différentielle du réseau")] Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3
    }
}
