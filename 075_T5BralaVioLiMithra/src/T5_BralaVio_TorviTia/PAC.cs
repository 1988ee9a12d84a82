/*
 * Turns two pivot values into 5×8 tables of COP and absorbed power, then reads them at a given
 * upstream (amont) and downstream (aval) temperature by bilinear interpolation, clamped to the
 * edge of the grid. The calls must run in order: set mCOP_pivot and mPabs_pivot, call
 * initialisation_matrice_PAC, then calcul_conso_PAC. That last call fills COP_pc, P_abs_pc and
 * P_fou_pc. The two part-load methods take full-load delivered and absorbed power as arguments and
 * write Pabs_LR. When the load or the delivered power is zero, Pabs_LR is a standby share only.
 */
using System;
using RT2012.Extensions;
using System.Xml.Serialization;
using static System.Math;

namespace T5_BralaVio_TorviTia
{
    /// <summary>
    /// Data class : seules les variables sortie sont ajoutées en XmlIgnore dans le front
    /// </summary>
    public class PAC
    {
        [XmlIgnore]
        private double[,] COP = new double[10, 8];
        [XmlIgnore]
        private double[,] Pabs = new double[10, 8];

        /// <summary>
        /// Full-load results of calcul_conso_PAC; each call resets and then overwrites them.
        /// </summary>
        public double P_fou_pc { get; private set; }
        public double P_abs_pc { get; private set; }
        public double COP_pc { get; private set; }
        /// <summary>
        /// Written only by the two part-load methods; P_fou_LR is written only by
        /// PAC_charge_partielle, on its loaded branch.
        /// </summary>
        public double Pabs_LR { get; private set; }
        public double P_fou_LR { get; private set; }
        /// <summary>
        /// Interpolation axes; they must stay ascending and match the table sizes (8 amont columns,
        /// 5 aval rows), because PointInterpolationTheta indexes the tables with them directly.
        /// </summary>
        public double[] Val_T_amont { get; set; }
        public double[] Val_T_aval { get; set; }
        /// <summary>
        /// Row index follows Val_T_aval and column index follows Val_T_amont, in that order.
        /// </summary>
        public double[,] TableauPerformance { get; private set; }
        public double[,] TableauPabs { get; private set; }

        [XmlIgnore]
        private double coeff_PAC;
        [XmlIgnore]
        private double Pabs_nom;

        /// <summary>
        /// Both pivots are read only inside initialisation_matrice_PAC, so changing them later has
        /// no effect until it runs again.
        /// </summary>
        public double mCOP_pivot { get; set; }
        public double mPabs_pivot { get; set; }

        /// <summary>
        /// Each cell is pivot × column factor × row factor, so the pivot itself sits at row 1,
        /// column 2 (aval 35, amont 0), where both factors are 1.
        /// </summary>
        public void initialisation_matrice_PAC()
        {
            // These arrays are replaced on every call, so any axes set from outside are
            // overwritten here.
            Val_T_amont = new double[] { -10, -5, 0, 5, 10, 15, 20, 25 };
            Val_T_aval = new double[] { 25, 35, 45, 55, 65 };

            // Column factors rise by 0.1 per 5 degrees of amont temperature, from 0.8 at -10 to
            // 1.5 at 25; row factors are 1.2, 1 (unscaled row), 0.8, 0.7 and 0.6 for aval 25 to
            // 65.
            double coeff55_8 = 0.8;
            double coeff55_9 = 0.9;
            double coeff55_11 = 1.1;
            double coeff55_12 = 1.2;
            double coeff55_13 = 1.3;
            double coeff55_14 = 1.4;
            double coeff55_15 = 1.5;
            double coeff25 = 1.20;
            double coeff45 = 0.80;
            double coeff55 = 0.70;
            double coeff65 = 0.60;

            // Example: mCOP_pivot = 3 at amont 10 (column 4, factor 1.2) and aval 45 (row 2,
            // factor 0.8) gives 3 × 1.2 × 0.8 = 2.88.
            double[,] performancenom = new double[5, 8];
            performancenom[0, 0] = mCOP_pivot * coeff55_8 * coeff25;
            performancenom[0, 1] = mCOP_pivot * coeff55_9 * coeff25;
            performancenom[0, 2] = mCOP_pivot * 1.0 * coeff25;
            performancenom[0, 3] = mCOP_pivot * coeff55_11 * coeff25;
            performancenom[0, 4] = mCOP_pivot * coeff55_12 * coeff25;
            performancenom[0, 5] = mCOP_pivot * coeff55_13 * coeff25;
            performancenom[0, 6] = mCOP_pivot * coeff55_14 * coeff25;
            performancenom[0, 7] = mCOP_pivot * coeff55_15 * coeff25;
            performancenom[1, 0] = mCOP_pivot * coeff55_8;
            performancenom[1, 1] = mCOP_pivot * coeff55_9;
            performancenom[1, 2] = mCOP_pivot * 1.0;
            performancenom[1, 3] = mCOP_pivot * coeff55_11;
            performancenom[1, 4] = mCOP_pivot * coeff55_12;
            performancenom[1, 5] = mCOP_pivot * coeff55_13;
            performancenom[1, 6] = mCOP_pivot * coeff55_14;
            performancenom[1, 7] = mCOP_pivot * coeff55_15;
            performancenom[2, 0] = mCOP_pivot * coeff55_8 * coeff45;
            performancenom[2, 1] = mCOP_pivot * coeff55_9 * coeff45;
            performancenom[2, 2] = mCOP_pivot * 1.0 * coeff45;
            performancenom[2, 3] = mCOP_pivot * coeff55_11 * coeff45;
            performancenom[2, 4] = mCOP_pivot * coeff55_12 * coeff45;
            performancenom[2, 5] = mCOP_pivot * coeff55_13 * coeff45;
            performancenom[2, 6] = mCOP_pivot * coeff55_14 * coeff45;
            performancenom[2, 7] = mCOP_pivot * coeff55_15 * coeff45;
            performancenom[3, 0] = mCOP_pivot * coeff55_8 * coeff55;
            performancenom[3, 1] = mCOP_pivot * coeff55_9 * coeff55;
            performancenom[3, 2] = mCOP_pivot * 1.0 * coeff55;
            performancenom[3, 3] = mCOP_pivot * coeff55_11 * coeff55;
            performancenom[3, 4] = mCOP_pivot * coeff55_12 * coeff55;
            performancenom[3, 5] = mCOP_pivot * coeff55_13 * coeff55;
            performancenom[3, 6] = mCOP_pivot * coeff55_14 * coeff55;
            performancenom[3, 7] = mCOP_pivot * coeff55_15 * coeff55;
            performancenom[4, 0] = mCOP_pivot * coeff55_8 * coeff65;
            performancenom[4, 1] = mCOP_pivot * coeff55_9 * coeff65;
            performancenom[4, 2] = mCOP_pivot * 1.0 * coeff65;
            performancenom[4, 3] = mCOP_pivot * coeff55_11 * coeff65;
            performancenom[4, 4] = mCOP_pivot * coeff55_12 * coeff65;
            performancenom[4, 5] = mCOP_pivot * coeff55_13 * coeff65;
            performancenom[4, 6] = mCOP_pivot * coeff55_14 * coeff65;
            performancenom[4, 7] = mCOP_pivot * coeff55_15 * coeff65;
            this.TableauPerformance = performancenom;

            // Absorbed power follows the same layout with flatter factors: 0.9 to 1.25 across
            // amont, and 1.1, 1, 0.9, 0.8, 0.7 down the aval rows.
            double coeffPabs55_9 = 0.9;
            double coeffPabs55_95 = 0.95;
            double coeffPabs55_105 = 1.05;
            double coeffPabs55_11 = 1.1;
            double coeffPabs55_115 = 1.15;
            double coeffPabs55_12 = 1.2;
            double coeffPabs55_125 = 1.25;
            double coeffPabs25 = 1.10;
            double coeffPabs45 = 0.90;
            double coeffPabs55 = 0.80;
            double coeffPabs65 = 0.70;

            double[,] Pabsnom = new double[5, 8];
            Pabsnom[0, 0] = mPabs_pivot * coeffPabs55_9 * coeffPabs25;
            Pabsnom[0, 1] = mPabs_pivot * coeffPabs55_95 * coeffPabs25;
            Pabsnom[0, 2] = mPabs_pivot * 1.0 * coeffPabs25;
            Pabsnom[0, 3] = mPabs_pivot * coeffPabs55_105 * coeffPabs25;
            Pabsnom[0, 4] = mPabs_pivot * coeffPabs55_11 * coeffPabs25;
            Pabsnom[0, 5] = mPabs_pivot * coeffPabs55_115 * coeffPabs25;
            Pabsnom[0, 6] = mPabs_pivot * coeffPabs55_12 * coeffPabs25;
            Pabsnom[0, 7] = mPabs_pivot * coeffPabs55_125 * coeffPabs25;
            Pabsnom[1, 0] = mPabs_pivot * coeffPabs55_9;
            Pabsnom[1, 1] = mPabs_pivot * coeffPabs55_95;
            Pabsnom[1, 2] = mPabs_pivot * 1.0;
            Pabsnom[1, 3] = mPabs_pivot * coeffPabs55_105;
            Pabsnom[1, 4] = mPabs_pivot * coeffPabs55_11;
            Pabsnom[1, 5] = mPabs_pivot * coeffPabs55_115;
            Pabsnom[1, 6] = mPabs_pivot * coeffPabs55_12;
            Pabsnom[1, 7] = mPabs_pivot * coeffPabs55_125;
            Pabsnom[2, 0] = mPabs_pivot * coeffPabs55_9 * coeffPabs45;
            Pabsnom[2, 1] = mPabs_pivot * coeffPabs55_95 * coeffPabs45;
            Pabsnom[2, 2] = mPabs_pivot * 1.0 * coeffPabs45;
            Pabsnom[2, 3] = mPabs_pivot * coeffPabs55_105 * coeffPabs45;
            Pabsnom[2, 4] = mPabs_pivot * coeffPabs55_11 * coeffPabs45;
            Pabsnom[2, 5] = mPabs_pivot * coeffPabs55_115 * coeffPabs45;
            Pabsnom[2, 6] = mPabs_pivot * coeffPabs55_12 * coeffPabs45;
            Pabsnom[2, 7] = mPabs_pivot * coeffPabs55_125 * coeffPabs45;
            Pabsnom[3, 0] = mPabs_pivot * coeffPabs55_9 * coeffPabs55;
            Pabsnom[3, 1] = mPabs_pivot * coeffPabs55_95 * coeffPabs55;
            Pabsnom[3, 2] = mPabs_pivot * 1.0 * coeffPabs55;
            Pabsnom[3, 3] = mPabs_pivot * coeffPabs55_105 * coeffPabs55;
            Pabsnom[3, 4] = mPabs_pivot * coeffPabs55_11 * coeffPabs55;
            Pabsnom[3, 5] = mPabs_pivot * coeffPabs55_115 * coeffPabs55;
            Pabsnom[3, 6] = mPabs_pivot * coeffPabs55_12 * coeffPabs55;
            Pabsnom[3, 7] = mPabs_pivot * coeffPabs55_125 * coeffPabs55;
            Pabsnom[4, 0] = mPabs_pivot * coeffPabs55_9 * coeffPabs65;
            Pabsnom[4, 1] = mPabs_pivot * coeffPabs55_95 * coeffPabs65;
            Pabsnom[4, 2] = mPabs_pivot * 1.0 * coeffPabs65;
            Pabsnom[4, 3] = mPabs_pivot * coeffPabs55_105 * coeffPabs65;
            Pabsnom[4, 4] = mPabs_pivot * coeffPabs55_11 * coeffPabs65;
            Pabsnom[4, 5] = mPabs_pivot * coeffPabs55_115 * coeffPabs65;
            Pabsnom[4, 6] = mPabs_pivot * coeffPabs55_12 * coeffPabs65;
            Pabsnom[4, 7] = mPabs_pivot * coeffPabs55_125 * coeffPabs65;
            this.TableauPabs = Pabsnom;
        }

        /// <summary>
        /// initialisation_matrice_PAC must have run first; otherwise the axes and tables are null
        /// and the interpolation throws.
        /// </summary>
        public void calcul_conso_PAC(double T_amont, double T_aval)
        {
            this.P_fou_pc = 0;
            this.P_abs_pc = 0;
            double Ta_amont_inf = -10;
            double Ta_amont_sup = 25;

            int i_amont_inf = 1;
            int i_amont_sup = 1;
            int n_amont = 1;
            int m_amont = 1;

            double val_T_amont_inf = 0;
            double val_T_amont_sup = 0;

            double val_T_aval_inf = 0;
            double val_T_aval_sup = 0;

            double Ta_aval_inf = 25;
            double Ta_aval_sup = 65;

            // Below -10 both bounds become T_amont and -10, so p_to_amont is 0; above 25 the
            // bounds are 25 and T_amont, so it is 1.
            if (T_amont < Ta_amont_inf)
            {
                i_amont_inf = 1;
                i_amont_sup = 1;
                val_T_amont_inf = T_amont;
                val_T_amont_sup = Ta_amont_inf;
            }
            else if (T_amont > Ta_amont_sup)
            {
                i_amont_inf = 9;
                i_amont_sup = 9;
                val_T_amont_inf = Ta_amont_sup;
                val_T_amont_sup = T_amont;
            }
            else
            {
                // Finds the first axis value at or above T_amont; setting i to 9 ends the loop.
                // For T_amont = 3 it stops at i = 3 (value 5), giving bounds 0 and 5 and
                // p_to_amont = 0.6. At most index 7 is reached, because 25 is the last value.
                for (int i = 1; i <= 9; i++)
                {
                    if (T_amont <= Val_T_amont[i])
                    {
                        i_amont_inf = i;
                        i_amont_sup = i + 1;
                        val_T_amont_inf = Val_T_amont[i_amont_inf - 1];
                        val_T_amont_sup = Val_T_amont[i_amont_sup - 1];
                        i = 9;
                    }
                }
            }

            double p_to_amont = (T_amont - val_T_amont_inf) / (val_T_amont_sup - val_T_amont_inf);
            // Same bracketing on the aval axis; in the in-range branch the match comes by index 4
            // (value 65).
            if (T_aval < Ta_aval_inf)
            {
                n_amont = 1;
                m_amont = 1;
                val_T_aval_inf = T_aval;
                val_T_aval_sup = Ta_aval_inf;
            }
            else if (T_aval > Ta_aval_sup)
            {
                n_amont = 7;
                m_amont = 7;
                val_T_aval_inf = Ta_aval_sup;
                val_T_aval_sup = T_aval;
            }
            else
            {
                for (int i = 1; i <= 7; i++)
                {
                    if (T_aval <= Val_T_aval[i])
                    {
                        n_amont = i;
                        m_amont = i + 1;
                        val_T_aval_inf = Val_T_aval[n_amont - 1];
                        val_T_aval_sup = Val_T_aval[m_amont - 1];
                        i = 7;
                    }
                }
            }

            double p_to_aval = (T_aval - val_T_aval_inf) / (val_T_aval_sup - val_T_aval_inf);

            // Example with mCOP_pivot = 3 at amont 2.5 and aval 40: both fractions are 0.5, and
            // the corners 3, 3.3, 2.4 and 2.64 average to 2.835.
            COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, T_amont, T_aval);
            // The table value is scaled by 1000, so P_fou_pc = P_abs_pc × COP_pc carries the same
            // scale.
            P_abs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, T_amont, T_aval) * 1000.0; //in Watt
            P_fou_pc = P_abs_pc * COP_pc;
        }

        /// <summary>
        /// défini le P_fou_pc en conditions VL (on tolère ici un P_fou_pc = 0 kW en raison du fort coefficient COP %)
        /// </summary>
        /// <param name="Q_req"></param>
        public void PAC_charge_partielle(double Q_req, double P_fou_pc, double P_abs_pc, double aRat_puiDispo)
        {
            double theta_e_nom = 0.5;
            double teta_c_nom = 26;                      // 26 °C transfert d'air extérieur à intérieur +0% COP
            // Standby share, reused in both branches; multiplying by aRat_puiDispo scales it.
            double P_aux_nom = 0.02 * Pabs_nom / 1000;   // 2% de la Puissance absorbée en kW partie auxiliaire de veille

            // The method reads its parameters P_fou_pc and P_abs_pc, not the properties with the
            // same names.
            if (P_fou_pc != 0 && Q_req != 0)
            {
                // Full-load absorption without the standby share; COEF_D then equals 1 whenever
                // its denominator is nonzero, so P_part equals this value.
                double Pabs_nom_LRL = P_abs_pc - P_aux_nom * aRat_puiDispo;
                // Load is capped at full output, so COEF_A is at most 1; at 1, Pmarginal is 0 and
                // Pabs_LR comes back to exactly P_abs_pc.
                this.P_fou_LR = Min(Q_req, P_fou_pc);
                double COEF_A = this.P_fou_LR / P_fou_pc;
                double COEF_B = COEF_A / 1;
                double COEF_C = P_fou_pc / Pabs_nom_LRL;
                double COEF_D = 1 * Pabs_nom_LRL * 1 / (1 * P_abs_pc - 1 * P_aux_nom * aRat_puiDispo);
                double P_part = P_fou_pc * 1 / (COEF_C * COEF_D);
                // Base absorption scales linearly with the load ratio COEF_A.
                double Pabs_part = P_part * (1 - (1 - COEF_A) / 1);
                // Extra term that is zero at loads 0 and 1 and peaks at 0.5, where it is P_part /
                // 208. Example with the standby share at 0: P_fou_pc 9000, P_abs_pc 3000 and Q_req
                // 4500 give 1500 + 14.4 ≈ 1514.4.
                double Pmarginal = P_part * theta_e_nom * COEF_B * (1 - COEF_B) / teta_c_nom;
                this.Pabs_LR = Pabs_part + P_aux_nom * aRat_puiDispo + Pmarginal;
            }
            else
            {
                // P_fou_LR is not written on this branch, so it keeps the value from the previous
                // call.
                this.Pabs_LR = P_aux_nom * aRat_puiDispo;
            }
        }

        /// <summary>
        /// Uses the same steps as PAC_charge_partielle but takes the load ratio directly instead of
        /// deriving it from a demand.
        /// </summary>
        public void PAC_charge_partielle_TorviTia(double taux_charge, double P_fou_pc, double P_abs_pc, double aRat_puiDispo)
        {
            double theta_e_nom = 0.5;
            double teta_c_nom = 26;                      // 26 °C transfert d'air extérieur à intérieur +0% COP
            double P_aux_nom = 0.02 * Pabs_nom / 1000;   // 2% de la Puissance absorbée en kW partie auxiliaire de veille

            if (P_fou_pc != 0 && taux_charge != 0)
            {
                double Pabs_nom_LRL = P_abs_pc - P_aux_nom * aRat_puiDispo;
                // taux_charge is not clamped: a value of 1.2 makes COEF_B × (1 - COEF_B) = -0.24,
                // so Pmarginal becomes negative.
                double COEF_A = taux_charge;
                double COEF_B = COEF_A / 1;
                double P_total = P_fou_pc / Pabs_nom_LRL;
                double COEF_D = 1 * Pabs_nom_LRL * 1 / (1 * P_abs_pc - 1 * P_aux_nom * aRat_puiDispo);
                // P_total × COEF_D reduces to P_fou_pc / Pabs_nom_LRL, so P_ref equals
                // Pabs_nom_LRL.
                double P_ref_LR = P_fou_pc * 1 / (P_total * COEF_D);
                double P_ref = P_ref_LR;

                double Pmarginal = P_ref * theta_e_nom * COEF_B * (1 - COEF_B) / teta_c_nom;
                // The base term is not scaled by the load ratio: with the example numbers and
                // taux_charge 0.5, the result is 3000 + 14.4 ≈ 3014.4.
                this.Pabs_LR = P_ref + P_aux_nom * aRat_puiDispo + Pmarginal;
            }
            else
            {
                this.Pabs_LR = P_aux_nom * aRat_puiDispo;
            }
        }

        /// <summary>
        /// Bilinear weighting: each corner value is weighted by the product of the two fractions,
        /// so the four weights always sum to 1.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            double vlRes = 0;
            PointInterpolationTheta vlPIT_Amont = new PointInterpolationTheta(Val_T_amont, ipTheta_Amont);
            PointInterpolationTheta vlPIT_Aval = new PointInterpolationTheta(Val_T_aval, ipTheta_Aval);

            // The matrix is indexed [aval, amont], which matches the row and column layout built
            // in initialisation_matrice_PAC.
            vlRes =
                (1.0 - vlPIT_Amont.C) * (1.0 - vlPIT_Aval.C) * ipMatriceAvalAmont[vlPIT_Aval.I1, vlPIT_Amont.I1] +
                vlPIT_Amont.C * (1.0 - vlPIT_Aval.C) * ipMatriceAvalAmont[vlPIT_Aval.I1, vlPIT_Amont.I2] +
                vlPIT_Aval.C * (1.0 - vlPIT_Amont.C) * ipMatriceAvalAmont[vlPIT_Aval.I2, vlPIT_Amont.I1] +
                vlPIT_Amont.C * vlPIT_Aval.C * ipMatriceAvalAmont[vlPIT_Aval.I2, vlPIT_Amont.I2];

            return vlRes;
        }

        /// <summary>
        /// Locates a value on an ascending axis as two neighbouring indices and a fraction C
        /// between their axis values.
        /// </summary>
        internal class PointInterpolationTheta
        {
            public double ThetaH { get; private set; }

            public int I1 { get; private set; }
            public double Theta1 { get; private set; }

            public int I2 { get; private set; }
            public double Theta2 { get; private set; }

            /// <summary>
            /// Computed on every read; it is 0 at Theta1 and 1 at Theta2.
            /// </summary>
            public double C
            {
                get { return (ThetaH - Theta1) / (Theta2 - Theta1); }
            }

            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                this.ThetaH = ipThetaH;
                // Below the axis, Theta1 is set to the value itself, so C is 0 and both indices
                // point at the first entry: the edge value is held constant.
                if (ipThetaH < ipTableauValTheta[0])
                {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                }
                else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ipThetaH;
                }
                else
                {
                    // A value equal to the first entry matches j = 1, so I1 = 0 and C = 0. If no
                    // match is found (a NaN input), I1 and I2 stay 0 and Theta1 and Theta2 stay 0,
                    // so C is NaN.
                    for (int j = 1; j < ipTableauValTheta.Length; j++)
                    {
                        if (ipThetaH <= ipTableauValTheta[j])
                        {
                            I1 = j - 1;
                            I2 = j;
                            Theta1 = ipTableauValTheta[I1];
                            Theta2 = ipTableauValTheta[I2];
                            return;
                        }
                    }
                }
            }
        }
    }
}
