/*
 * Typed list of COMETH_Data_Ventilateur_Local records; it adds nothing beyond the generic base
 * collection.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Ventilateur_Local_Collection : COMETH_Data_Base_Collection<COMETH_Data_Ventilateur_Local>
    {
        public COMETH_Data_Ventilateur_Local_Collection()
        {
        }
    }
}
