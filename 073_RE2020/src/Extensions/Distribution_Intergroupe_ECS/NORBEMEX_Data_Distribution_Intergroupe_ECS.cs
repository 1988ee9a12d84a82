using RE2020.Extensions.Distribution_Groupe_ECS;
using System;
using System.Collections.Generic;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Interface des données de la distribution intergroupe ECS (entrées de calcul COMETH)
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
        #region Properties
        /// <summary>
        /// Index de la distribution intergroupe ECS
        /// </summary>
        int Index { get; }
        /// <summary>
        /// Nom de la distribution intergroupe ECS
        /// </summary>
        string Name { get; }
        /// <summary>
        /// Liste des distributions groupes secondaires ECS
        /// </summary>
        List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }

        #endregion
    }
}
