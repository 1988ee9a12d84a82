// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_Evacuation_EG.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{


    /// <summary>
    /// Plain data holder built on COMETH_Data_Input_Base. It stores four double values, a double
    /// P_relevage_nominale and an optional exchanger reference. No member checks or derives
    /// anything, so callers must set every value themselves.
    /// </summary>
    public class COMETH_Data_Distribution_Evacuation_EG : COMETH_Data_Input_Base
    {
        public double L_evac_vc
        {
            get;
            set;
        }

        public double L_evac_vnc
        {
            get;
            set;
        }

        public double L_aval_vc
        {
            get;
            set;
        }

        public double L_aval_vnc
        {
            get;
            set;
        }

        public double P_relevage_nominale
        {
            get;
            set;
        }

        /// <summary>
        /// Starts as null, so any reader must handle a record that has no COMETH_Data_Echangeur_EG
        /// attached.
        /// </summary>
        public COMETH_Data_Echangeur_EG Echangeur
        {
            get;
            set;
        } = null;
    }
}
