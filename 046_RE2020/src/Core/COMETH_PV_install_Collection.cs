/*
 * Counts inverters across all PV installations by adding up each installation's
 * OnduleurPV_Collection count.
 */
using RE2020.Core.Engine;

namespace RE2020.Core {
    class COMETH_PV_install_Collection : COMETH_Collection_Base<COMETH_PV_install> {
        #region Methods (1) 

        // Public Methods (1)

        public int NbOnduleurCount() {
            int result = 0;
            foreach (COMETH_PV_install p in this) {
                // Installations with 2 and 3 inverters give 5, and an empty collection gives 0.
                result += p.OnduleurPV_Collection.Count;
            }
            return result;
        }
        #endregion Methods 
    }
}
