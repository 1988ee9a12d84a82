// Brought from 046_RE2020 (Core/COMETH_Data_Ventilateur_Local.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Input record for a local fan, exposed through NORBEMEX_Ventilateur_Local as plain
    /// auto-properties with no validation. The constructor only sets the base name. Every numeric
    /// field therefore starts at zero, I_spv starts false and Id_Regul_Batt starts at the enum's
    /// zero value until something assigns them.
    /// </summary>
    public class COMETH_Data_Ventilateur_Local : COMETH_Data_Input_Base, NORBEMEX_Ventilateur_Local
    {
        public int Id_Em { get; set; }
        public int Gest_vcv { get; set; }
        public bool I_spv { get; set; }
        public double P_VCV_gv { get; set; }
        public double P_VCV_mv { get; set; }
        public double P_VCV_pv { get; set; }
        public double P_VCV_spv { get; set; }
        public double Seuil_VCV_pvmv_ch { get; set; }
        public double Seuil_VCV_pvmv_fr { get; set; }
        public double Q_v_recirc_GV { get; set; }
        public double Q_v_recirc_MV { get; set; }
        public double Q_v_recirc_PV { get; set; }
        public E_Regul_Batt_Refroidissement Id_Regul_Batt { get; set; }
        public double Theta_batt_dim { get; set; }
        public double FB_batt { get; set; }

        /// <summary>
        /// The name "emetteur" is the one other code sees for this record.
        /// </summary>
        public COMETH_Data_Ventilateur_Local()
        {
            m_Name = "emetteur";
        }
    }
}
