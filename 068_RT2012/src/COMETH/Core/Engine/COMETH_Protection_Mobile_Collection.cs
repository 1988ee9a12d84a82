// Brought from 046_RE2020 (Core/Engine/COMETH_Protection_Mobile_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    using Debug = System.Diagnostics.Debug;
    /// <summary>
    /// Typed collection of mobile protections, with no members beyond its base.
    /// </summary>
    public class COMETH_Protection_Mobile_Collection : COMETH_Collection_Base<I_COMETH_Protection_Mobile>
    {
        public COMETH_Protection_Mobile_Collection() : base() { }
        
    }
}
