namespace RE2020.Core.Engine
{
    /// <summary>
    /// Defini l'interface de gestion d'une regulation de groupe chaud.
    /// </summary>
    interface NORBEMEX_Gestion_Regulation_Groupe_Chaud : NORBEMEX_Gestion_Regulation_Groupe, IObjetBase
    {
        /// <summary>
        /// Adds hot-side secondary management and supply limits to the shared group regulation
        /// data.
        /// </summary>
        RT_Gest_2nd_Ch Gest_2nd_Ch { get; set; }
        double Theta_Ext_Reg_Sup { get; set; }
        double Theta_Dep_2nd_Ch_Min { get; set; }
    }
}
