// Brought from 046_RE2020 (Core/COMETH_Aeration_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Classe COMETH_Aeration_Collection.
    /// </summary>
    /// <seealso cref="COMETH.COMETH_Collection_Base&lt;COMETH.COMETH_Aeration&gt;" />
    public class COMETH_Aeration_Collection : COMETH_Collection_Base<COMETH_Aeration>
    {
        /// <summary>
        /// Holds COMETH_Aeration items; all behaviour comes from COMETH_Collection_Base.
        /// </summary>
        public COMETH_Aeration_Collection()
        {
        }
    }
}
