// Brought from 046_RE2020 (Core/Engine/COMETH_Escalator_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Classe représentant une collection de data d'une escalator 
    /// </summary>
    public class COMETH_Escalator_Collection : COMETH_Collection_Base<COMETH_Escalator>
    {
        #region Constructeur
        /// <summary>
        /// Typed collection of escalators that adds nothing to its base.
        /// </summary>
        public COMETH_Escalator_Collection() { }
        #endregion
    }
}
