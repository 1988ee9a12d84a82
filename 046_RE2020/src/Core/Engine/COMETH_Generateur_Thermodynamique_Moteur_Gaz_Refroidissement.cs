/*
 * Models a gas engine driven generator that only cools, as a single station. Run_Fr resets the
 * state and treats zero demand or zero availability as a stopped machine whose auxiliaries draw in
 * proportion to the availability ratio. Otherwise it runs the base class's detailed calculation,
 * which relies on the full-load power and rejection steps overridden below. It then records gas
 * and auxiliary consumption and the step's outputs. Full-load cooling power drops to zero when the
 * temperatures leave the limits loaded from the data, according to the limit type.
 */
using System;


namespace RE2020.Core.Engine
{
    class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement : COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste , IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// Lower limit on the downstream temperature and upper limit on the upstream temperature,
        /// copied from the data by Copy and checked when full-load power is computed.
        /// </summary>
        private double m_Theta_Min_Av;    
        private double m_Theta_Max_Am;    

        #region Constructor

        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement aGenerateur_Thermodynamique_Moteur_Gaz_Refroidissement, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur  , int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Moteur_Gaz_Refroidissement, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Moteur_Gaz_Refroidissement);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Moteur_Gaz_Refroidissement.Id_Parent_Production_Stockage;
            // Created once here; Run_Fr clears and refills it at every step.
            Q_Cef_Fr = new RT_Consommations_Energies();
        }
        #endregion
        #region Propriétes

        public double Theta_Min_Av
        {
            get { return m_Theta_Min_Av; }
        }

        public double Theta_Max_Am
        {
            get { return m_Theta_Max_Am; }
        }
        public double Pn_Gen_Fr
        {
            get { return m_Pn_Gen; }
        }

        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        #endregion
        #region Méthodes


        private void Copy(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement aGenerateur_Thermodynamique_Moteur_Gaz)
        {
            m_Theta_Min_Av = aGenerateur_Thermodynamique_Moteur_Gaz.Theta_Min_Av;
            m_Theta_Max_Am = aGenerateur_Thermodynamique_Moteur_Gaz.Theta_Max_Am;
        }


        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Fr.Clear();
            Init_Variables();
            // With aQreq 0 and aRat_puiDispo 1 the machine idles but still draws Paux0; with
            // aRat_puiDispo 0 its auxiliaries draw nothing.
            if (aQreq == 0 || aRat_puiDispo == 0)
            {
                m_LR = 0;
                m_Pgaz_Cons_LR = 0;
                m_Pfou_LR = 0;
                m_Paux = m_Paux0 * aRat_puiDispo;
            }
            else
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }
            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas is scaled by Rdim, while the electricity entry takes Waux_Pro unchanged.
            Q_Cef_Fr[this.Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Fr[E_Id_En_Gen.Electricite] = Waux_Pro;
            int t_simul = this.Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Waux_Pro[t_simul] = Waux_Pro;
            m_Data_Sortie_Generateur.O_Taux_Charge_Fr[t_simul] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Phi_Rejet[t_simul] = m_Phi_Rejet;
            m_Data_Sortie_Generateur.O_Q_Cef[t_simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            // Added to rather than assigned, so it sums with whatever is already stored for this
            // step.
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t_simul] += m_Q_fou;

            return m_Q_fou;
        }
        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1)
        {
            // Gross full-load cooling power is the full-load gas power times the full-load gas
            // efficiency ratio; 20 and 0.6 give 12.
            m_Pfou_pc_Brut = m_Pgaz_pc * m_GUE_pc;
            // For this limit type the shortfall is first set from the available share: aQreq 10,
            // aRat_puiDispo 0.5 and Pfou_pc 12 give max(0, 10 - 6) = 4; the check further down may
            // replace it.
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                m_Pfou_pc = m_Pfou_pc_Brut;
                m_Q_rest = Math.Max(0, aQreq - aRat_puiDispo * m_Pfou_pc);
            }
            
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                // Either an upstream temperature above the maximum or a downstream temperature
                // below the minimum stops delivery, leaving the whole demand unmet.
                if (m_Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av)
                {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                }
                else
                {
                    m_Pfou_pc = m_Pfou_pc_Brut;
                }
            }
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                // For this type, delivery stops only when both limits are crossed at once.
                if (m_Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av)
                {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                }
                else
                {
                    m_Pfou_pc = m_Pfou_pc_Brut;
                }
            }
        }

        protected override void Calcul_Rejet()
        {
            // Rejected heat is gas input plus cooling delivered, scaled by Rdim: 4 and 3 with Rdim
            // 2 give 14.
            m_Phi_Rejet = (m_Pgaz_Cons_LR + m_Pfou_LR) * Data.Rdim;
        }

        //----------------------------------------------------------------------
        // Procédure de calcul du suivi et du ratio de fonctionnement ECS.
        // Sur moteur gaz : systématiquement à 0
        //----------------------------------------------------------------------
        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = 0;
        }




      #endregion
    }
}
