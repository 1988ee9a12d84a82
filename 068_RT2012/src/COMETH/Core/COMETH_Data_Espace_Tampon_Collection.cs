// Brought from 046_RE2020 (Core/COMETH_Data_Espace_Tampon_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.EspaceTampon;

namespace COMETH
{
    /// <summary>
    /// Entries are typed on NORBEMEX_Data_Espace_Tampon, so any implementer of that interface can be
    /// stored.
    /// </summary>
    public class COMETH_Data_Espace_Tampon_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Espace_Tampon>
    {
        #region Constructors

        public COMETH_Data_Espace_Tampon_Collection()
            : base()
        {
        }
        #endregion
    }
}
