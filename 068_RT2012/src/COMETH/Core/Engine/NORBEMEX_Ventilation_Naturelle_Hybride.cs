// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Ventilation_Naturelle_Hybride.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;

namespace COMETH
{
    /// <summary>
    /// Unlike the zone equipment that derives from IObjetBase, this carries no base object
    /// identity. The read-only Index identifies it.
    /// </summary>
    public interface NORBEMEX_Ventilation_Naturelle_Hybride
    {
        int Index {get;}

        E_Type_Ventilation_NatHyb id_type_vent {get;set;}

        // XZf1
        double[,] Pvent {get;}

        // XZf2
        double[] V_vent_reg {get;}

        // XZf3
        double[] Theta_ext_reg {get;}

        // XZf11
        double Pvent_pointe {get;}

        //DEBUT_210810
        IEnumerator<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride> IConduit_iterator {get;}

        // XZf19
        double Theta_hyb {get;set;}

        // XZf21
        double V_vent_hyb {get;set;}

        int[] H_gd { get; set; }
    }
}
