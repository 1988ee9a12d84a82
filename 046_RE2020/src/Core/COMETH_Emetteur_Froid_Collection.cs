/*
 * Combines cooling emitters into weighted totals in the same way as the heating collection, with
 * no presence term. Calcul_Rat_eff must run first because the weighted properties, Puis_Req_Emet
 * and Sur_Effe_Emet read each emitter's Rat_eff. Puis_Req_Emet_Total sums the Psys values written
 * by Puis_Req_Emet.
 */
using RE2020.Core.Engine;

namespace RE2020.Core {
    class COMETH_Emetteur_Froid_Collection : COMETH_Collection_Base<COMETH_Emetteur_Froid> {
        #region Properties and Methods (9) 

        // Public Properties and Methods (9) 

        public double Delta_Temp_vs {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Froid c in this) {
                    // Weighted by Rat_eff, giving a share-weighted mean over the emitters.
                    result += c.Dela_Temp_vs * c.Rat_eff;
                }
                return result;
            }
        }

        public double Delta_Temp_vt {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Froid c in this) {
                    result += c.Dela_Temp_vt * c.Rat_eff;
                }
                return result;
            }
        }

        public double Pem_conv {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Froid c in this) {
                    result += c.Pem_conv * c.Rat_eff;
                }
                return result;
            }
        }

        public double Psd {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Froid c in this) {
                    result += c.Psd * c.Rat_eff;
                }
                return result;
            }
        }

        public double Rat_em {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Froid c in this) {
                    // Rat_em is summed with no weighting.
                    result += c.Rat_em;
                }
                return result;
            }
        }

        public void Calcul_Rat_eff() {
            double som = 0;
            foreach (COMETH_Emetteur_Froid c in this) {
                // Shares are Cem*Rat_em over their total: values 1 and 1 give 0.5 each. A zero
                // total gives NaN or infinity.
                som += c.Cem * c.Rat_em;
            }

            foreach (COMETH_Emetteur_Froid c in this) {
                c.Rat_eff = (c.Cem * c.Rat_em) / som;
            }
        }

        public void Puis_Req_Emet(double aPsys) {
            foreach (COMETH_Emetteur_Froid c in this) {
                // Divides by (1 - Per_dos): share 1, aPsys 800 and Per_dos 0.2 give 1000.
                c.Psys = c.Rat_eff * aPsys / (1 - c.Per_dos);
            }
        }

        public void Sur_Effe_Emet(double aAgr) {
            foreach (COMETH_Emetteur_Froid c in this) {
                // Same shares applied to aAgr, with no loss term.
                c.A_eff = c.Rat_eff * aAgr;
            }
        }

        public double Puis_Req_Emet_Total() {
            double result = 0;
            foreach (COMETH_Emetteur_Froid c in this) {
                // Includes the Per_dos gross-up applied by Puis_Req_Emet.
                result += c.Psys;
            }
            return result;
        }
        #endregion Properties and Methods 
    }
}
