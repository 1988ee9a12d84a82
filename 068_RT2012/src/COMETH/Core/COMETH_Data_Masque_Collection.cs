// Brought from 046_RE2020 (Core/COMETH_Data_Masque_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012.Extensions.PlugOut;

namespace COMETH
{
    /// <summary>
    /// Stores masks of any type behind NORBEMEX_Data_Masque and looks up a stored mask that is
    /// equal to a given one.
    /// </summary>
    public class COMETH_Data_Masque_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Masque>, NORBEMEX_Data_Masque_Collection
    {
        public COMETH_Data_Masque_Collection()
            : base()
        {
        }

        #region Methods
        /// <summary>
        /// Returns the Index, not the list position, of the first mask whose Equals_Instance
        /// accepts the argument, or -1 when none matches or the collection is empty.
        /// </summary>
        public int is_Exist(NORBEMEX_Data_Masque aNORBEMEX_Masque)
        {
            foreach (NORBEMEX_Data_Masque norbeMex_Env in this)
            {
                if (norbeMex_Env.Equals_Instance(aNORBEMEX_Masque))
                {
                    return norbeMex_Env.Index;
                }
            }
            return -1;
        }
        #endregion
    }
}
