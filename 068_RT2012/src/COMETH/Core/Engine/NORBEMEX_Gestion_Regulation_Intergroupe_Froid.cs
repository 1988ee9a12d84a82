// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_Intergroupe_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;

namespace COMETH
{
    /// <summary>
    /// Défini l'interface des données de gestion d'une regulation de circuit primaire froid intergroupe
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Intergroupe_Froid : IObjetBase
    {
        /// <summary>
        /// Derives from IObjetBase, not from NORBEMEX_Gestion_Regulation_Intergroupe, so Type_Prim
        /// and its siblings are not reachable through it.
        /// </summary>
        IEnumerator<NORBEMEX_Distribution_Groupe_Froid> IDist_Second_Froid_iterator { get; }
    }
}
