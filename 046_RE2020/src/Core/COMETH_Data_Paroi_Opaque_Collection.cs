/*
 * Collection of opaque walls typed by the NORBEMEX interface rather than the concrete class, so
 * any implementation of it can be stored.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Paroi_Opaque_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Paroi_Opaque>
    {
        public COMETH_Data_Paroi_Opaque_Collection()
        {
        }
    }
}
