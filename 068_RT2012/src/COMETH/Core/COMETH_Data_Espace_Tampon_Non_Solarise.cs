// Brought from 046_RE2020 (Core/COMETH_Data_Espace_Tampon_Non_Solarise.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// An unsunlit buffer space carries only b_et_ns, which stays zero until it is set.
    /// </summary>
    public class COMETH_Data_Espace_Tampon_Non_Solarise : COMETH_Data_Input_Base, NORBEMEX_Data_Espace_Tampon
    {
        #region Constructor
        public COMETH_Data_Espace_Tampon_Non_Solarise()
            : base()
        {
        }
        #endregion

        #region Properties
        public double b_et_ns { get; set; }
        #endregion
    }
}
