// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_CTA_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
#pragma warning disable CA1806, CA1069, CS8981

namespace COMETH
{
    /// <summary>
    /// Adds only the cold secondary management mode to the shared CTA regulation data.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_CTA_Froid : NORBEMEX_Gestion_Regulation_CTA, IObjetBase
    {
        RT_Gest_2nd_Fr Gest_2nd_Fr { get; set; }
    }
}
