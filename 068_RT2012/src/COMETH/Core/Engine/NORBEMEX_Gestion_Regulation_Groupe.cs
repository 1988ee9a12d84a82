// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Defini l'interface de gestion d'une regulation de groupe.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Groupe : IObjetBase
    {
        RT_Type_2nd Type_2nd { get; set; }
        RT_Gest_Circ_2nd Gest_Circ_2nd { get; set; }
        /// <summary>
        /// Typed RT_Mode_Reg_Debit; CTA regulation uses the distinct RT_Mode_Reg_Debit_CTA, so the
        /// two interfaces are not interchangeable.
        /// </summary>
        RT_Mode_Reg_Debit Mode_Reg_Debit { get; set; }

        double Q2nd_Resid { get; set; }
        double Qnom { get; set; }
        double Delta_Theta_Em_Dim { get; set; }
        double Theta_Dep_Dim { get; set; }
        double Theta_Ret_Dim { get; set; }
    }
}
