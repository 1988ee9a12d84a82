// Brought from 046_RE2020 (Core/COMETH_Data_Bati_Ori.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    public class COMETH_Data_Bati_Ori : COMETH_Data_Input_Base, NORBEMEX_Bati_Ori
    {
        public COMETH_Data_Bati_Ori()
        {
            m_Name = "bati_ori";
        }

        /// <summary>
        /// Both arrays stay null until assigned, and their lengths are not checked here.
        /// </summary>
        public double[] Alpha  { get; set;}
        public double[] Beta { get; set; }
    }
}
