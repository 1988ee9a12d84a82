/*
 * Describes a lighting item for the engine: get-only power, coefficient and ratio values, a C2
 * curve held as a list of points, and two settable type fields.
 */
using RE2020.Math_GARTARA;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal interface NORBEMEX_Eclairage : IObjetBase
    {
        double[] Ind_Eclairage { get; }
        double Pecl_tot { get; }
        double Pecl_aux { get; }

        double Crec_ecl_conv { get; }
        double Crec_ecl_rad { get; }
        double Crec_ecl_non_emis { get; }
        double C1 { get; }
        List<COMETH_Point> Points_Courbe_C2 { get; }
        double Alocal { get; }

        double Ratio_ecl_nat { get; }
        double Rat_local { get; }
        E_Fr_Grad_ecl Nb_Gest_Ecl { get; }
        /// <summary>
        /// Type_baie and Type_volume are the only members that can be set through this interface.
        /// </summary>
        E_Type_Baie Type_baie { get; set; }
        E_Type_volume Type_volume { get; set; }
    }
}
