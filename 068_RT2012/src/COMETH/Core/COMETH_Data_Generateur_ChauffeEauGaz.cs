// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_ChauffeEauGaz.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Gas water heater. It keeps the combustion record name.
    /// </summary>
    public class COMETH_Data_Generateur_ChauffeEauGaz : COMETH_Data_Generateur_Combustion
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_ChauffeEauGaz()
        {
        }
    }
}
