/*
 * Typed collection of COMETH_Distribution_CTA_Chaud items; all behaviour comes from
 * COMETH_Collection_Base.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Distribution_CTA_Chaud_Collection : COMETH_Collection_Base<COMETH_Distribution_CTA_Chaud>
    {
        public COMETH_Distribution_CTA_Chaud_Collection() : base()
        {
        }
    }
}
