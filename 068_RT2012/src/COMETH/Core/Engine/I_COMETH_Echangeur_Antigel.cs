// Brought from 046_RE2020 (Core/Engine/I_COMETH_Echangeur_Antigel.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Wraps another I_COMETH_Echangeur through Echangeur while being one itself, so such wrappers
    /// can be nested.
    /// </summary>
    public interface I_COMETH_Echangeur_Antigel:I_COMETH_Echangeur
    {
        I_COMETH_Echangeur Echangeur {get;set;}

        List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Souffle_Collection {get;set;}

        // XZb14
        double P_elec_ech {get;set;}

        // XZb15
        double T_sec_h_rep_LIM {get;set;}

        //XZb5
        double Qm_air_neuf {get;set;}
    }
}
