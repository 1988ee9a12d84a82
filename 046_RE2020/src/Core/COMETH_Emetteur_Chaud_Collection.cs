/*
 * Combines heat emitters into weighted totals. Calcul_Rat_eff sets each emitter's Rat_eff to its
 * share of the summed Cem*Rat_em, and the weighted properties, Puis_Req_Emet and Sur_Effe_Emet all
 * read Rat_eff, so it has to run first. Puis_Req_Emet writes Psys on each emitter, and
 * Puis_Req_Emet_Total then reads those values back.
 */
using RE2020.Core.Engine;

namespace RE2020.Core {
    class COMETH_Emetteur_Chaud_Collection : COMETH_Collection_Base<COMETH_Emetteur_Chaud> {
        #region Properties and Methods (10) 

        // Public Properties and Methods (10) 

        public double Delta_Temp_vs {
            // Weighted by Rat_eff, so it gives a share-weighted mean rather than a plain sum, and
            // it goes stale if shares are not recomputed after the members change.
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Chaud c in this) {
                    result += c.Dela_Temp_vs * c.Rat_eff;
                }
                return result;
            }
        }

        public double Delta_Temp_vt {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Chaud c in this) {
                    result += c.Dela_Temp_vt * c.Rat_eff;
                }
                return result;
            }
        }

        /// <summary>
        /// Unlike the cooling collection, heating also weights the presence delta.
        /// </summary>
        public double Delta_presence_eq_ch {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Chaud c in this) {
                    result += c.Dela_presence_ch * c.Rat_eff;
                }
                return result;
            }
        }

        public double Pem_conv {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Chaud c in this) {
                    result += c.Pem_conv * c.Rat_eff;
                }
                return result;
            }
        }

        public double Psd {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Chaud c in this) {
                    result += c.Psd * c.Rat_eff;
                }
                return result;
            }
        }

        public double Rat_em {
            get {
                double result = 0;
                foreach (COMETH_Emetteur_Chaud c in this) {
                    // Rat_em is added with no weighting, unlike the other totals.
                    result += c.Rat_em;
                }
                return result;
            }
        }

        public void Calcul_Rat_eff() {
            // Example: two emitters with Cem*Rat_em of 3 and 1 give som 4 and shares 0.75 and
            // 0.25, which sum to 1. If som is 0, the double division gives NaN or infinity rather
            // than throwing.
            double som = 0;
            foreach (COMETH_Emetteur_Chaud c in this) {
                som += c.Cem * c.Rat_em;
            }

            foreach (COMETH_Emetteur_Chaud c in this) {
                c.Rat_eff = (c.Cem * c.Rat_em) / som;
            }
        }

        public void Puis_Req_Emet(double aPsys) {
            foreach (COMETH_Emetteur_Chaud c in this) {
                // Each share of aPsys is grossed up by the emitter's Per_dos fraction: share 0.5,
                // aPsys 1000 and Per_dos 0.2 give 0.5*1000/0.8 = 625.
                c.Psys = c.Rat_eff * aPsys / (1 - c.Per_dos);
            }
        }

        public void Sur_Effe_Emet(double aAgr) {
            foreach (COMETH_Emetteur_Chaud c in this) {
                // Splits aAgr by the same shares with no loss correction.
                c.A_eff = c.Rat_eff * aAgr;
            }
        }

        public double Puis_Req_Emet_Total() {
            double result = 0;
            // Sums Psys as last set by Puis_Req_Emet, so the Per_dos gross-up is included.
            foreach (COMETH_Emetteur_Chaud c in this) {
                result += c.Psys;
            }
            return result;
        }
        #endregion Properties and Methods 
    }
}
