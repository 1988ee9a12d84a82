// Brought from 046_RE2020 (Core/COMETH_Data_Relance.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Interfaces_Extension.Enums;

namespace COMETH
{
    /// <summary>
    /// Restart settings for the heating and cooling programmes. The constructor sets no record
    /// name.
    /// </summary>
    public class COMETH_Data_Relance : COMETH_Data_Input_Base, NORBEMEX_Relance
    {
        // Public
        public COMETH_Data_Relance()
        {
        }

        // Public
        public RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }
        public RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }
        public double Theta_iich { get; set; }
        public double Theta_iifr { get; set; }
    }
}
