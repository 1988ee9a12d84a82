/*
 * Models a gas absorption heat pump that serves domestic hot water only, building on the
 * single-post absorption generator. Run_Ecs clears the consumption record, resets the working
 * variables, runs the type-specific and common output calculations, then books gas and electricity
 * use and adds the delivered heat to the current time step. The overrides adjust that path:
 * full-load output drops to zero outside the temperature limits. When Is_Double_Service is set,
 * the part-load step uses its own load-ratio formula, including the shared idle auxiliary power
 * from Paux_commun.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs : COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste, IMoteur_Service_ECS
    {
        #region Attributs

        private double m_Theta_Max_Av;
        private double m_Theta_Min_Am;
        /// <summary>
        /// Set from outside. It chooses between the base part-load calculation and the
        /// double-service formula in Calcul_Performance_Charge_Partielle.
        /// </summary>
        private bool m_Is_DoubleService;
        private double m_Paux0_commun;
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
        public double Paux_commun
        {
            get { return m_Paux0_commun; }
            set { m_Paux0_commun = value; }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public int IdGnr_ecs_saisonnier { get; set; }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        #endregion

        #region Constructeurs
        public COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs aGenerateur_Thermodynamique_Gaz_Ecs,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Gaz_Ecs, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Gaz_Ecs);

            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Gaz_Ecs.Id_Parent_Production_Stockage;
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        #endregion

       
        #region Méthodes de copie
        private void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs aGenerateur_Thermodynamique_Gaz)
        {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Gaz.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Gaz.Theta_Min_Am;

            Id_Saisonnier_ECS = aGenerateur_Thermodynamique_Gaz.Id_Saisonnier_ECS;
        }


        #endregion
        
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Empties the record first, so entries from the previous call are not booked again for
            // this step.
            Q_Cef_Ecs.Clear();

            //Initialisation des variables locales
            Init_Variables();
            //Calcul des variables différencié suivant le type de pompe à chaleur
            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            //Calcul des données de suorties communes
            Calcul_Final_Donnees_Sortie(aQreq);

            // Part-load gas consumption, scaled by Data.Rdim, is booked under the generator's own
            // energy id, and gk is booked under electricity.
            Q_Cef_Ecs[Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = gk;
            int asc = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[asc].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            // Adds to the delivered heat already stored for this time step rather than replacing
            // it, so several calls in one step accumulate.
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[asc] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo=1)
        {
            // Gross full-load output is gas input times the full-load gas efficiency: for example,
            // 10 of gas at GUE 1.4 gives 14.
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc * m_GUE_pc;
            if (m_Type_Lim_T == E_Type_Lim_T.Pas_de_limite)
            {
                m_Pfou_pc = m_Pfou_pc_Brut;
                // Unmet demand never goes below zero: aQreq 20 with ratio 1 and 14 available
                // leaves 6, while aQreq 10 leaves 0.
                m_Q_rest = Math.Max(0, aQreq - aRat_puiDispo * m_Pfou_pc);
            }
            else
            {
                //pour vérifier la condition Tmin < Theta_amont < Tmax et tamax < Theta_aval < tmax
                if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
                {
                    // Crossing either limit alone stops the machine: output becomes zero and the
                    // whole demand stays unmet.
                    if (m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av)
                    {
                        m_Q_rest = aQreq;
                        m_Pfou_pc = 0;
                        return;
                    }
                    else
                    {
                        m_Pfou_pc = m_Pfou_pc_Brut;
                    }

                }
                else if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
                {
                    // Both limits must be crossed at once here; if only one is crossed, the gross
                    // output is kept.
                    if (m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av)
                    {
                        m_Q_rest = aQreq;
                        m_Pfou_pc = 0;
                        return;
                    }
                    else
                    {
                        m_Pfou_pc = m_Pfou_pc_Brut;
                    }
                }
            }
        }
        
        protected override void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            if (!m_Is_DoubleService)
            {
                base.Calcul_Performance_Charge_Partielle(aRat_puiDispo);
            }
            else
            {
                // Delivered power is capped by demand and by the available share of full-load
                // output. For example, Qreqact 8, ratio 1 and Pfou_pc 10 give 8 and a load ratio
                // of 0.8, and a zero full-load output gives ratio 0 instead of a division by zero.
                m_Pfou_LR = Math.Min(Qreqact, aRat_puiDispo * m_Pfou_pc);
                m_LR = (m_Pfou_pc == 0) ? 0 : (m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc));
                m_Pgaz_LR = m_Pfou_LR / m_GUE_pc;
                m_Pgazma = 0;

                // Full-load auxiliaries scale with the load ratio, and the shared idle power
                // covers the unused fraction (0.2 when LR is 0.8), weighted by IdEcs_Seul; the
                // whole sum is then scaled by the available ratio.
                m_Paux = aRat_puiDispo * (m_LR * m_Paux_pc + IdEcs_Seul * (1 - m_LR) * m_Paux0_commun);

                m_Pgaz_Cons_LR = m_Pgaz_LR + m_Pgazma; 
                // With no extra gas term, Pgaz_LR is Pfou_LR divided by GUE_pc, so this ratio
                // gives back GUE_pc whenever the gas input is non-zero.
                m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;
                if (m_Pfou_pc == 0)
                {
                    m_Taux_Charge = 0;
                    m_Pmax = 0;
                }
                else
                {
                    m_Pmax = aRat_puiDispo * m_Pfou_pc;
                    m_Taux_Charge = m_Pfou_LR / m_Pmax;
                }
            }
        }

        protected override void Calcul_Rejet()
        {
            // The difference between gas consumed and heat delivered is clipped to zero or below,
            // then scaled by Data.Rdim.
            m_Phi_Rejet = Math.Min(0, m_Pgaz_Cons_LR - m_Pfou_LR) * Data.Rdim;
        }
        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = m_Taux_Charge;
        }
    }
}
