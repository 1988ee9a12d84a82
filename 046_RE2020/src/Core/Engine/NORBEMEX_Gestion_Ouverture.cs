#pragma warning disable CA1806, CA1069, CS8981
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface des données de gestion d'ouverture d'une baie ouvrante
    /// </summary>
    interface NORBEMEX_Gestion_Ouverture : IObjetBase
    {
        /// <summary>
        /// All members are get-only, but that protects only the array references; callers can still
        /// write individual elements.
        /// </summary>
        RT_Type_Gestion_Ouverture_Baie[] Mode_Gestion { get; }
        double Pderog_Ouv { get; }
        double[,] Delta_Theta_op_1 { get; }
        double[,] Delta_Theta_op_2 { get; }
        double[,] Theta_op_base { get; }
        double[,] Delta_Theta { get; }
        double[,] Theta_ei_Seuil_Bas { get; }
        double[,] Theta_ei_Seuil_Haut { get; }
        double[] P_auto_nonderog { get; }
    }
}
