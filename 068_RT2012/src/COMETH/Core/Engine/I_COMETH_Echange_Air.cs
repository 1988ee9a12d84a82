// Brought from 046_RE2020 (Core/Engine/I_COMETH_Echange_Air.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    public interface I_COMETH_Echange_Air:IMoteur_Echange_Air
    {
        /// <summary>
        /// Extends IMoteur_Echange_Air with a pull of values from the sending COMETH_Rc.
        /// </summary>
        void Get_T_From_Groupe(COMETH_Rc aSender);
    }
}
