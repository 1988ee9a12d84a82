/*
 * Models a preheating coil on the supply air path. It takes the air leaving the upstream stage
 * (base.T_air_out) and raises it to a set point, but only when heating is authorised, outdoor air
 * is colder than T_ex_prechaud and the conditioned supply mass flow is above a tiny floor.
 * Run_System stores the outlet temperature, and Calcul_Conso_System derives Q_Chaud from it, so
 * Run_System must run first in each step. Downstream stages read the heated temperature through
 * T_air_out, and humidity passes through unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    class COMETH_Batterie_Prechaud : COMETH_System_Ventilation_Mecanique
    {

        #region Composition ventil

        #endregion

        #region Variables internes

        // Ventil en soufflage
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        // Batterie de pré-chauffage
        private double m_Q_Chaud;
        protected double m_T_cons_prechaud;
        protected double m_T_ex_prechaud;
        protected double m_T_souf_prechaud;

        // Calcul autorisation
        private double m_Qm_souf_cond;
        /// <summary>
        /// Only the value 1 enables the coil. Any other value leaves the air untouched and makes
        /// Q_Chaud 0.
        /// </summary>
        private int m_Aut_Ch;
        #endregion

        #region Ventil_Specifique_Soufflage_Collection
        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            set { m_Ventil_Specifique_Soufflage_Collection = value; }
            get { return m_Ventil_Specifique_Soufflage_Collection; }
        }
        #endregion

        #region Q_Chaud
        public double Q_Chaud
        {
            get
            {
                return m_Q_Chaud;
            }
        }
        #endregion

        #region T_cons_prechaud
        public double T_cons_prechaud
        {
            get
            {
                return m_T_cons_prechaud;
            }
            set
            {
                m_T_cons_prechaud = value;
            }
        }
        #endregion

        #region T_ex_prechaud
        public double T_ex_prechaud
        {
            get
            {
                return m_T_ex_prechaud;
            }
            set
            {
                m_T_ex_prechaud = value;
            }
        }
        #endregion

        #region T_souf_prechaud
        public double T_souf_prechaud
        {
            get
            {
                return m_T_souf_prechaud;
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

        #region Aut_Ch
        public int Aut_Ch
        {
            get
            {
                return m_Aut_Ch;
            }
            set
            {
                m_Aut_Ch = value;
            }
        }
        #endregion

        public COMETH_Batterie_Prechaud() : base(null)
        {
        }

        public override void Run_System()
        {
            base.Run_System();

            Calcul_T_Souf_Prechaud();

        }

        /// <summary>
        /// Heat added is 1006 × mass flow × temperature rise across the coil. For example, Qm 0.1
        /// with 5 °C in and 18 °C out gives 1006 × 0.1 × 13 ≈ 1308. It is never negative, because
        /// Run_System keeps the outlet at or above the inlet.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> aRet = base.Calcul_Conso_System();

            // Calcul des apports / besoins
            if (m_Aut_Ch == 1)
                m_Q_Chaud = 1006*m_Qm_souf_cond * (m_T_souf_prechaud - base.T_air_out());
            else
                m_Q_Chaud = 0;

            return aRet;
        }

        /// <summary>
        /// The outlet is the larger of set point and inlet, so the coil never cools: set point 18
        /// with inlet 5 gives 18, while inlet 20 stays 20. The 0.00001 floor treats near-zero flow
        /// as no flow.
        /// </summary>
        private void Calcul_T_Souf_Prechaud()
        {
            if (m_Aut_Ch == 1 && Climat.Theta_ext.Valeur < m_T_ex_prechaud && m_Qm_souf_cond > 0.00001)
                m_T_souf_prechaud = Math.Max(m_T_cons_prechaud, base.T_air_out());
            else
                m_T_souf_prechaud = base.T_air_out();
        }

        #region Compile resultat
        public override double T_air_out()
        {
            return m_T_souf_prechaud;
        }
        /// <summary>
        /// Heating adds no moisture, so the upstream humidity is passed on as is.
        /// </summary>
        public override double W_air_out()
        {
            return base.W_air_out();
        }
        /// <summary>
        /// Returns the temperature entering this coil, before preheating.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
        #endregion
    }
}
