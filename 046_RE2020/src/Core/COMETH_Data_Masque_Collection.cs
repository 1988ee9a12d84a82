/*
 * Stores masks by interface type and looks up a stored mask equal in content to a given one,
 * reporting its Index.
 */
using System;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Masque_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Masque>, NORBEMEX_Data_Masque_Collection
    {
        public COMETH_Data_Masque_Collection()
            : base()
        {
        }

        #region Methods
        /// <summary>
        /// Scans in order and returns the first match's Index, so duplicates resolve to the
        /// earliest; -1 means no match, including for an empty collection.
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
