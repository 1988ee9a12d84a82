/*
 * Declares a bypass exchanger contract that is an I_COMETH_Echangeur with a list of return fans
 * and four settable bypass temperature thresholds.
 */
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Echangeur_ByPass:I_COMETH_Echangeur
    {
        /// <summary>
        /// The list property is settable, so a holder can replace the whole list.
        /// </summary>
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
