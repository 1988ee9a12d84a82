// Brought from 046_RE2020 (Core/COMETH_Data_Groupe_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Typed on the concrete group class, not on an interface.
    /// </summary>
    public class COMETH_Data_Groupe_Collection : COMETH_Data_Base_Collection<COMETH_Data_Groupe>
    {
        #region Constructors

        public COMETH_Data_Groupe_Collection()
            : base()
        {
        }
        #endregion
    }
}
