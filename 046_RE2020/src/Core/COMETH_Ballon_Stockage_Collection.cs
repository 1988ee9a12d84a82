/*
 * Passes the next-time-step temperature initialisation on to each storage tank in the collection,
 * in enumeration order.
 */
using RE2020.Core.Engine;

namespace RE2020.Core {
    internal class COMETH_Ballon_Stockage_Collection : COMETH_Collection_Base<COMETH_Ballon_Stockage> {
        public void Init_Temp_Pas_de_Temps_Suivant() {
            foreach (COMETH_Ballon_Stockage c in this) {
                c.Init_Temp_Pas_de_Temps_Suivant();
            }
        }
    }
}
