// Brought from 046_RE2020 (Core/COMETH_Data_Apport_Interne.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    public class COMETH_Data_Apport_Interne : COMETH_Data_Input_Base, NORBEMEX_Apport_Interne
    {
        public COMETH_Data_Apport_Interne()
        {
            // This goes through the Name property, while the other records assign the m_Name
            // field.
            Name = "apport_interne";
        }
    }
}
