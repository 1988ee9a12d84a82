// Brought from 046_RE2020 (Core/Engine/I_COMETH_Echangeur_ByPass.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Holds the Repris fan collection, whereas the antigel wrapper holds the Souffle one.
    /// </summary>
    public interface I_COMETH_Echangeur_ByPass:I_COMETH_Echangeur
    {
        List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection {get;set;}

        // XZb17
        double T_ext_bp_hiver {get;set;}

        // XZb18
        double T_int_bp_hiver {get;set;}

        // XZb19
        double T_ext_bp_ete {get;set;}

        // XZb20
        double T_int_bp_ete {get;set;}
    }
}
