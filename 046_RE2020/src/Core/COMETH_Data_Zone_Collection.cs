/*
 * Typed collection of zones; all behaviour comes from the generic base collection.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Zone_Collection : COMETH_Data_Base_Collection<COMETH_Data_Zone>
    {
        public COMETH_Data_Zone_Collection()
        {
        }
    }
}
