/*
 * Combines two absorption gas heat-pump posts, one for heating and one for domestic hot water
 * (ECS), into a single double-service generator. The constructor builds both posts, each with its
 * own output object, and gives the ECS post the heating post's auxiliary power as its common
 * auxiliary. Each Run_Ch or Run_Ecs call resets all state and runs only the matching post. It then
 * records that post as the last used one and copies its results into this generator's outputs. The
 * upstream source set on this generator is forwarded to both posts.
 */
namespace RE2020.Core.Engine
{
    class COMETH_Generateur_Thermodynamique_AbsoGaz_DoubleService : COMETH_Generateur, IMoteur_Generateur_Thermodynamique_Double_service
    {
        #region Variables membres

        public int m_IdGroupe;

        protected IMoteur_Source_Amont mSourceAmont;

        protected double m_Theta_amont;
        protected double m_Waux_Am;

        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_ECS;

        COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage m_Generateur_Thermo_Chauffage;
        COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs m_Generateur_Thermo_Ecs;
        /// <summary>
        /// Post run by the latest Run_Ch or Run_Ecs. Init_Variables sets it to null, and
        /// Calcul_Final_Donnees_Sortie dereferences it without a check, so that method only works
        /// after a post has run.
        /// </summary>
        COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste m_Poste_Utilise_En_Dernier;
        #endregion

        #region Méthodes

        public COMETH_Generateur_Thermodynamique_AbsoGaz_DoubleService(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService aGenerateur_Thermodynamique_Algo_RT,
                                                                       COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                       int aPos_Gen,
                                                                       int aId_raccord_gnr) :
            base(aGenerateur_Thermodynamique_Algo_RT,
                 aData_Sortie_Generateur,
                 aPos_Gen,
                 aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Algo_RT.Id_Parent_Production_Stockage;
            m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Thermo_ECS = new COMETH_Data_Sortie_Generateur();
            // Each post writes into its own output object, so the heating and ECS results stay
            // separate from this generator's m_Data_Sortie_Generateur.
            m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage;
            m_Generateur_Thermo_Ecs = new COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Ecs, m_Data_Sortie_Thermo_ECS, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Ecs.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Ecs;
            // The ECS post receives the heating post's Paux as its common auxiliary power and is
            // flagged as part of a double service.
            m_Generateur_Thermo_Ecs.Paux_commun = m_Generateur_Thermo_Chauffage.Paux;
            m_Generateur_Thermo_Ecs.Is_Double_Service = true;
        }

        /// <summary>
        /// These sizing and consumption properties read straight from the matching post, so any
        /// write through Q_Cef_Ch or Q_Cef_Ecs lands in that post's own table.
        /// </summary>
        public double Pn_Gen_Ch { get { return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch; } }

        public double Pn_Gen_Ecs { get { return m_Generateur_Thermo_Ecs.Pn_Gen_Ecs; } }

        public RT_Consommations_Energies Q_Cef_Ch { get { return m_Generateur_Thermo_Chauffage.Q_Cef_Ch; } }
        public RT_Consommations_Energies Q_Cef_Ecs { get { return m_Generateur_Thermo_Ecs.Q_Cef_Ecs; } }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get { return m_Generateur_Thermo_Ecs; }
        }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        /// <summary>
        /// Phi_Rejet pour les performances de la pompe à chaleur (W)
        /// </summary>
        public virtual double Phi_Rejet
        {
            get { return m_Phi_Rejet; }
            set { m_Phi_Rejet = value; }
        }

        /// <summary>
        /// Température en amont de la PAC (°C)
        /// </summary>
        public virtual double Theta_amont
        {
            get { return m_Theta_amont; }
            set { m_Theta_amont = value; }
        }

        public double Waux_Am
        {
            get { return m_Waux_Am; }
            set { m_Waux_Am = value; }
        }

        public IMoteur_Source_Amont Source_Amont
        {
            get { return mSourceAmont; }
            set
            {
                // Stored here and also pushed to both posts, so heating and ECS runs use the
                // source set on this generator.
                mSourceAmont = value;
                m_Generateur_Thermo_Chauffage.Source_Amont = value;
                m_Generateur_Thermo_Ecs.Source_Amont = value;
            }
        }

        public int IdGnr_ecs_saisonnier { get; set; }

        void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService aGenerateur)
        {
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Resetting first clears both posts and the last-used post, so nothing from the
            // previous call carries into this one.
            Init_Variables();
            // Only the heating post receives Theta_amb here, while IdEcs_Seul is passed to the ECS
            // post before it runs.
            m_Generateur_Thermo_Chauffage.Theta_amb = Theta_amb;
            m_Generateur_Thermo_Ecs.IdEcs_Seul = IdEcs_Seul;
            m_Generateur_Thermo_Ecs.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Ecs;
            // ECS outputs for the current simulation step are written inside this call, before the
            // electricity entry below is set.
            Calcul_Final_Donnees_Sortie(aQreq);
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_Ecs.Q_Cef_Ecs[Id_En_Gen];
            // The electricity entry of the ECS post's table is replaced by this generator's
            // Waux_Pro.
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = Waux_Pro;
            return Q_fou;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            m_Generateur_Thermo_Chauffage.Theta_amb = Theta_amb;
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
            Calcul_Final_Donnees_Sortie(aQreq);
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[Id_En_Gen];
            Q_Cef_Ch[E_Id_En_Gen.Electricite] = Waux_Pro;
            // Heating outputs are recorded here, after the consumption entries above are filled,
            // under the current simulation step index.
            var aPhase = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ch[aPhase] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ch[aPhase] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[aPhase].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            return Q_fou;
        }

        /// <summary>
        /// Copies the last used post's results into this generator. A post with zero full-load
        /// power gives a load rate of 1. Otherwise the rate is the delivered power over full-load
        /// power: for example, Pfou_LR 6 over Pfou_pc 8 gives 0.75. The unmet need is rescaled by
        /// Data.Rdim. The post's ECS ratio is computed before it is read. Being sealed, this step
        /// cannot be replaced by a subclass.
        /// </summary>
        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            if (m_Poste_Utilise_En_Dernier.Pfou_pc == 0)
            {
                m_Taux_Charge = 1;
            }
            else
            {
                m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
            }
            m_Pmax = m_Poste_Utilise_En_Dernier.Pmax;
            m_Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            m_Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            m_Eta_eff = m_Q_fou / m_Q_cons;
            gk = m_Poste_Utilise_En_Dernier.Waux_Pro;
            m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
            m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();
            m_Rat_Fonct_ECS = m_Poste_Utilise_En_Dernier.R_fonctecs;
            m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            var aPhase = Cadenceur.T_Simul.Valeur;
            // A reference check identifies which post ran; only the ECS case records outputs here,
            // because heating outputs are written by Run_Ch.
            if (ReferenceEquals(m_Poste_Utilise_En_Dernier, m_Generateur_Thermo_Ecs))
            {
                m_Data_Sortie_Generateur.O_Q_fou_Ecs[aPhase] = m_Q_fou;
                m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[aPhase] = m_Taux_Charge;
                m_Data_Sortie_Generateur.O_Q_Cef[aPhase].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            }
        }

        /// <summary>
        /// Resets the base state first, then both posts. IdEcs_Seul is passed to the ECS post
        /// again, and the last-used post is cleared.
        /// </summary>
        public override void Init_Variables()
        {
            base.Init_Variables();
            m_Phi_Rejet = 0;
            m_Generateur_Thermo_Chauffage.Init_Variables();
            m_Generateur_Thermo_Ecs.Init_Variables();
            m_Generateur_Thermo_Ecs.IdEcs_Seul = IdEcs_Seul;
            m_Poste_Utilise_En_Dernier = null;
        }

        #endregion
    }
}
