// Brought from 046_RE2020 (Core/Engine/RT_Poste_Conso_Ventil.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    #region AuxVent

    /// <summary>
    /// Explicit values start at 1, so default(RT_Poste_Conso_Ventil), which is zero, matches no
    /// named member.
    /// </summary>
    public enum RT_Poste_Conso_Ventil
    {
        Aux_Ven_Repris = 1,

        Aux_Dist_Repris = 2,

        Aux_Ven_Souffle = 3,

        Aux_Dist_Souffle = 4
    }

    #endregion
}
