// Brought from 046_RE2020 (Core/COMETH_Capteur_PV_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH {
    /// <summary>
    /// Adds no members of its own, so only the base collection behaviour applies.
    /// </summary>
    public class COMETH_Capteur_PV_Collection : COMETH_Collection_Base<COMETH_Capteur_PV> {
    }
}
