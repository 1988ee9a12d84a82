/*
 * Computes, each simulated step, a window opening ratio from the indoor operative temperature, the
 * outdoor temperature, occupancy and the season's management mode. It keeps two rows of
 * thresholds: row 0 for manual management and row 1 for automatic management, each with one column
 * per season index. The constructor derives the opening and closing setpoints once, picks one
 * final-ratio delegate per season, and subscribes to the hourly tick that remembers the previous
 * day period. Each step the latest operative temperature goes in through Recoit_Nouvelle_Info.
 * Calcul_Rouv then builds a manual intermediate ratio and passes it to the season's delegate.
 */
using RE2020.Core.Typologie;
using RE2020.Core.Cadenceur;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    internal class COMETH_Gestion_Ouverture_Baies : COMETH_Objet, I_COMETH_Gestion_Ouverture_Baies
    {

        /// <summary>
        /// Operative temperature from the call before last of Recoit_Nouvelle_Info, with the latest
        /// one below it; both start at 18 until real readings arrive.
        /// </summary>
        double m_Theta_op_h_2 = 18;
        double m_Theta_op_h_1 = 18;
        /// <summary>
        /// Season used as the column index into every [mode, season] array; the setter never stores
        /// Chauffage_Avec_Refroidissement here.
        /// </summary>
        E_Saison m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
        /// <summary>
        /// One management mode per season index; the constructor reads entries 0 to 2 to fill
        /// D_Calcul_Rouv_Saison.
        /// </summary>
        RT_Type_Gestion_Ouverture_Baie[] m_Mode_Gestion;
        double m_Pocc;
        double m_Pderog_Ouv;
        double[,] m_Delta_Theta_op_1;
        double[,] m_Delta_Theta_op_2;
        double[,] m_Theta_op_base;
        double[,] m_Theta_ei_Seuil_Bas;
        double[,] m_Theta_ei_Seuil_Haut;
        double[,] m_Delta_Theta;
        double m_Theta_iifr;
        float[] m_Pfr_s;
        /// <summary>
        /// Day period recorded by the last Calcul_Rouv_Final before the latest hour tick; manual
        /// management receives this previous-hour value rather than the current one.
        /// </summary>
        RT_Periode_Journee m_Periode_Journee_h_m_1 = RT_Periode_Journee.Nuit;
        RT_Periode_Journee m_Periode_Journee = RT_Periode_Journee.Nuit;
        bool m_Auth_Fr;
        /// <summary>
        /// Step read from the clock at the start of each Calcul_Rouv and used to index the per-step
        /// series.
        /// </summary>
        int m_T_simul;

        D_Calcul_Rouv_Manuel_Type D_Calcul_Rouv_Manuel;
        /// <summary>
        /// Both start on the _inf_3 variants, which return 0 while T_simul is below 3 and then
        /// rebind these fields to the _sup_3 variants.
        /// </summary>
        D_Calcul_Rouv_Theta_op D_Calcul_Rouv_Theta_op_Automatique;
        D_Calcul_Rouv_Theta_op D_Calcul_Rouv_Theta_op_Manuelle;
        D_Calcul_Rouv_Final_MG[] D_Calcul_Rouv_Saison;

        /// <summary>
        /// Setpoints [mode, season]: the ratio ramps up between ouv_1 and ouv_2 while temperature
        /// rises, and down between fer_2 and fer_1 while it falls.
        /// </summary>
        double[,] m_Theta_ouv_1;
        double[,] m_Theta_ouv_2;
        double[,] m_Theta_fer_2;
        double[,] m_Theta_fer_1;

        /// <summary>
        /// Last temperature-driven ratio per mode, kept between steps so each ramp can only move
        /// one way or hold.
        /// </summary>
        double[] m_Rouv_Theta_op;

        /// <summary>
        /// Season exactly as set, including Chauffage_Avec_Refroidissement, read by automatic
        /// management for the cooling shutdown.
        /// </summary>
        E_Saison m_Saison_Réelle;

        COMETH_Calcul_Confort_Dete m_Indicateurs_Confort_dete;
        double[] m_P_auto_nonderog;
        double[] m_Rouv_Theta_ei;
        /// <summary>
        /// Per-step copy of both outdoor-temperature factors, exposed through O_Aut_Ouv.
        /// </summary>
        double[][] m_O_Aut_Ouv;
        double[] m_Ind_occ;
        bool m_Is_climatise;

        public double Rouv_final { get; set; }

        public COMETH_Gestion_Ouverture_Baies(NORBEMEX_Gestion_Ouverture aOuverture, Typologie_Base aTypo, double aPocc,
                        double[] aIndocc, bool aIsClim, double a_theta_iifr, float[] aIntFroid, COMETH_Calcul_Confort_Dete aIndicateurs_Confort_dete)
        {
            m_Delta_Theta_op_1 = new double[2, 3];
            m_Delta_Theta_op_2 = new double[2, 3];
            m_Theta_op_base = new double[2, 3];
            m_Theta_ei_Seuil_Bas = new double[2, 3];
            m_Theta_ei_Seuil_Haut = new double[2, 3];
            m_Delta_Theta = new double[2, 3];

            m_Theta_ouv_1 = new double[2, 3];
            m_Theta_ouv_2 = new double[2, 3];
            m_Theta_fer_1 = new double[2, 3];
            m_Theta_fer_2 = new double[2, 3];

            m_Rouv_Theta_ei = new double[2];
            m_Rouv_Theta_op = new double[2];

            m_Theta_iifr = a_theta_iifr;

            m_Indicateurs_Confort_dete = aIndicateurs_Confort_dete;

            // Must run before Determine_Temperatures_Consigne, which reads the threshold arrays it
            // assigns, and before the mode loop below, which reads m_Mode_Gestion.
            copy(aOuverture, aPocc, aIndocc, aIsClim, aIntFroid);

            // Tableaux de résultats intermédiaires
            int Nmax = this.Cadenceur.Duree_Simul.Valeur;
            // One two-element row per simulated step, sized from the clock's simulation length.
            m_O_Aut_Ouv = new double[Nmax][];
            for (int T_Simul = 0; T_Simul < Nmax; T_Simul++)
            {
                m_O_Aut_Ouv[T_Simul] = new double[2];
            }

            // Reads the adaptive comfort delta, so the comfort indicator must already be assigned
            // above.
            Determine_Temperatures_Consigne();

            // Pré-calcul des zones de calcul
            this.D_Calcul_Rouv_Manuel = aTypo.Calcul_Rouv_Manuel.Invoke;

            this.D_Calcul_Rouv_Theta_op_Automatique = Calcul_Rouv_Theta_op_Automatique_TSimul_inf_3;
            this.D_Calcul_Rouv_Theta_op_Manuelle = Calcul_Rouv_Theta_op_Manuelle_TSimul_inf_3;
                        
            this.D_Calcul_Rouv_Saison = new D_Calcul_Rouv_Final_MG[3];

            // One delegate per season index, so Calcul_Rouv_Final dispatches with an array lookup
            // instead of testing the mode every step.
            for (int i = 0; i < 3; i++)
            {
                int TypeMG = (int)m_Mode_Gestion[i];

                if (TypeMG == (int)RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture)
                {
                    D_Calcul_Rouv_Saison[i] = Calcul_Rouv_Final_Pas_Ouverture;
                }
                else if (TypeMG == (int)RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                {
                    D_Calcul_Rouv_Saison[i] = Calcul_Rouv_Final_Gestion_Auto;
                }
                else if (TypeMG == (int)RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle)
                {
                    D_Calcul_Rouv_Saison[i] = Calcul_Rouv_Final_Gestion_Manuelle;                                       
                }
            }
            

            // Each hour tick shifts the day period seen by the latest Calcul_Rouv_Final into the
            // previous-hour slot.
            Cadenceur.OnNewHour += COMETH_Gestion_Ouverture_Baies_OnNewHour;
            m_Periode_Journee_h_m_1 = RT_Periode_Journee.Nuit;

        }

        private void COMETH_Gestion_Ouverture_Baies_OnNewHour(object sender, EventArgs e)
        {
            this.m_Periode_Journee_h_m_1 = m_Periode_Journee;
        }

        public bool Auth_fr
        {
            get { return this.m_Auth_Fr; }
            set { m_Auth_Fr = value; }
        }

        public double[][] O_Aut_Ouv
        {
            get { return m_O_Aut_Ouv; }
        }

        public double Theta_iich
        {
            get { return m_Theta_iifr; }
        }

        public E_Saison Saison                                  // de l'enveloppe
        {
            get
            { return m_Saison; }
            // Chauffage_Avec_Refroidissement is stored as Chauffage_Sans_Refroidissement so that
            // it picks that season's thresholds and coefficient, while m_Saison_Réelle keeps the
            // value given.
            set
            {
                if (value == E_Saison.Chauffage_Avec_Refroidissement)
                {
                    m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
                }
                else
                {
                    m_Saison = value;
                }
                m_Saison_Réelle = value;
            }
        }

        public COMETH_Calcul_Confort_Dete Indicateurs_Confort_dete
        {
            get
            {
                return m_Indicateurs_Confort_dete;
            }
            set { m_Indicateurs_Confort_dete = value; }
        }


        /// <summary>
        /// Loads the management parameters and per-step series; the constructor calls it before any
        /// derived setpoint is computed.
        /// </summary>
        public void copy(NORBEMEX_Gestion_Ouverture aOuverture, double aPocc, double[] aIndocc, bool aIsClim, float[] aIndFroid)
        {
            m_Mode_Gestion = aOuverture.Mode_Gestion;
            m_Delta_Theta = aOuverture.Delta_Theta;
            m_Delta_Theta_op_1 = aOuverture.Delta_Theta_op_1;
            m_Delta_Theta_op_2 = aOuverture.Delta_Theta_op_2;
            m_Theta_ei_Seuil_Bas = aOuverture.Theta_ei_Seuil_Bas;
            m_Theta_ei_Seuil_Haut = aOuverture.Theta_ei_Seuil_Haut;
            m_Theta_op_base = aOuverture.Theta_op_base;
            m_P_auto_nonderog = aOuverture.P_auto_nonderog;
            m_Pderog_Ouv = aOuverture.Pderog_Ouv;
            m_Pocc = aPocc;
            m_Ind_occ = aIndocc;
            m_Is_climatise = aIsClim;
            m_Pfr_s = aIndFroid;

        }

        /// <summary>
        /// Derives four setpoints per mode and season. The manual row is capped by Theta_iifr and
        /// shifted by the adaptive comfort delta; the automatic row uses plain sums. Manual example
        /// with base 20, d1 2, d2 3, Theta_iifr 26 and dconf 0: ouv_1 = min(22, 23) = 22, ouv_2 =
        /// min(25, 26) = 25, fer_1 = min(23, 25) = 23, fer_2 = min(20, 22) = 20.
        /// </summary>
        void Determine_Temperatures_Consigne()
        {
            double dconf = Indicateurs_Confort_dete.Delta_Theta_Conf_Adap;

            //Cas de la gestion manuelle
            int i = 0;

            for (int j = 0; j < 3; j++)
            {
                m_Theta_ouv_1[i, j] = Math.Min(m_Theta_op_base[i, j] + m_Delta_Theta_op_1[i, j],
                                m_Theta_iifr - m_Delta_Theta_op_2[i, j]) + dconf;
                m_Theta_ouv_2[i, j] = Math.Min(
                    m_Theta_op_base[i, j] + m_Delta_Theta_op_1[i, j] + m_Delta_Theta_op_2[i, j],
                            m_Theta_iifr) + dconf;
                // The Min with the matching opening setpoint keeps each closing setpoint no higher
                // than it after capping.
                m_Theta_fer_1[i, j] = Math.Min(m_Theta_op_base[i, j] + m_Delta_Theta_op_2[i, j] + dconf, m_Theta_ouv_2[i, j]);
                m_Theta_fer_2[i, j] = Math.Min(m_Theta_op_base[i, j] + dconf, m_Theta_ouv_1[i, j]);
            }
                        
            i = 1;

            //Cas de la gestion automatique
            for (int j = 0; j < 3; j++)
            {
                m_Theta_ouv_1[i, j] = m_Theta_op_base[i, j] + m_Delta_Theta_op_1[i, j];
                m_Theta_ouv_2[i, j] = m_Theta_op_base[i, j] + m_Delta_Theta_op_1[i, j] + m_Delta_Theta_op_2[i, j];
                m_Theta_fer_1[i, j] = m_Theta_op_base[i, j] + m_Delta_Theta_op_2[i, j];
                m_Theta_fer_2[i, j] = m_Theta_op_base[i, j];
            }


        }

        /// <summary>
        /// Shifts the history, so the trend test in the _sup_3 methods compares the two most recent
        /// readings.
        /// </summary>
        public void Recoit_Nouvelle_Info(double aTemp)
        {
            m_Theta_op_h_2 = m_Theta_op_h_1;
            m_Theta_op_h_1 = aTemp;
        }

        /// <summary>
        /// At the first call with T_simul at 3 or more, it rebinds the delegate so later calls skip
        /// this check entirely.
        /// </summary>
        double Calcul_Rouv_Theta_op_Automatique_TSimul_inf_3()
        {
            if (m_T_simul < 3)
            {
                int i = 1;                                                  // automatique.
                m_Rouv_Theta_op[i] = 0;

                return m_Rouv_Theta_op[i];
            }

            this.D_Calcul_Rouv_Theta_op_Automatique = Calcul_Rouv_Theta_op_Automatique_sup_3;

            return Calcul_Rouv_Theta_op_Automatique_sup_3();
        }

        /// <summary>
        /// Hysteresis. At or below fer_2 the ratio is 0, and at or above ouv_2 it is 1. In between,
        /// a rising or flat temperature can only raise the ratio along the opening ramp, and a
        /// falling one can only lower it along the closing ramp. Otherwise the previous ratio
        /// holds. Example: ouv_1 24, ouv_2 26 and a rise to 25 give max(0.5, previous).
        /// </summary>
        double Calcul_Rouv_Theta_op_Automatique_sup_3()
        {
            int i = 1;                                                  // automatique.

            if (m_Theta_op_h_1 <= m_Theta_fer_2[i, (int)m_Saison])
            {
                m_Rouv_Theta_op[i] = 0;
            }
            else if (m_Theta_op_h_1 >= m_Theta_ouv_2[i, (int)m_Saison])
            {
                m_Rouv_Theta_op[i] = 1;
            }
            else if (m_Theta_op_h_2 <= m_Theta_op_h_1)
            {
                if (m_Theta_ouv_1[i, (int)m_Saison] < m_Theta_op_h_1 &&
                        m_Theta_op_h_1 < m_Theta_ouv_2[i, (int)m_Saison])
                {
                    double d_op_ouv = m_Theta_ouv_2[i, (int)m_Saison] - m_Theta_ouv_1[i, (int)m_Saison];
                    m_Rouv_Theta_op[i] = Math.Max((m_Theta_op_h_1 - m_Theta_ouv_1[i, (int)m_Saison]) / d_op_ouv, m_Rouv_Theta_op[i]);
                }
            }
            else if (m_Theta_fer_2[i, (int)m_Saison] < m_Theta_op_h_1 &&
                    m_Theta_op_h_1 < m_Theta_fer_1[i, (int)m_Saison])
            {
                double d_op_fer = m_Theta_fer_1[i, (int)m_Saison] - m_Theta_fer_2[i, (int)m_Saison];
                m_Rouv_Theta_op[i] = Math.Min((m_Theta_op_h_1 - m_Theta_fer_2[i, (int)m_Saison]) / d_op_fer, m_Rouv_Theta_op[i]);
            }

            return m_Rouv_Theta_op[i];
        }

        double Calcul_Rouv_Theta_op_Manuelle_TSimul_inf_3()
        {
            if (m_T_simul < 3)
            {
                int i = 0;                                                  // manuelle
                m_Rouv_Theta_op[i] = 0;

                return m_Rouv_Theta_op[i];
            }

            this.D_Calcul_Rouv_Theta_op_Manuelle = Calcul_Rouv_Theta_op_Manuelle_sup_3;

            return Calcul_Rouv_Theta_op_Manuelle_sup_3();
        }

        /// <summary>
        /// Uses the same hysteresis as the automatic version on row 0, with two additions. In Th_DB
        /// mode with zero occupancy this step, the ratio is 0. When the temperature falls but stays
        /// at or above fer_1, the ratio becomes 0.5 if occupancy was zero in the previous step, and
        /// otherwise holds. Reading m_Ind_occ[m_T_simul - 1] relies on the _inf_3 guard having let
        /// only T_simul of 3 or more through.
        /// </summary>
        double Calcul_Rouv_Theta_op_Manuelle_sup_3()
        {
            int i = 0;                                                                      // manuelle

            if ((int)Climat.Mode.Valeur == (int)E_Mode_de_calcul.Th_DB && m_Ind_occ[m_T_simul] == 0)
            {
                m_Rouv_Theta_op[i] = 0;                                                      //On ne peut pas ouvrir s'il n'y a pas la clim
            }
            else if (m_Theta_op_h_1 <= m_Theta_fer_2[i, (int)m_Saison])
            {
                m_Rouv_Theta_op[i] = 0;
            }
            else if (m_Theta_op_h_1 >= m_Theta_ouv_2[i, (int)m_Saison])
            {
                m_Rouv_Theta_op[i] = 1;
            }
            else if (m_Theta_op_h_2 <= m_Theta_op_h_1)
            {
                if (m_Theta_ouv_1[i, (int)m_Saison] < m_Theta_op_h_1 &&
                        m_Theta_op_h_1 < m_Theta_ouv_2[i, (int)m_Saison])
                {
                    // Plages d'ouverture identiques : manuelle et automatique
                    double d_op_ouv = m_Theta_ouv_2[i, (int)m_Saison] - m_Theta_ouv_1[i, (int)m_Saison];
                    m_Rouv_Theta_op[i] = Math.Max((m_Theta_op_h_1 - m_Theta_ouv_1[i, (int)m_Saison]) /
                    d_op_ouv, m_Rouv_Theta_op[i]);
                }
            }
            else if (m_Theta_op_h_1 >= m_Theta_fer_1[i, (int)m_Saison])
            {
                // On est hors des plages de fermeture, côté froid pour les ouvertures manuelles
                // Il faut regarder si l'occupant n'a pas commandé la fermeture
                if (m_Ind_occ[m_T_simul - 1] == 0)
                {
                    // Ouverture WA (pas de commande récente de fermeture)
                    m_Rouv_Theta_op[i] = 0.5;
                }
            }
            else
            {
                // Reached only when the temperature falls strictly between fer_2 and fer_1, since
                // lower and higher values are handled above.
                double d_op_fer = m_Theta_fer_1[i, (int)m_Saison] - m_Theta_fer_2[i, (int)m_Saison];
                m_Rouv_Theta_op[i] = Math.Min((m_Theta_op_h_1 - m_Theta_fer_2[i, (int)m_Saison]) / d_op_fer, m_Rouv_Theta_op[i]);
            }
            return m_Rouv_Theta_op[i];
        }

        /// <summary>
        /// Records the current day period for the next hour tick, then dispatches on the season
        /// index to the delegate chosen in the constructor.
        /// </summary>
        double Calcul_Rouv_Final(double aRouv_intermediaire, double aRouv_h_1)
        {
            this.m_Periode_Journee = Cadenceur.Periode_Journee.Valeur;

            return this.D_Calcul_Rouv_Saison[(int)this.m_Saison](aRouv_intermediaire, aRouv_h_1);
        }

        private double Calcul_Rouv_Final_Gestion_Manuelle(double aRouv_intermediaire, double aRouv_h_1)
        {
            // Passes the previous-hour day period, not the current one, to the typology's manual
            // rule.
            return D_Calcul_Rouv_Manuel(aRouv_intermediaire, m_Periode_Journee_h_m_1, m_Saison, aRouv_h_1);               
        }

        private double Calcul_Rouv_Final_Pas_Ouverture(double aRouv_intermediaire, double aRouv_h_1)
        {            
            return 0;
        }

        /// <summary>
        /// If the real season is Refroidissement or Chauffage_Avec_Refroidissement, a climatised
        /// zone whose cooling indicator is 1 this step stays closed. Otherwise the result is (1 -
        /// p) times the manual intermediate ratio plus p times the automatic temperature ratios,
        /// with p the step's P_auto_nonderog. Example: p 0.4, intermediate 0.5, outdoor factor 1
        /// and operative factor 0.75 give 0.3 + 0.3 = 0.6.
        /// </summary>
        private double Calcul_Rouv_Final_Gestion_Auto(double aRouv_intermediaire, double aRouv_h_1)
        {
            if (m_Saison_Réelle == E_Saison.Refroidissement || m_Saison_Réelle == E_Saison.Chauffage_Avec_Refroidissement)
            {
                if (m_Pfr_s[m_T_simul] == 1 && m_Is_climatise)
                {
                    return 0;
                }
            }

            double auto_nonderog = m_P_auto_nonderog[m_T_simul];

            double p_int = (1 - auto_nonderog) * aRouv_intermediaire;
            // The automatic operative delegate is invoked only here, so its switch to _sup_3
            // happens on the first automatic step from step 3 on.
            double p_auto_nonderog = auto_nonderog * m_Rouv_Theta_ei[1] * D_Calcul_Rouv_Theta_op_Automatique();

            return p_int + p_auto_nonderog;
        }

        /// <summary>
        /// For each mode row, the outdoor factor is 0 at or below the low threshold and rises
        /// linearly up to the high threshold. It is 1 while the outdoor temperature stays at least
        /// Delta_Theta below the latest operative temperature, and 0 beyond that. Example: low 12,
        /// high 16 and outdoor 14 give 0.5.
        /// </summary>
        void Calcul_Rouv_Thetaei()
        {

            for (int i = 0; i < 2; i++)
            {
                double theta_ext = Climat.Theta_ext.Valeur;

                // In Th_DB mode with Auth_fr set, both upper bounds are further limited to
                // Theta_iifr - 1, while the ramp still divides by the uncapped span.
                if ((int)Climat.Mode.Valeur == (int)E_Mode_de_calcul.Th_DB && m_Auth_Fr)
                {                                                                                   // Activation des FR
                    if (theta_ext <= m_Theta_ei_Seuil_Bas[i, (int)m_Saison])
                    {
                        m_Rouv_Theta_ei[i] = 0;
                    }
                    else if (m_Theta_ei_Seuil_Bas[i, (int)m_Saison] < theta_ext &&
                            theta_ext <= Math.Min(m_Theta_ei_Seuil_Haut[i, (int)m_Saison], m_Theta_iifr - 1))
                    {
                        m_Rouv_Theta_ei[i] = (theta_ext - m_Theta_ei_Seuil_Bas[i, (int)m_Saison]) /
                                (m_Theta_ei_Seuil_Haut[i, (int)m_Saison] - m_Theta_ei_Seuil_Bas[i, (int)m_Saison]);
                    }
                    else if (theta_ext <= Math.Min(m_Theta_op_h_1 - m_Delta_Theta[i, (int)m_Saison], m_Theta_iifr - 1))
                    {
                        m_Rouv_Theta_ei[i] = 1;
                    }
                    else
                    {
                        m_Rouv_Theta_ei[i] = 0;
                    }
                }
                else
                {
                    if (theta_ext <= m_Theta_ei_Seuil_Bas[i, (int)m_Saison])
                    {
                        m_Rouv_Theta_ei[i] = 0;
                    }
                    else if (m_Theta_ei_Seuil_Bas[i, (int)m_Saison] < theta_ext &&
                            theta_ext <= m_Theta_ei_Seuil_Haut[i, (int)m_Saison])
                    {
                        m_Rouv_Theta_ei[i] = (theta_ext - m_Theta_ei_Seuil_Bas[i, (int)m_Saison]) /
                                (m_Theta_ei_Seuil_Haut[i, (int)m_Saison] - m_Theta_ei_Seuil_Bas[i, (int)m_Saison]);
                    }
                    else if (theta_ext <= m_Theta_op_h_1 - m_Delta_Theta[i, (int)m_Saison])
                    {
                        m_Rouv_Theta_ei[i] = 1;
                    }
                    else
                    {
                        m_Rouv_Theta_ei[i] = 0;
                    }
                }
            }

            // Saves both factors for this step into the row allocated in the constructor.
            m_Rouv_Theta_ei.CopyTo(m_O_Aut_Ouv[m_T_simul], 0);
        }


        // délégué pour factorisation de code
        private delegate double D_Calcul_Rouv_Manuel_Type(double aRouv, RT_Periode_Journee aPeriode, E_Saison aSaison, double aRouv_h_1);

        private delegate double D_Calcul_Rouv_Theta_op();

        // délégué pour factorisation de code
        private delegate double D_Calcul_Rouv_Final_MG(double aRouv_intermediaire, double aRouv_h_1);

        /// <summary>
        /// Reads the step from the clock first, because every per-step lookup below uses it; the
        /// final ratio is also kept in Rouv_final.
        /// </summary>
        public double Calcul_Rouv(double aRouv_h_1, double aCpr)
        {

            m_T_simul = Cadenceur.T_Simul.Valeur;

            double rouv_intermediaire = CalculRouvIntermediaireCondtionsInt(aCpr);

            Rouv_final = Calcul_Rouv_Final(rouv_intermediaire, aRouv_h_1);
            return Rouv_final;
        }

        /// <summary>
        /// Manual intermediate ratio is occupancy × coefficient × outdoor factor × operative
        /// factor. The coefficient is aCpr, except in Chauffage_Sans_Refroidissement (also when set
        /// as Chauffage_Avec_Refroidissement), where 0.3 is used. Calcul_Rouv_Thetaei runs first
        /// because both factors it fills are read here and by automatic management.
        /// </summary>
        private double CalculRouvIntermediaireCondtionsInt(double aCpr)
        {
            Calcul_Rouv_Thetaei();

            double p_int;

            if (m_Saison != E_Saison.Chauffage_Sans_Refroidissement)
            {
                p_int = m_Ind_occ[m_T_simul] * aCpr * m_Rouv_Theta_ei[0] * D_Calcul_Rouv_Theta_op_Manuelle();
            }
            else
            {
                p_int = m_Ind_occ[m_T_simul] * 0.3 * m_Rouv_Theta_ei[0] * D_Calcul_Rouv_Theta_op_Manuelle();
            }

            return p_int;
        }
    }
}
