// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Puits_Climatique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;
namespace COMETH
{
    /// <summary>
    /// Défini l'interface de calcul d'un puits climatique
    /// </summary>
    public interface NORBEMEX_Puits_Climatique : IObjetBase
    {
        /// <summary>
        /// Tair_in is the only get-only member.
        /// </summary>
        double Tair_in { get; }
        double m_air { get; set; }
        /// <summary>
        /// n_d counts tubes yet is a double; the interface does not require a whole number.
        /// </summary>
        double n_d { get; set; }			// nombre de tubes distincts du puits climatique
        double Z { get; set; }
        double L { get; set; }
        double d_i { get; set; }			// diamètre intérieur tube
        double e_p { get; set; }			// épaisseur du tube
        double Lamda_tube { get; set; }		// conductivité thermique du tube
        double gm { get; set; }				// isolation des gaines
        int Is_ByPassed { get; set; }			// 0 pas de by-pass, 1 by-pass selon les températures extérieure et intérieure
        double T_ext_bp_hiver { get; set; }
        double T_ext_bp_ete { get; set; }
    }
}
