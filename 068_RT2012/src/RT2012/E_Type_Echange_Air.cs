// Brought from 046_RE2020 (E_Type_Echange_Air.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012
{
    /// <summary>
    /// Internal with implicit values 0 to 5 in declaration order.
    /// </summary>
    public enum E_Type_Echange_Air
    {
        Per_ou_EA,
        Autre_Gr,
        Baie_Ouv,
        Aeration,
        Vent_Meca,
        Vent_Hyb
    }
}
