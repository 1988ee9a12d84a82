// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_TubeRadiantGaz.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// TubeRadintGaz
    /// </summary>
    public class COMETH_Data_Generateur_TubeRadiantGaz : COMETH_Data_Generateur_Combustion
    {
        /// <summary>
        /// ctor by default
        /// </summary>
        public COMETH_Data_Generateur_TubeRadiantGaz()
        {
        }
    }
}
