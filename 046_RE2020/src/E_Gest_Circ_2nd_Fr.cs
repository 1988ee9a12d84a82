/*
 * Has the same names and values as E_Gest_Circ_2nd_Ch, but as a separate type, so converting
 * between them needs a cast.
 */
namespace RE2020 {
    internal enum E_Gest_Circ_2nd_Fr {
        Pas_De_Circulateurs = 0,
        Vitesse_Constante = 1,
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3,
    }
}
