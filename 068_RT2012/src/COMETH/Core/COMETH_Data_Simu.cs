// Brought from 046_RE2020 (Core/COMETH_Data_Simu.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Run settings record. It carries the calculation mode under the record name "climat".
    /// </summary>
    public class COMETH_Data_Simu : COMETH_Data_Input_Base, NORBEMEX_Simu
    {
        public COMETH_Data_Simu()
        {
            m_Name = "climat";
        }

        public E_Mode_de_calcul Mode { get; set; }
    }
}
