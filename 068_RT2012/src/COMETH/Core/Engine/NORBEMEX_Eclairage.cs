// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Eclairage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Math_GARTARA;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Only Type_baie and Type_volume can be set through this interface; every other member is
    /// read-only, so the lighting values come from the implementing class.
    /// </summary>
    public interface NORBEMEX_Eclairage : IObjetBase
    {
        /// <summary>
        /// Because it is get-only, callers cannot replace the array, but they can still write its
        /// elements through the returned reference.
        /// </summary>
        double[] Ind_Eclairage { get; }
        double Pecl_tot { get; }
        double Pecl_aux { get; }

        double Crec_ecl_conv { get; }
        double Crec_ecl_rad { get; }
        double Crec_ecl_non_emis { get; }
        double C1 { get; }
        /// <summary>
        /// As with Ind_Eclairage, the returned list itself can still be changed by the caller.
        /// </summary>
        List<COMETH_Point> Points_Courbe_C2 { get; }
        double Alocal { get; }

        double Ratio_ecl_nat { get; }
        double Rat_local { get; }
        E_Fr_Grad_ecl Nb_Gest_Ecl { get; }
        E_Type_Baie Type_baie { get; set; }
        E_Type_volume Type_volume { get; set; }
    }
}
