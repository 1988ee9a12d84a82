// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_CTA_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
#pragma warning disable CA1806, CA1069, CS8981
namespace COMETH
{
    public interface NORBEMEX_Gestion_Regulation_CTA_Chaud : NORBEMEX_Gestion_Regulation_CTA, IObjetBase
    {
        RT_Gest_2nd_Ch Gest_2nd_Ch { get; set; }
        double Theta_Ext_Reg_Sup { get; set; }
        double Theta_Dep_2nd_Ch_Min { get; set; }
        /// <summary>
        /// These three flags are int, not bool; the interface does not restrict them to 0 and 1.
        /// </summary>
        int Is_Antigel { get; set; }
        int Is_ChaudHR { get; set; }
        int Is_Prechaud { get; set; }
    }
}
