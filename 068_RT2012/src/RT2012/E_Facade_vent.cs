// Brought from 046_RE2020 (E_Facade_vent.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012 {
    /// <summary>
    /// Internal; values 0 to 4 are explicit, so reordering members keeps them.
    /// </summary>
    public enum E_Facade_vent {
        facade_au_vent = 0,
        facade_sous_le_vent = 1,
        facade_toiture30_60 = 2,
        facade_toiture60_80 = 3,
        facade_toiture80 = 4,
    }
}
