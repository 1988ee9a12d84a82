// Brought from 046_RE2020 (Core/COMETH_PV_install_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH {
    public class COMETH_PV_install_Collection : COMETH_Collection_Base<COMETH_PV_install> {
        #region Methods (1) 

        // Public Methods (1)

        public int NbOnduleurCount() {
            // Totals the inverter counts of all installations. An inverter listed under two
            // installations is counted twice.
            int result = 0;
            foreach (COMETH_PV_install p in this) {
                result += p.OnduleurPV_Collection.Count;
            }
            return result;
        }
        #endregion Methods 
    }
}
