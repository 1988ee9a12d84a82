using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface des données de gestion d'une regulation de circuit primaire froid intergroupe
    /// </summary>
    interface NORBEMEX_Gestion_Regulation_Intergroupe_Froid : IObjetBase
    {
        /// <summary>
        /// Derives from IObjetBase, not from NORBEMEX_Gestion_Regulation_Intergroupe, so Type_Prim
        /// and its siblings are not reachable through it.
        /// </summary>
        IEnumerator<NORBEMEX_Distribution_Groupe_Froid> IDist_Second_Froid_iterator { get; }
    }
}
