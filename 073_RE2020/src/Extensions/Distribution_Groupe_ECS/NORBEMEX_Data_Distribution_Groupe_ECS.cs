using RE2020.Extensions.Groupe;
using RE2020.Extensions.Emetteur_ECS;
using System;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Groupe_ECS
{
    /// <summary>
    /// Minimal hot-water group input. It only carries a name and an index, unlike the heating and
    /// cooling group data.
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Groupe_ECS
    {
        #region Properties

        /// <summary>
        /// Nom de la distibution groupe ECS
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// Index de la distribution groupe ECS
        /// </summary>
        int Index { get; set; }

        #endregion
    }
}
