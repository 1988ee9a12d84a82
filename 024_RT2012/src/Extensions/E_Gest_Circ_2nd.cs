using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    /// <summary>
    /// Gestion des circulateurs du secondaire
    /// </summary>
    public enum E_Gest_Circ_2nd{
        /// <summary>
        ///  1-Pas de circulateurs
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Pas de circulateurs")]
        Pas_De_Circulateurs = 0,

        /// <summary>
        ///  2-Vitesse constante
        /// </summary>
        [XmlEnum("1"), RentaRo_EnumAttribute("Vitesse constante")]
        Vitesse_Constante = 1,

        /// <summary>
        ///  3-Vitesse variable et maintien du réseau à une pression différentielle constante
        /// </summary>
        [XmlEnum("2"), RentaRo_EnumAttribute("Vitesse variable et maintien du réseau à une pression différentielle constante")]
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,

        /// <summary>
        /// 4-Vitesse variable et variations de la pression différentielle du réseau
        /// </summary>
        [XmlEnum("3"), RentaRo_EnumAttribute("Vitesse variable et variations de la pression différentielle du réseau")]
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3
    }
}
