// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Generation.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Both references are get-only; callers cannot replace them through this interface.
    /// </summary>
    public interface NORBEMEX_Generation : IObjetBase
    {
        NORBEMEX_Gestion_Regulation_Generation IGestion_Regulation_Generation { get;  }
        NORBEMEX_Data_Distribution_Rafraichissement_Direct Dist_Raf_Direct { get; }
    }
}
