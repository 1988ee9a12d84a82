namespace RE2020
{
    /// <summary>
    /// Read-only link between one generator and a tank. The RT_Raccordement_Generateur_Ballon code
    /// gives the connection type.
    /// </summary>
    public interface NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon
    {   
        RT_Raccordement_Generateur_Ballon Type_Raccordement_Generateur_Ballon { get; }
        
        /// <summary>
        /// Typed as the base NORBEMEX_Data_Generateur, so any generator kind fits here. Code that
        /// needs service members must cast.
        /// </summary>
        NORBEMEX_Data_Generateur IGenerateur_ECS { get; }
    }
}
