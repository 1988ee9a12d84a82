/*
 * Runs every COMETH_PCAD it holds by calling Run on each in enumeration order. The constructor
 * adds nothing to the base.
 */
using RE2020.Core.Engine;

namespace RE2020.Core {
    internal class COMETH_PCAD_Collection : COMETH_Collection_Base<COMETH_PCAD> {
        public COMETH_PCAD_Collection() {
        }

        public void Run() {
            foreach (COMETH_PCAD pcad in this) {
                pcad.Run();
            }
        }
    }
}
