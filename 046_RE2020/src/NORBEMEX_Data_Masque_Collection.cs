/*
 * List of masks whose is_Exist returns an int, not a bool, for a given mask.
 */
using System.Collections.Generic;

namespace RE2020
{
    public interface NORBEMEX_Data_Masque_Collection : IList<NORBEMEX_Data_Masque>
    {
        int is_Exist(NORBEMEX_Data_Masque aNORBEMEX_Masque);
    }
}
