// Brought from 046_RE2020 (Core/COMETH_Ballon_Stockage_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH {
    public class COMETH_Ballon_Stockage_Collection : COMETH_Collection_Base<COMETH_Ballon_Stockage> {
        /// <summary>
        /// Forwards the call to every tank in order, with no other work.
        /// </summary>
        public void Init_Temp_Pas_de_Temps_Suivant() {
            foreach (COMETH_Ballon_Stockage c in this) {
                c.Init_Temp_Pas_de_Temps_Suivant();
            }
        }
    }
}
