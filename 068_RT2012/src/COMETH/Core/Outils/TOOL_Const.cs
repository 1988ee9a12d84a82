// Brought from 046_RE2020 (Core/Outils/TOOL_Const.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Calendar constants used by the engine.
    /// </summary>
    public static class TOOL_Const
    {
        internal const int cNB_HEURE_EN_UNE_SEMAINE = 7 * 24;
    }
}
