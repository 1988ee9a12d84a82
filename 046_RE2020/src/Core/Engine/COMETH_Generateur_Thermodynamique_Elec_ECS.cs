/*
 * Models an electric heat pump that serves hot water only, building on the single-post electric
 * generator; the double-service generator also uses it as its hot-water post. Run_Ecs clears the
 * consumption record, resets variables, runs the type-specific and common output calculations,
 * then books absorbed electric power and adds the delivered heat to the step total. Full-load COP
 * and absorbed power come from bilinear interpolation in two matrices indexed by downstream and
 * upstream temperature. Full-load output is capped by what the upstream source can supply and is
 * zeroed outside the temperature limits. In double-service mode, the part-load step uses its own
 * formula.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Elec_ECS : COMETH_Generateur_Thermodynamique_Elec_MonoPoste, IMoteur_Service_ECS
    {
        #region Attributs

        private double m_Theta_Max_Av;
        private double m_Theta_Min_Am;
        private bool m_Is_DoubleService;
        private double m_Paux_commun;
        #endregion

        #region Accesseurs

        public double Theta_Max_Av { get { return m_Theta_Max_Av; } }
        public double Theta_Min_Am { get { return m_Theta_Min_Am; } }
        public double Pn_Gen_Ecs { get { return m_Pn_Gen; } }
        public bool Is_Double_Service
        {
            get { return m_Is_DoubleService; }
            set { m_Is_DoubleService = value; }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public int IdGnr_ecs_saisonnier { get; set; }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        #endregion

        #region Constructeurs
        public COMETH_Generateur_Thermodynamique_Elec_ECS(COMETH_Data_Generateur_Thermodynamique_Elec_ECS aGenerateur_Thermodynamique_Algo_RT, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Algo_RT);

            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Algo_RT.Id_Parent_Production_Stockage;
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        #endregion


        #region Méthodes de copie
        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_ECS aGenerateur_Thermodynamique_Algo_RT)
        {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Algo_RT.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Algo_RT.Theta_Min_Am;

            Id_Saisonnier_ECS= aGenerateur_Thermodynamique_Algo_RT.Id_Saisonnier_ECS;
        }


        #endregion

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Starts each call from an empty record, so only this call's entries are booked.
            Q_Cef_Ecs.Clear();

            //Initialisation des variables locales
            Init_Variables();
            //Calcul des variables différencié suivant le type de pompe à chaleur
            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            //Calcul des données de suorties communes
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ecs[Id_En_Gen] = m_Pabs_LR * Data.Rdim;
            int asc = Cadenceur.T_Simul.Valeur ;

            m_Data_Sortie_Generateur.O_Q_Cef[asc].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            // Adds to the delivered heat already stored for this step.
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[asc] += m_Q_fou;
            return m_Q_fou;
        }

        /// <summary>
        /// Gross output is full-load absorbed power times COP. Usable output is the smaller of that
        /// and the source's maximum for Data.Rdim and the factor COP/(COP-1), which is 1.5 for COP
        /// 3, both scaled by aRat_puiDispo. With the "ou" limit type, one crossed temperature limit
        /// zeroes output; with the "et" type, both limits must be crossed.
        /// </summary>
        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo)
        {
            //calcul de la capacité de la pompe à chaleur sans considerer les pertes de distribution d'émission et de roulement
            m_Pfou_pc_brut = aRat_puiDispo * m_Pabs_pc * m_COP_pc ;

            //Calcul de la capacité de la PAC en intégrant l'inertie des émetteurs
            m_Pfou_pc = aRat_puiDispo * Math.Min(m_Pabs_pc * m_COP_pc, mSourceAmont.Calcul_Puissance_Fournie_Maximale(Data.Rdim, (m_COP_pc / (m_COP_pc - 1)), RT_Types_Fonctionnements_Generateur.Chauffage));
            //pour vérifier la condition Tmin < Theta_amont < Tmax et Theta_amont > Theta_aval
            //m_Pfou_pc=0 -> passage en tout ou rien à gérer dans "Calcul_Performance_Fonct_Elec"
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                if (m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av)
                {
                    m_Pfou_pc = 0;
                }
            }
            else if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                if (m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av)
                {
                    m_Pfou_pc = 0;
                }
            }
        }

        protected override void Calcul_Performance_Pleine_Charge_Final()
        {
            double pds_Tamax = 1 - m_CTheta_Av;
            double pds_Tamont = 1 - m_CTheta_Am;
            // Bilinear interpolation between the four surrounding cells: C_Av 0.25 and C_Am 0.5
            // give weights 0.375, 0.375, 0.125 and 0.125, which sum to 1. The stored indices are
            // one-based, hence each is reduced by one.
            m_COP_pc = pds_Tamax * pds_Tamont * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                        pds_Tamax * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                        m_CTheta_Av * pds_Tamont * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                        m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Applies the same bilinear weighting as the COP to the full-load absorbed-power matrix.
        /// </summary>
        protected override void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double pds_Tamax = 1 - m_CTheta_Av;
            double pds_Tamont = 1 - m_CTheta_Am;
            //Calcul de la puissance absorbé
            m_Pabs_pc = (pds_Tamax * pds_Tamont * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                pds_Tamax * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                m_CTheta_Av * pds_Tamont * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }

        protected override void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            if (!m_Is_DoubleService)
            {
                base.Calcul_Performance_Charge_Partielle(aRat_puiDispo);
            }
            else
            {
                //avec apport isolé
                //Calcul des consommations du dégraveur, du ventilateur et des auxiliaires
                m_Paux = aRat_puiDispo * m_Waux_0; 

                //calcul de la puissance comsommée seul par le compressseur à pleine charge
                m_Pcomp_pc = aRat_puiDispo * (m_Pabs_pc - m_Paux);

                //calcul de la puissance fournie par PAC3 dans le cas d'un double service
                //dimensionnement de PAC3 pour le CH 
                m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
                // With Qreqact 6 and Pfou_pc 8, delivered power is 6 and the load ratio is 0.75.
                // When Pfou_pc is zero, the ratio is not recomputed.
                if (m_Pfou_pc != 0) m_LR = m_Pfou_LR / m_Pfou_pc;

                // Compressor power scales linearly with the load ratio, and no extra compressor
                // term is added in this mode.
                m_Pcomp_LR = m_LR * m_Pcomp_pc;
                m_Pcompma_LR = 0;

                // Auxiliaries keep their loaded share plus the idle share weighted by IdEcs_Seul.
                // With LR 0.75, IdEcs_Seul 1 keeps them at full value, while IdEcs_Seul 0 leaves
                // 75%.
                m_Paux = m_LR * m_Paux + IdEcs_Seul * (1 - m_LR) * m_Paux;

                // This absorbed power is what Run_Ecs and the double-service parent book as
                // consumption.
                m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma_LR;
            }
        }

        
        protected override void Calcul_Rejet()
        {
            // Compressor power minus delivered heat is scaled by Data.Rdim and clipped to zero or
            // below.
            m_Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma_LR - m_Pfou_LR) * Data.Rdim);
        }
        internal override void Calcul_Rat_Fonct_ECS()
        {
            // The operating ratio is delivered energy over full-load output, and 0 when that
            // output is zero, which avoids dividing by it.
            m_Pmax = m_Pfou_pc;
            m_Rat_Fonct_ECS = m_Pmax != 0 ? m_Q_fou / m_Pmax : 0;
        }
    }
}
