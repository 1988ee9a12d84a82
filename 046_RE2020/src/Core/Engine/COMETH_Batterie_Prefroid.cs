/*
 * Models a cooling coil that sits after the upstream ventilation component. Run_System first lets
 * the base run, then derives the coil's supply temperature and humidity from the base outlet
 * values, and the T_air_out and W_air_out overrides pass those results to whatever reads this
 * component next. Calcul_Conso_System turns the stored temperature drop and humidity change into
 * Q_Froid, so it relies on Run_System having been called for the same step. When Aut_Fr is not 1,
 * when outdoor is not above T_ex_prefroid, or when the flow is at most 1e-5, the air passes
 * through unchanged.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal class COMETH_Batterie_Prefroid : COMETH_System_Ventilation_Mecanique
    {
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        private double m_Q_Froid;

        /// <summary>
        /// W_air_out returns this value until the first Run_System overwrites it.
        /// </summary>
        protected double m_W_souf_prefroid = 0.002;

        protected double m_T_cons_prefroid;

        protected double m_Theta_dim_fr;

        protected double m_T_ex_prefroid;

        protected double m_T_batt;

        protected double m_T_souf_prefroid;

        protected double m_Dw;

        protected double m_W_sat;

        private double m_Qm_souf_cond;

        private int m_Aut_Fr;

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get
            {
                return m_Ventil_Specifique_Soufflage_Collection;
            }
            set
            {
                m_Ventil_Specifique_Soufflage_Collection = value;
            }
        }

        public double Q_Froid => m_Q_Froid;

        public double T_cons_prefroid
        {
            get
            {
                return m_T_cons_prefroid;
            }
            set
            {
                m_T_cons_prefroid = value;
            }
        }

        public double Theta_dim_fr
        {
            get
            {
                return m_Theta_dim_fr;
            }
            set
            {
                m_Theta_dim_fr = value;
            }
        }

        public double T_ex_prefroid
        {
            get
            {
                return m_T_ex_prefroid;
            }
            set
            {
                m_T_ex_prefroid = value;
            }
        }

        public double T_batt => m_T_batt;

        public double T_souf_prefroid => m_T_souf_prefroid;

        public double Dw => m_Dw;

        public double W_souf_prefroid => m_W_souf_prefroid;

        public double W_sat => m_W_sat;

        public double Qm_souf_cond
        {
            get
            {
                return m_Qm_souf_cond;
            }
            set
            {
                m_Qm_souf_cond = value;
            }
        }

        public int Aut_Fr
        {
            get
            {
                return m_Aut_Fr;
            }
            set
            {
                m_Aut_Fr = value;
            }
        }

        public COMETH_Batterie_Prefroid()
            : base(null)
        {
        }

        public override void Run_System()
        {
            base.Run_System();
            Calcul_T_W_Souf_Prefroid();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            // The base dictionary comes back unchanged; this override only adds the side effect of
            // setting m_Q_Froid.
            Dictionary<RT_Poste_Conso_Ventil, double> dictionary = base.Calcul_Conso_System();
            if (Aut_Fr == 1)
            {
                // base.T_air_out() is the coil inlet, because this class's own T_air_out returns
                // the outlet. Both terms are zero or negative, so Q_Froid is never positive. It is
                // 0 when Run_System took the pass-through branch, since T_souf_prefroid then
                // equals the inlet and Dw is 0.
                m_Q_Froid = Qm_souf_cond * (1006.0 * (T_souf_prefroid - base.T_air_out()) + 2500000.0 * Dw);
                return dictionary;
            }

            m_Q_Froid = 0.0;
            return dictionary;
        }

        private void Calcul_T_W_Souf_Prefroid()
        {
            if (Aut_Fr == 1 && Climat.Theta_ext.Valeur > T_ex_prefroid && Qm_souf_cond > 1.0E-05)
            {
                // This equals min(inlet, T_cons_prefroid), so the coil only lowers the
                // temperature. An inlet of 30 with a setpoint of 18 gives 18; an inlet of 15 gives
                // 15.
                m_T_souf_prefroid = base.T_air_out() - Math.Max(0.0, base.T_air_out() - T_cons_prefroid);
                // The coil temperature is taken 2 degrees above Theta_dim_fr, and it drives both
                // aRatio and W_sat.
                m_T_batt = Theta_dim_fr + 2.0;
                double aRatio = 0.0;
                // Guards the division when the inlet equals the coil temperature; aRatio then stays 0
                // and the whole excess over saturation is removed. Example: inlet 30, setpoint 18,
                // coil 12 gives aRatio = 1/3, so two thirds of the excess is removed.
                if (base.T_air_out() - T_batt != 0.0)
                {
                    aRatio = Math.Min(1.0, (T_cons_prefroid - T_batt) / (base.T_air_out() - T_batt));
                }

                m_W_sat = Math.Pow(10.0, -3.0) * Math.Exp(18.8161 - 4110.34 / (T_batt + 235.0));
                // Min(...,0) keeps Dw at zero or below, so humidity is only ever removed. With
                // W_sat 0.009, inlet 0.012 and aRatio 1/3, Dw = -0.003 × 2/3 = -0.002. A setpoint
                // at or above an inlet warmer than the coil gives aRatio 1 and Dw 0.
                m_Dw = Math.Min(W_sat - base.W_air_out(), 0.0) * (1.0 - aRatio);
                m_W_souf_prefroid = base.W_air_out() + Dw;
                return;
            }

            m_Dw = 0.0;
            m_T_souf_prefroid = base.T_air_out();
            m_W_souf_prefroid = base.W_air_out();
        }

        /// <summary>
        /// Downstream components read the cooled air through these overrides, while this class
        /// reads its own inlet through base.T_air_out() and base.W_air_out().
        /// </summary>
        public override double T_air_out()
        {
            return T_souf_prefroid;
        }

        public override double W_air_out()
        {
            return W_souf_prefroid;
        }

        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
    }
}
