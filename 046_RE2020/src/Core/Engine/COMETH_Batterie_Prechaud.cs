/*
 * Models a preheating coil at the end of a ventilation chain. Run_System runs the base system
 * first and then sets the coil outlet temperature. T_air_out reports that outlet, while
 * T_air_in_Prev_Comp still gives the base outlet entering the coil. Calcul_Conso_System turns the
 * rise across the coil into Q_Chaud, so within a step it must follow Run_System.
 */
using RE2020.Core.Engine;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_Batterie_Prechaud : COMETH_System_Ventilation_Mecanique
    {
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        private double m_Q_Chaud;
        protected double m_T_cons_prechaud;
        protected double m_T_ex_prechaud;
        protected double m_T_souf_prechaud;
        private double m_Qm_souf_cond;
        private int m_Aut_Ch;

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get => m_Ventil_Specifique_Soufflage_Collection;
            set => m_Ventil_Specifique_Soufflage_Collection = value;
        }

        public double Q_Chaud => m_Q_Chaud;
        public double T_cons_prechaud { get => m_T_cons_prechaud; set => m_T_cons_prechaud = value; }
        public double T_ex_prechaud { get => m_T_ex_prechaud; set => m_T_ex_prechaud = value; }
        public double T_souf_prechaud => m_T_souf_prechaud;
        public double Qm_souf_cond { get => m_Qm_souf_cond; set => m_Qm_souf_cond = value; }
        public int Aut_Ch { get => m_Aut_Ch; set => m_Aut_Ch = value; }
        public COMETH_Batterie_Prechaud()
            : base(null)
        {
        }

        public override void Run_System()
        {
            base.Run_System();
            Calcul_T_Souf_Prechaud();
        }
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> aConso = base.Calcul_Conso_System();
            if (m_Aut_Ch == 1)
            {
                // The rise from the base outlet to the coil outlet is multiplied by 1006 and by
                // Qm_souf_cond. For example, 0.1 heated from 5 to 15 gives 1006 × 0.1 × 10 = 1006.
                m_Q_Chaud = 1006 * m_Qm_souf_cond * (m_T_souf_prechaud - base.T_air_out());
                return (aConso);
            }
            else
            {
                // When Aut_Ch is not 1, no coil power is counted, but the base consumption is
                // still returned unchanged.
                m_Q_Chaud = 0;
                return (aConso);
            }

        }

        private void Calcul_T_Souf_Prechaud()
        {
            // The coil heats only when all three hold: Aut_Ch is 1, the outdoor temperature is
            // below T_ex_prechaud, and the flow exceeds 1e-5. Otherwise the air leaves at the
            // upstream temperature.
            if (m_Aut_Ch == 1 && Climat.Theta_ext.Valeur < m_T_ex_prechaud && m_Qm_souf_cond > 1e-05)
            {
                // Max keeps the coil from cooling the air. With a set point of 12 and upstream air
                // at 5, the outlet is 12. With upstream air at 14, the outlet stays 14 and Q_Chaud
                // comes out 0.
                m_T_souf_prechaud = Math.Max(m_T_cons_prechaud, base.T_air_out());
                return;
            }
            m_T_souf_prechaud = base.T_air_out();
        }
        public override double T_air_out()
        {
            return m_T_souf_prechaud;
        }

        public override double W_air_out()
        {
            return base.W_air_out();
        }

        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
    }
}
