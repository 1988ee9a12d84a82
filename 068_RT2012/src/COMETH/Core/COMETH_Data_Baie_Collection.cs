// Brought from 046_RE2020 (Core/COMETH_Data_Baie_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace COMETH
{
    /// <summary>
    /// Typed list of windows. All behaviour comes from the base collection.
    /// </summary>
    public class COMETH_Data_Baie_Collection : COMETH_Data_Base_Collection<COMETH_Data_Baie>
    {
    }
}
