// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_Groupe_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Defini l'interface de gestion d'une regulation de groupe chaud.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Groupe_Chaud : NORBEMEX_Gestion_Regulation_Groupe, IObjetBase
    {
        /// <summary>
        /// Adds hot-side secondary management and supply limits to the shared group regulation
        /// data.
        /// </summary>
        RT_Gest_2nd_Ch Gest_2nd_Ch { get; set; }
        double Theta_Ext_Reg_Sup { get; set; }
        double Theta_Dep_2nd_Ch_Min { get; set; }
    }
}
