using System;
using System.Collections.Generic;
using COMETH.Extensions.Outils;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    /// <summary>
    /// Steam humidifier: raises supply humidity toward W_cons, up to saturation at the inlet
    /// temperature, without changing temperature. The heat for the steam is counted in Q_Chaud.
    /// </summary>
    class COMETH_Humidificateur_Vapeur : COMETH_System_Ventilation_Mecanique, I_COMETH_Humidificateur
    {
        #region Attributs

        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;
        protected double m_W_cons;            // Teneur en eau constante de l’air soufflé [kg(H2O)/kg(Air sec)]
        private int m_Aut_Ch;                 // Autorisation en cochant la case A - Aut_Ch, si l'installation a une batterie de chauffe avant ou aprčs humidificateur [0/1][-]
        private double m_Qm_souf_cond;        // Débit massique total de l’air soufflé, sur la base du débit maximal, rajusté le cas échéant [kg/s]
        protected double m_W_souf_hum;       // Teneur en eau de l’air soufflé <=> à la sortie de l’humidificateur [kg(eau)/kg(air sec)]
        private double m_Q_Chaud;             // Besoin de chaud liée ŕ l'humidificateur vapeur

        #endregion
        #region Accesseurs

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

        public double Q_Chaud
        {
            get
            {
                return m_Q_Chaud;
            }
        }

        public double W_cons
        {
            get
            {
                return m_W_cons;
            }
            set
            {
                m_W_cons = value;
            }
        }
        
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
        public double W_souf_hum
        {
            get
            {
                return m_W_souf_hum;
            }
        }
        #endregion
        #region Constructeurs

        public COMETH_Humidificateur_Vapeur()
            : base(null)
        {

        }
        #endregion
        #region Méthodes

        override public void Run_System()
        {
            base.Run_System();
            Calcul_W_Souf();
        }

        override public Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> laux = base.Calcul_Conso_System();
            // Heat is counted only when a heating coil is allowed and a setpoint is given.
            // Example: 0.5 kg/s and 0.002 kg/kg give 0.5*2.5e6*0.002 = 2500 W.
            if ((m_Aut_Ch == 1) && (m_W_cons != 0))
                m_Q_Chaud = m_Qm_souf_cond * 2.5e6
                            * Math.Max(0, m_W_souf_hum - base.W_air_out());
            else
                m_Q_Chaud = 0;

            return (laux);
        }

        private void Calcul_W_Souf()
        {
            //Teneur en eau de l’air soufflé <=> ŕ la sortie de l’humidificateur [kg(eau)/kg(air sec)]
            double lw_Sat = Math.Pow(10, -3) * Math.Exp(18.8161 - 4110.34 / (base.T_air_out() + 235));
            // Clamps to the range from the incoming humidity to saturation, so there is never any
            // dehumidification. Saturation wins if W_cons exceeds it.
            m_W_souf_hum = Math.Min(lw_Sat, Math.Max(base.W_air_out(), m_W_cons));
        }

        override public double T_air_out()
        {
            return (base.T_air_out());
        }

        override public double W_air_out()
        {
            return (m_W_souf_hum);
        }

        override public double T_air_in_Prev_Comp()
        {
            return (base.T_air_out());
        }
        #endregion
    }
}
