namespace RE2020
{
    /// <summary>
    /// Methodes et propriétés d'un Bloc/Groupe
    /// </summary>
    public interface IMoteur_Groupe
    {
        /// <summary>
        /// Get-only. A group's index cannot be changed through this interface.
        /// </summary>
        int Index { get; }
        /// <summary>
        /// Récuperation de la temperature de l'air ambiant de la pièce "Châssis"
        /// </summary>
        double Temp_air { get; }

        IMoteur_Calcul_Pertes_Recuperable Pertes_Recuperable { get; }
        /// <summary>
        /// Settable collection. Replacing it drops the local fans previously attached to the group.
        /// </summary>
        IMoteur_Ventilateur_Local_Collection Ventilateur_local_Collection { get; set; }
        /// <summary>
        /// Group-level heating and cooling authorisations are bool and writable from outside.
        /// </summary>
        bool Aut_Ch_Pro { get; set; }
        bool Aut_Fr_Pro { get; set; }
        double Temp_op_moy { get; }
    }

    
}
