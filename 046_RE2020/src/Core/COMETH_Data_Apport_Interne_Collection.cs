/*
 * Typed list of COMETH_Data_Apport_Interne records; all its behaviour comes from the generic base
 * collection.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Apport_Interne_Collection : COMETH_Data_Base_Collection<COMETH_Data_Apport_Interne>
    {
        public COMETH_Data_Apport_Interne_Collection()
        {
        }
    }
}
