namespace RE2020.Core.Engine
{
    /// <summary>
    /// Defini l'interface de gestion d'une regulation de groupe froid.
    /// </summary>
    interface NORBEMEX_Gestion_Regulation_Groupe_Froid : NORBEMEX_Gestion_Regulation_Groupe, IObjetBase
    {
        /// <summary>
        /// Adds only the cold secondary management mode to the shared group regulation data.
        /// </summary>
        RT_Gest_2nd_Fr Gest_2nd_Fr { get; set; }
    }
}
