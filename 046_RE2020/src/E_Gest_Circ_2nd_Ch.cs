/*
 * An internal copy of E_Gest_Circ_2nd's names and values 0 to 3, with no XML attributes.
 */
namespace RE2020 {
    internal enum E_Gest_Circ_2nd_Ch {
        Pas_De_Circulateurs = 0,
        Vitesse_Constante = 1,
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3,
    }
}
