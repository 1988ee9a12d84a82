using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Gestion des circulateurs du secondaire de chauffage
    /// </summary>
    enum E_Gest_Circ_2nd_Ch
    {
        /// <summary>
        /// Internal heating copy of E_Gest_Circ_2nd; the values must match that enum so casts
        /// between them keep their meaning.
        /// </summary>
        Pas_De_Circulateurs = 0,

        Vitesse_Constante = 1,

        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,

        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3
    }
}
