// Brought from 046_RE2020 (Core/COMETH_Apport_Interne_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH {
    /// <summary>
    /// Holds the internal-gain sources of one collection, typed by the I_COMETH_Apport_Interne
    /// interface, and exposes six totals computed from them.
    /// </summary>
    public class COMETH_Apport_Interne_Collection : COMETH_Collection_Base<I_COMETH_Apport_Interne> {
        #region Fields (2) 

        private double m_interne_radiatif;
        private double m_interne_convectif;

        #endregion Fields 

        #region Properties (6) 

        // Public Properties (6) 

        public double Flux_interne_convectif_Occ {
            // Each total is summed again over every element on every read, with no cache, so it
            // always reflects the current contents. An empty collection gives 0. For example, two
            // sources with Phi_Int_Conv_Occ of 120 and 80 give 200.
            get {
                double result = 0;
                foreach (I_COMETH_Apport_Interne c in this) {
                    result += c.Phi_Int_Conv_Occ;
                }
                return result;
            }
        }

        public double Flux_interne_radiatif_Occ {
            get {
                double result = 0;
                foreach (I_COMETH_Apport_Interne c in this) {
                    result += c.Phi_Int_Rad_Occ;
                }
                return result;
            }
        }

        /// <summary>
        /// Sums the Omega_Int_Occ of every source, in the same way as the two flux totals above it.
        /// </summary>
        public double Omega_interne_Occ {
            get {
                double result = 0;
                foreach (I_COMETH_Apport_Interne c in this) {
                    result += c.Omega_Int_Occ;
                }
                return result;
            }
        }

        /// <summary>
        /// The three Proc totals repeat the Occ pattern but read the Proc members of each source,
        /// so the Occ and Proc sums never mix.
        /// </summary>
        public double Flux_interne_convectif_Proc {
            get {
                double result = 0;
                foreach (I_COMETH_Apport_Interne c in this) {
                    result += c.Phi_Int_Conv_Proc;
                }
                return result;
            }
        }

        public double Flux_interne_radiatif_Proc {
            get {
                double result = 0;
                foreach (I_COMETH_Apport_Interne c in this) {
                    result += c.Phi_Int_Rad_Proc;
                }
                return result;
            }
        }

        public double Omega_interne_Proc {
            get {
                double result = 0;
                foreach (I_COMETH_Apport_Interne c in this) {
                    result += c.Omega_Int_Proc;
                }
                return result;
            }
        }
        #endregion Properties 
    }
}
