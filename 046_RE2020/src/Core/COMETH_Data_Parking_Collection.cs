/*
 * Typed collection of parking objects; behaviour comes entirely from the generic base collection.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Parking_Collection : COMETH_Data_Base_Collection<COMETH_Data_Parking>
    {
        public COMETH_Data_Parking_Collection()
        {
        }
    }
}
