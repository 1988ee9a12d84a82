using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Gestion des circos du secondaire en froid
    /// </summary>
    enum E_Gest_Circ_2nd_Fr
    {
        /// <summary>
        /// Internal cooling copy of E_Gest_Circ_2nd; keep the values aligned with that enum for
        /// casts.
        /// </summary>
        Pas_De_Circulateurs = 0,

        Vitesse_Constante = 1,

        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,

        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3
    }
}
