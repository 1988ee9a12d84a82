/*
 * Models a gas engine unit that delivers cooling and can pass its recovered heat to domestic hot
 * water. The constructor builds an internal Production_Indirecte_ECS helper from the same data and
 * output objects. Run_Fr computes cooling through the base sequence and books gas and electricity.
 * When the unit is not reversible, it hands the consumed energy and both temperatures to the
 * helper, which sets the heat available for DHW. Run_Ecs then draws on that heat and books the
 * pump power, so in each step Run_Fr has to run before Run_Ecs.
 */
using static System.Math;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement : COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste, IMoteur_Service_Refroidissement, IMoteur_Service_ECS
    {
        #region Variables locales
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Production_Indirecte_ECS;
        /// <summary>
        /// Helper that holds the recovered-heat state between Run_Fr and Run_Ecs.
        /// </summary>
        private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS m_Production_Indirecte_ECS;
        private COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        double m_Theta_Min_Av;
        double m_Theta_Max_Am;
        #endregion

        #region Properties
        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS Production_Indirecte_ECS => m_Production_Indirecte_ECS;

        public double Theta_Min_Av { get => m_Theta_Min_Av; }

        public double Theta_Max_Am { get => m_Theta_Max_Am; }
        /// <summary>
        /// Cooling and DHW both report the same nominal power.
        /// </summary>
        public double Pn_Gen_Fr { get => m_Pn_Gen; }
        public double Pn_Gen_Ecs { get => m_Pn_Gen; }
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public int IdGnr_ecs_saisonnier { get; set; }


        #endregion
        #region Constructeur
        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement(
      COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement,

      COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
            int aPos_Gen,
            int aId_raccord_gnr
      ) : base(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement.Id_Parent_Production_Stockage;
            Q_Cef_Fr = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();

            // The helper shares this generator's data and output objects, position and connection
            // id.
            m_Production_Indirecte_ECS = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr);
        }
        #endregion

        #region Methods
        private void Copy(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS)
        {
            m_Theta_Min_Av = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Theta_Min_Av;
            m_Theta_Max_Am = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Theta_Max_Am;
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Fr.Clear();

            Init_Variables();

            // With zero demand or zero available ratio the differentiated calculation is skipped:
            // load and delivered power are zero, and auxiliaries scale with the ratio, so a ratio
            // of 0 gives no auxiliaries.
            if (aQreq == 0 || aRat_puiDispo == 0)
            {
                m_LR = 0;

                m_Pgaz_Cons_LR = 0;
                m_Pfou_LR = 0;
                m_Paux = m_Paux0 * aRat_puiDispo;
            }
            else
            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Fr[Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Fr[E_Id_En_Gen.Electricite] = gk;
            // Recovery is computed only when m_Is_Reversible is 0, from the consumed energy and
            // the upstream and downstream temperatures.
            if (m_Is_Reversible == 0) m_Production_Indirecte_ECS.Calcul_RecupECS_Fr(m_Q_cons, m_Theta_amont, aTheta_aval);

            var t_Simul = this.Cadenceur.T_Simul.Valeur;
            // Auxiliary power and load rate are assigned per step, while delivered cooling below
            // is accumulated.
            m_Data_Sortie_Generateur.O_Waux_Pro[t_Simul] = gk;

            m_Data_Sortie_Generateur.O_Taux_Charge_Fr[t_Simul] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Phi_Rejet[t_Simul] = m_Phi_Rejet;

            
            m_Data_Sortie_Generateur.O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t_Simul] += m_Q_fou;
            return m_Q_fou;
        }
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double t_Q_fou = 0;
            

            // Resets inherited per-step state before the DHW draw; the helper keeps its own
            // available heat.
            Init_Variables();

            t_Q_fou = m_Production_Indirecte_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);


             // The unit's electric value becomes the DHW pump power, which is also booked as
             // electricity for DHW.
             gk = m_Production_Indirecte_ECS.Wpompe_ecs;
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = m_Production_Indirecte_ECS.Wpompe_ecs;

            var t_Simul = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[t_Simul] += t_Q_fou;
            return t_Q_fou;

        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1)
        {
            // Raw full-load output is full-load gas times GUE, e.g. 50 × 0.6 = 30.
            m_Pfou_pc_Brut = m_Pgaz_pc * m_GUE_pc;


            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                m_Pfou_pc = m_Pfou_pc_Brut;
                // Unmet demand after full-load output, e.g. 40 − 1 × 30 = 10, never below zero.
                m_Q_rest = Max(0, aQreq - aRat_puiDispo * m_Pfou_pc);
            }
            // Either crossed limit zeroes output and leaves all demand unmet; in the "and" mode
            // below both must be crossed.
            if(m_Type_Lim_T==E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                if (m_Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av)
                {
					m_Q_rest = aQreq;
					m_Pfou_pc = 0;
					return;
				}
				else
				m_Pfou_pc = m_Pfou_pc_Brut;
			}
            else
			{
				if (m_Type_Lim_T==E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
                if(m_Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av)
                {
					m_Q_rest = aQreq;
					m_Pfou_pc = 0;
					return;
				}
                else
                m_Pfou_pc = m_Pfou_pc_Brut;

			}
        }

        protected override void Calcul_Rejet()
        {
            // Rejected heat is gas consumed plus cooling delivered, scaled by Data.Rdim.
            m_Phi_Rejet = (m_Pgaz_Cons_LR + m_Pfou_LR) * Data.Rdim;
        }
        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = 0;

        }
        #endregion

    }
}
