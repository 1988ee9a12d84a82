/*
 * Adds water to the air leaving the component held in m_Systeme and cools it by the matching
 * latent heat. Each Run_System call first runs the base step. It then sets a usage fraction from
 * the two stored interior temperatures and derives the outlet humidity and temperature from the
 * upstream outlet state. Last, it shifts that stored history forward by one run. T_air_out and
 * W_air_out return what the last run stored.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Extensions.Outils;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    class COMETH_Humidificateur_Ete : COMETH_System_Ventilation_Mecanique
    {
        #region Attributs

        protected E_Type_Humidification_Ete m_Type_Humidification_Ete;
        protected double m_Theta_i_base;
        protected double m_Delta_Theta_i_1;
        protected double m_Delta_Theta_i_2;
        protected double m_Rendement_Humidificateur_Ete;
        /// <summary>
        /// Interior temperatures from one and two runs back; Calcul_Utilisation compares them to
        /// tell a rising trend from a falling one.
        /// </summary>
        protected double m_Temperature_h_1;
        protected double m_Temperature_h_2;
        /// <summary>
        /// Usage fraction of this run and of the previous run, 0 for off and 1 for full use.
        /// </summary>
        protected double m_Utilisation_h;
        protected double m_Utilisation_h_1;
        protected double m_Temperature_Out;
        protected double m_w_Out;
        /// <summary>
        /// Copied into m_Temperature_h_1 at the end of a run, so a value set before Run_System only
        /// affects usage on the following run.
        /// </summary>
        protected double m_T_air_int_moy;


        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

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

        public E_Type_Humidification_Ete Type_Humidification_Ete
        {
            get
            {
                return m_Type_Humidification_Ete;
            }
            set
            {
                m_Type_Humidification_Ete = value;
            }
        }

        public double Theta_i_base
        {
            get
            {
                return m_Theta_i_base;
            }
            set
            {
                m_Theta_i_base = value;
            }
        }

        public double Delta_Theta_i_1
        {
            get
            {
                return m_Delta_Theta_i_1;
            }
            set
            {
                m_Delta_Theta_i_1 = value;
            }
        }

        public double Delta_Theta_i_2
        {
            get
            {
                return m_Delta_Theta_i_2;
            }
            set
            {
                m_Delta_Theta_i_2 = value;
            }
        }

        public double Rendement_Humidificateur_Ete
        {
            get
            {
                return m_Rendement_Humidificateur_Ete;
            }
            set
            {
                m_Rendement_Humidificateur_Ete = value;
            }
        }

        public double T_air_int_moy
        {
            get
            {
                return m_T_air_int_moy;
            }
            set
            {
                m_T_air_int_moy = value;
            }
        }

        public double Temperature_h_1
        {
            get
            {
                return m_Temperature_h_1;
            }
            set
            {
                m_Temperature_h_1 = value;
            }
        }

        public double Temperature_h_2
        {
            get
            {
                return m_Temperature_h_2;
            }
            set
            {
                m_Temperature_h_2 = value;
            }
        }

        public double Utilisation_h
        {
            get
            {
                return m_Utilisation_h;
            }
            set
            {
                m_Utilisation_h = value;
            }
        }

        public double Utilisation_h_1
        {
            get
            {
                return m_Utilisation_h_1;
            }
            set
            {
                m_Utilisation_h_1 = value;
            }
        }

        public double Temperature_Out
        {
            get
            {
                return m_Temperature_Out;
            }
            set
            {
                m_Temperature_Out = value;
            }
        }

        public double w_Out
        {
            get
            {
                return m_w_Out;
            }
            set
            {
                m_w_Out = value;
            }
        }

        /// <summary>
        /// Temperature_In and w_In read the outlet of m_Systeme and give 0 when none is set.
        /// </summary>
        public double Temperature_In
        {
            get
            {
                if (m_Systeme == null)
                    return 0;
                else
                    return (m_Systeme.T_air_out());
            }
        }

        public double w_In
        {
            get
            {
                if (m_Systeme == null)
                    return 0;
                else
                    return (m_Systeme.W_air_out());
            }            
        }
        #endregion
        #region Constructeurs

        public COMETH_Humidificateur_Ete()
            : base(null)
        {
            
        }

        #endregion
        #region Méthodes

        override public void Run_System()
        {
            // Order matters: usage reads the history left by the previous run, the outlet state
            // uses the usage just computed, and only then is the history shifted.
            base.Run_System();
            Calcul_Utilisation();
            Calcul_Humidite_Temperature();
            Stockage_Variables_Precedentes();            
        }

        /// <summary>
        /// Applies hysteresis to the temperature from one run back, with B = Theta_i_base, and
        /// gives 0 when Climat.Is_Conf_Adapt is false. On a rising trend, usage holds until B +
        /// Delta_Theta_i_1 and then ramps, only upward. On a falling trend, it holds down to B +
        /// Delta_Theta_i_2 and then ramps from B, only downward. Example with B=24, Δ1=1, Δ2=2:
        /// rising at 26 gives max((26−25)/2, previous), and falling at 25 gives min((25−24)/2,
        /// previous).
        /// </summary>
        private void Calcul_Utilisation()
        {
            if (Climat.Is_Conf_Adapt)
            {
                if (m_Temperature_h_1 <= m_Theta_i_base)
                    m_Utilisation_h = 0;
                else if (m_Temperature_h_1 >= (m_Theta_i_base + m_Delta_Theta_i_1 + m_Delta_Theta_i_2))
                    m_Utilisation_h = 1;
                else if (m_Temperature_h_1 >= m_Temperature_h_2)
                    if (m_Temperature_h_1 <= (m_Theta_i_base + m_Delta_Theta_i_1))
                        m_Utilisation_h = m_Utilisation_h_1;
                    else
                    {
                        // With Delta_Theta_i_2 = 0, neither division is reached: rising values
                        // above B + Delta_Theta_i_1 already take the full-use branch, and falling
                        // values above B take the hold branch.
                        double ltemp = (m_Temperature_h_1 - (m_Theta_i_base + m_Delta_Theta_i_1)) / m_Delta_Theta_i_2;
                        m_Utilisation_h = Math.Max(ltemp, m_Utilisation_h_1);
                    }
                else
                {
                    if (m_Temperature_h_1 >= (m_Theta_i_base + m_Delta_Theta_i_2))
                        m_Utilisation_h = m_Utilisation_h_1;
                    else
                    {
                        double ltemp = (m_Temperature_h_1 - (m_Theta_i_base)) / m_Delta_Theta_i_2;
                        m_Utilisation_h = Math.Min(ltemp, m_Utilisation_h_1);
                    }
                }
            }
            else
                m_Utilisation_h = 0;
        }

        /// <summary>
        /// The added water comes from lw_tmp, which is the inlet humidity plus the DeltaWadiab gain
        /// scaled by efficiency and usage. lw_Out, the saturation humidity scaled by efficiency, is
        /// only used to reset lw_tmp to the inlet humidity when both lie below it, which gives zero
        /// added water.
        /// </summary>
        private void Calcul_Humidite_Temperature()
        {
            //w saturée à la température de l'air entrant
            double lw_Sat = 0.001 * Math.Exp(18.8161 - (4110.34 / (m_Systeme.T_air_out()+235)));

            //w pour obtenir un DeltaH max pour un rendement max
            double lw_tmp = m_Systeme.W_air_out() 
                            + (m_Rendement_Humidificateur_Ete * m_Utilisation_h) 
                               * CommonFunctions.DeltaWadiab(m_Systeme.T_air_out(), m_Systeme.W_air_out());

            //w_Out à saturation pour l'humidification, tout sec pour la déhumidification
            double lw_Out = lw_Sat * m_Rendement_Humidificateur_Ete;
            //Cas humidification
            if (lw_Out < lw_tmp) lw_Out = lw_tmp;
            //Cas déhumidification
            if (lw_Out < m_Systeme.W_air_out()) lw_tmp = m_Systeme.W_air_out();

            //bilan d'eau dans le réservoir
            double ldelta_w = lw_tmp - m_Systeme.W_air_out();

            //variation d'enthalpie liée ŕ l'humidification
            double lHumidification = (-2500 * ldelta_w);

            //Température de l'air humidifié
            m_Temperature_Out = lHumidification + m_Systeme.T_air_out();

            // Uses the same ldelta_w as the temperature drop: adding 0.002 kg/kg to air at 30 °C
            // gives 25 °C.
            m_w_Out = m_Systeme.W_air_out() + ldelta_w;
        }

        /// <summary>
        /// Must run after Calcul_Utilisation: the old h_1 becomes h_2, and T_air_int_moy becomes
        /// the new h_1.
        /// </summary>
        private void Stockage_Variables_Precedentes()
        {
            m_Temperature_h_2 = m_Temperature_h_1;
            m_Temperature_h_1 = m_T_air_int_moy;
            m_Utilisation_h_1 = m_Utilisation_h;
        }

        override public double T_air_out()
        {
            return (m_Temperature_Out);
        }

        override public double W_air_out()
        {
            return (m_w_Out);
        }

        /// <summary>
        /// Returns the upstream outlet temperature, which is the air before humidification.
        /// </summary>
        override public double T_air_in_Prev_Comp()
        {
            return (m_Systeme.T_air_out());
        }
        #endregion
    }
}
