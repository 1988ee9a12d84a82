using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// The primary-network regulation owns the list of secondary heating distributions it manages.
    /// </summary>
    public interface  NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud : NORBEMEX_Data_Base
    {
        // Liste des distributions secondaires gérée par le réseau primaire
        List<NORBEMEX_Data_Distribution_Groupe_Chaud> Dist_Second_Chaud_Collection { get; set; }
        /// <summary>
        /// Get-only enumerator over the list above. A second pass needs Reset or a fresh get.
        /// </summary>
        IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> IDist_Second_Chaud_iterator { get; }
    }
}
