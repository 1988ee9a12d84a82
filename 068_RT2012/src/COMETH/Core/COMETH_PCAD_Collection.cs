// Brought from 046_RE2020 (Core/COMETH_PCAD_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH {
    public class COMETH_PCAD_Collection : COMETH_Collection_Base<COMETH_PCAD> {
        public COMETH_PCAD_Collection() {
        }

        /// <summary>
        /// Runs each member in enumeration order, and does nothing when the collection is empty.
        /// </summary>
        public void Run() {
            foreach (COMETH_PCAD pcad in this) {
                pcad.Run();
            }
        }
    }
}
