// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_CTA_Froid_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Typed collection of cooling air-handling distributions, keyed by the concrete class.
    /// </summary>
    public class COMETH_Data_Distribution_CTA_Froid_Collection : COMETH_Data_Base_Collection<COMETH_Data_Distribution_CTA_Froid>
    {
        public COMETH_Data_Distribution_CTA_Froid_Collection()
        {
        }
    }
}
