/*
 * Models a precooling coil on the supply air path that lowers the temperature of the air leaving
 * the upstream stage and, when the coil is cold enough, its humidity too. Run_System computes the
 * outlet temperature, the moisture change m_Dw and the outlet humidity. Calcul_Conso_System then
 * turns those stored values into Q_Froid, so it must follow Run_System within the same step.
 * Cooling happens only when Aut_Fr is 1, outdoor air is warmer than T_ex_prefroid and the supply
 * mass flow is above a tiny floor; otherwise the air passes through unchanged and m_Dw is reset to
 * 0.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    class COMETH_Batterie_Prefroid : COMETH_System_Ventilation_Mecanique
    {

        #region Composition ventil

        #endregion

        #region Variables internes

        // Ventil en soufflage
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        // Batterie de pré-refroidissement
        private double m_Q_Froid;
        protected double m_T_cons_prefroid;
        protected double m_Theta_dim_fr;
        protected double m_T_ex_prefroid;

            // Bouts de calcul
        protected double m_T_batt;
        protected double m_T_souf_prefroid;
        protected double m_Dw;
        protected double m_W_sat;
        /// <summary>
        /// This value is returned by W_air_out until the first Run_System call overwrites it.
        /// </summary>
        protected double m_W_souf_prefroid = 0.002;

        // Calcul autorisation
        private double m_Qm_souf_cond;
        /// <summary>
        /// Only 1 enables the coil. Any other value leaves the air unchanged and Q_Froid at 0.
        /// </summary>
        private int m_Aut_Fr;
        #endregion

        #region Ventil_Specifique_Soufflage_Collection
        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            set { m_Ventil_Specifique_Soufflage_Collection = value; }
            get { return m_Ventil_Specifique_Soufflage_Collection; }
        }
        #endregion

        #region Q_Froid
        public double Q_Froid
        {
            get
            {
                return m_Q_Froid;
            }
        }
        #endregion

        #region T_cons_prefroid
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
        #endregion

        #region Theta_dim_fr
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
        #endregion

        #region T_ex_prefroid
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
        #endregion

        #region T_batt
        public double T_batt
        {
            get
            {
                return m_T_batt;
            }
        }
        #endregion

        #region T_souf_prefroid
        public double T_souf_prefroid
        {
            get
            {
                return m_T_souf_prefroid;
            }
        }
        #endregion

        #region Dw
        public double Dw
        {
            get
            {
                return m_Dw;
            }
        }
        #endregion

        #region W_souf_prefroid
        public double W_souf_prefroid
        {
            get
            {
                return m_W_souf_prefroid;
            }
        }
        #endregion

        #region W_sat
        public double W_sat
        {
            get
            {
                return m_W_sat;
            }
        }
        #endregion

        #region Qm_souf_cond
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
        #endregion

        #region Aut_Fr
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
        #endregion

        public COMETH_Batterie_Prefroid() : base(null)
        {
        }

        public override void Run_System()
        {
            base.Run_System();

            Calcul_T_W_Souf_Prefroid();
        }

        /// <summary>
        /// Q_Froid is mass flow times the sum of a temperature term, 1006 × (outlet − inlet), and a
        /// moisture term, 2500000 × m_Dw. Both terms are zero or negative, because the outlet is
        /// never warmer than the inlet and m_Dw is never positive, so cooling appears as a negative
        /// value.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> aRet = base.Calcul_Conso_System();

            // Calcul des apports / besoins
            if (m_Aut_Fr == 1)
                m_Q_Froid = m_Qm_souf_cond * (1006 * (m_T_souf_prefroid - base.T_air_out()) + 2500000 * m_Dw);
            else
                m_Q_Froid = 0;

            return aRet;
        }

        private void Calcul_T_W_Souf_Prefroid()
        {

            if (Aut_Fr == 1 && Climat.Theta_ext.Valeur > m_T_ex_prefroid && m_Qm_souf_cond>0.00001)
            {
                // This equals the smaller of inlet and set point: inlet 30 with set point 20 gives
                // 20, while inlet 18 stays 18.
                m_T_souf_prefroid = base.T_air_out() - Math.Max(0, (base.T_air_out() - m_T_cons_prefroid));
                // The coil temperature is taken as the dimensioning temperature plus 2, so
                // Theta_dim_fr 10 gives 12.
                m_T_batt = m_Theta_dim_fr + 2;
                // This is the share of the inlet-to-coil temperature gap that the set point leaves
                // unused. With inlet 30, set point 20 and coil 12: (20 − 12) / (30 − 12) ≈ 0.44,
                // so a factor of 1 − 0.44 ≈ 0.56 applies below. The cap at 1 keeps that factor
                // from going negative.
                double aRatio = Math.Min(1, (m_T_cons_prefroid - m_T_batt) / (base.T_air_out() - m_T_batt));
                // Saturation humidity at the coil temperature, which rises as T_batt rises.
                m_W_sat = Math.Pow(10,-3) * Math.Exp(18.8161 - 4110.34 / (m_T_batt + 235));
                // The Min with 0 means moisture is only ever removed, and only when the coil's
                // saturation humidity is below the inlet humidity. Otherwise m_Dw is 0 and the
                // outlet humidity equals the inlet.
                m_Dw = Math.Min(m_W_sat - base.W_air_out(), 0) * (1 - aRatio);
                m_W_souf_prefroid = base.W_air_out() + m_Dw;
            }
            else
            {
                // Resetting these values means Calcul_Conso_System sees no temperature or moisture
                // change for this step.
                m_Dw = 0;
                m_T_souf_prefroid = base.T_air_out();
                m_W_souf_prefroid = base.W_air_out();
            }
        }

        #region Compile resultat
        public override double T_air_out()
        {
            return m_T_souf_prefroid;
        }
        public override double W_air_out()
        {
            return m_W_souf_prefroid;
        }
        /// <summary>
        /// Returns the temperature entering the coil, before precooling.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
        #endregion
    }
}
