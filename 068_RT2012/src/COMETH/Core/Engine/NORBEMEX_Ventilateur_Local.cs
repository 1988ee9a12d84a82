// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Ventilateur_Local.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    public interface NORBEMEX_Ventilateur_Local:IObjetBase
    {
        // XZe1
        int Id_Em {get;set;}

        int Gest_vcv {get;set;}

        bool I_spv {get;set;}

        /// <summary>
        /// The gv, mv and pv powers line up by suffix with Q_v_recirc_GV, MV and PV, so keep each
        /// level's power and flow in step.
        /// </summary>
        double P_VCV_gv {get;set;}

        double P_VCV_mv {get;set;}

        double P_VCV_pv {get;set;}

        double P_VCV_spv {get;set;}

        double Seuil_VCV_pvmv_ch {get;set;}

        double Seuil_VCV_pvmv_fr {get;set;}

        double Q_v_recirc_GV {get;set;}

        double Q_v_recirc_MV {get;set;}

        double Q_v_recirc_PV {get;set;}

        E_Regul_Batt_Refroidissement Id_Regul_Batt {get;set;}


        // XZi35
        double Theta_batt_dim {get;set;}

        // XZi36
        double FB_batt {get;set;}
    }
}
