// Brought from 046_RE2020 (Core/COMETH_Data_Escalator.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Holds the input values for one escalator: floor count, connected zones, speed, power levels
    /// for each mode, two yes/no options and a Theta value. The constructor is empty, so every
    /// number starts at 0 and each RT_Oui_Non option starts at that enum's zero value.
    /// </summary>
    public class COMETH_Data_Escalator: COMETH_Data_Input_Base, NORBEMEX_Escalator
    {
        #region Constructor
        public COMETH_Data_Escalator() { }
        #endregion

        #region Properties
        public int Netage { get; set; }
        /// <summary>
        /// The constructor does not create this list, so it stays null until assigned. Callers must
        /// check for null or assign a list before adding zones.
        /// </summary>
        public List<Zone_Connect> ZonesConnect { get; set; }
        public double M { get; set; }
        public double Vnom { get; set; }
        public RT_Oui_Non Slowspeed { get; set; }
        public RT_Oui_Non ScVeille { get; set; }
        public double Pstandby { get; set; }
        public double Pautostart { get; set; }
        public double Pslowspeed { get; set; }
        public double Pnoload_m { get; set; }
        public double Pnoload_d { get; set; }
        public double Poff_m { get; set; }
        public double Poff_d { get; set; }
        public double H_m { get; set; }
        public double H_d { get; set; }
        public double Theta { get; set; }

        
        #endregion

    }
}
