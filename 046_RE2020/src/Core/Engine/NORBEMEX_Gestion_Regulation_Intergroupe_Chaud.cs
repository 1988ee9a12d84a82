using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface de gestion d'une régulation de circuit primaire chaud intergroupe
    /// </summary>
    interface NORBEMEX_Gestion_Regulation_Intergroupe_Chaud   : NORBEMEX_Gestion_Regulation_Intergroupe
    {
        /// <summary>
        /// One forward pass over the secondary hot distributions; call MoveNext before reading
        /// Current.
        /// </summary>
        IEnumerator<I_COMETH_Distribution_Groupe_Chaud> IDist_Second_Chaud_iterator { get; }
    }
}
