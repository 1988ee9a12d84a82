// Brought from 046_RE2020 (Core/COMETH_Data_Brasseur_Air.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat;
using RT2012.Entree.Bat;

namespace COMETH
{
    /// <summary>
    /// Input data read through NORBEMEX_Brasseur_Air. It holds counts, ratios, a management mode,
    /// three temperature offsets, airflows and electrical powers. These are plain settable values
    /// with no logic or range checks, so the caller is responsible for consistency.
    /// </summary>
    public class COMETH_Data_Brasseur_Air : COMETH_Data_Input_Base, NORBEMEX_Brasseur_Air
    {
        public int Nb { get; set; }

        public double Rat_surf { get; set; }

        public double Rat_Us { get; set; }

        public int Us { get; set; }

        public int Mode_gestion_brasseur { get; set; }

        public double DTheta_op1 { get; set; }

        public double DTheta_op2 { get; set; }

        public double DTheta_op3 { get; set; }

        public double Theta_op_dec_auto { get; set; }

        public double Qv_air_int { get; set; }

        public double Qv_air_max { get; set; }

        public double P_elec_int { get; set; }

        public double P_elec_max { get; set; }
        public bool Is_activable { get; set; }

        /// <summary>
        /// Unlike the other data classes, this constructor sets no m_Name. The name keeps whatever
        /// value the base class gives it.
        /// </summary>
        public COMETH_Data_Brasseur_Air()
        {

        }
    }
}
