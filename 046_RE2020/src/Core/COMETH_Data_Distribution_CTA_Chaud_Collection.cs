/*
 * Typed collection of Chaud CTA distribution objects; all behaviour comes from the generic base
 * collection.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Distribution_CTA_Chaud_Collection : COMETH_Data_Base_Collection<COMETH_Data_Distribution_CTA_Chaud>
    {
        public COMETH_Data_Distribution_CTA_Chaud_Collection()
        {
        }
    }
}
