// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Conduit_Ventilation_Naturelle_Hybride.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    #region Interface utilisée principalement par les aéroporteurs
    /// <summary>
    /// Nid is a double even though it counts outlets, so arithmetic with it stays in floating
    /// point.
    /// </summary>
    public interface NORBEMEX_Conduit_Ventilation_Naturelle_Hybride
    {
        int Groupe_Index { get; set; }//Index//
        double dP_ref { get; set; }//Pression de reference durant les calculs
        double Kres { get; set; }//  Coeff de pertes de charge singulière de tout le conduit
        double A_cond { get; set; }// surface du conduit entre les jonctions
        double Nid { get; set; }//Nombre de bouches
        double A_bouche_eq { get; set; }//surface equivalente des bouches

        double A_section_cond { get; set; }//Section  du conduit entre les jonctions
        double Qv_fuites_Pref { get; set; }// calcul la valeur : Qfuitepscab
        double Qv_bouche_Pref { get; set; }//calcul de la valeur  : QfuritcondPouv
        /// <summary>
        /// dP_bea and Qv_bea are separate settable arrays whose lengths are not tied together, so
        /// code pairing entry i of both must check both lengths.
        /// </summary>
        double[] dP_bea { get; set; }//index
        double[] Qv_bea { get; set; } //index
        double h_mot { get; set; }
        double Ratfuite_vc { get; set; }
        double Crdbnr { get; set; }
        double Cdep { get; set; }//index
        double Qv_rep_dep_ven_hyb { get; set; }
        double Qv_rep_fuite_ven_hyb { get; set; }
        E_Type_Bouche_Extraction id_type_bouche { get; set; }
        double Lambda_cond { get; set; }
        double X_coud { get; set; }
        double[] v_cond { get; set; }//index
        double[] C_extr { get; set; }//index
        double V_vent_ref { get; set; }
        double Epsilon_Extr { get; set; }
    }
    #endregion
}
