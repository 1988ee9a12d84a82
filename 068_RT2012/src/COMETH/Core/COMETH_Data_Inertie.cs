// Brought from 046_RE2020 (Core/COMETH_Data_Inertie.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Inertie;

namespace COMETH
{
    /// <summary>
    /// Inertia inputs for a group. Every value, including Nbj_seq, is zero until it is set.
    /// </summary>
    public class COMETH_Data_Inertie : COMETH_Data_Input_Base, NORBEMEX_Inertie
    {

        #region Properties

        public double Amq { get; set; }
        public double Ams { get; set; }
        public double Ama { get; set; }
        public double Cmq { get; set; }
        public double Cms { get; set; }
        public double Cma { get; set; }

        public int Nbj_seq { get; set; }

        #endregion

 
    }
}
