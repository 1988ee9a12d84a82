/*
 * Typed list of COMETH_Data_Emetteur_Froid records; it adds nothing beyond the generic base
 * collection.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Emetteur_Froid_Collection : COMETH_Data_Base_Collection<COMETH_Data_Emetteur_Froid>
    {
        public COMETH_Data_Emetteur_Froid_Collection()
        {
        }
    }
}
