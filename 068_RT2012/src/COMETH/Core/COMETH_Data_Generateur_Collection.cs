// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Holds the generator interface rather than a concrete class, so any generator subclass can be
    /// stored.
    /// </summary>
    public class COMETH_Data_Generateur_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Generateur>
    {
        public COMETH_Data_Generateur_Collection()
        {
        }
    }
}
