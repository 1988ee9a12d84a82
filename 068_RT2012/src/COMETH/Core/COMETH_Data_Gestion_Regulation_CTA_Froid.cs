// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_CTA_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    /// <summary>
    /// Cooling-specific regulation settings; adds only Gest_2nd_Fr to the shared base.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_CTA_Froid : COMETH_Data_Gestion_Regulation_CTA, NORBEMEX_Gestion_Regulation_CTA_Froid, NORBEMEX_Gestion_Regulation_CTA, IObjetBase
    {
        private RT_Gest_2nd_Fr m_Gest_2nd_Fr;

        public COMETH_Data_Gestion_Regulation_CTA_Froid()
        {
        }

        public RT_Gest_2nd_Fr Gest_2nd_Fr
        {
            get => this.m_Gest_2nd_Fr;
            set => this.m_Gest_2nd_Fr = value;
        }
    }
}
