/*
 * Generator list typed on NORBEMEX_Data_Generateur, so it accepts any generator record that
 * implements that interface.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Generateur>
    {
        public COMETH_Data_Generateur_Collection()
        {
        }
    }
}
