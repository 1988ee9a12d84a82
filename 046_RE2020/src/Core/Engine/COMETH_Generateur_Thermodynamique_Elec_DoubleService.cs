/*
 * Wraps an electric heat pump that serves both space heating and hot water as two child
 * generators, one per service. Each child writes to its own output record, and both share the
 * upstream source given through Source_Amont. Run_Ch and Run_Ecs follow the same order: check the
 * child's source, reset this object and both children, run the matching child, record it as the
 * last post used, then derive this generator's outputs from that child and book them for the
 * current time step. Calcul_Final_Donnees_Sortie reads the last post used, so it may run only
 * after a child has run, because Init_Variables clears that reference.
 */
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Elec_DoubleService : COMETH_Generateur, IMoteur_Generateur_Thermodynamique_Double_service
    {
        #region Définition des attributs

        public int m_IdGroupe;

        protected IMoteur_Source_Amont mSourceAmont;

        protected double m_Theta_amont;
        protected double m_Waux_Am;

        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_ECS;

        /// <summary>
        /// Child that ran most recently. Init_Variables clears it, and each Run method sets it
        /// before the final output calculation reads it.
        /// </summary>
        private COMETH_Generateur_Thermodynamique_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

        #endregion

        #region accesseurs

        private COMETH_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage => m_Generateur_Thermo_Chauffage;

        private COMETH_Generateur_Thermodynamique_Elec_ECS m_Generateur_Thermo_Ecs;
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS => m_Generateur_Thermo_Ecs;

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #endregion

        #region constructeurs

        public COMETH_Generateur_Thermodynamique_Elec_DoubleService(COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService aGenerateur_Thermodynamique_Algo_RT,COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,int aPos_Gen,int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Algo_RT);

            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Algo_RT.Id_Parent_Production_Stockage;

            //rappel : id en gen attribué à conso chauffage = id_en_gen du double service
            m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Thermo_ECS = new COMETH_Data_Sortie_Generateur();

            //On défini le GenerateurThermoChauffage connecté à PAC3
            m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_Elec_Chauffage(
                aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage,
                m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage;

            //On défini le GenerateurThermoEcs connecté à PAC3
            m_Generateur_Thermo_Ecs = new COMETH_Generateur_Thermodynamique_Elec_ECS(
                aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Ecs,
                m_Data_Sortie_Thermo_ECS, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Ecs.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Ecs;

            // The hot-water child receives the heating child's auxiliary power and is flagged as
            // double service, which switches its part-load calculation to the shared-machine
            // formula.
            m_Generateur_Thermo_Ecs.Waux_0 = m_Generateur_Thermo_Chauffage.Waux_0;
            m_Generateur_Thermo_Ecs.Is_Double_Service = true;
        }

        #endregion

        #region Propriétés pour la gestion des énergies

        public double Pn_Gen_Ch {  get { return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch; } }
        public double Pn_Gen_Ecs { get { return m_Generateur_Thermo_Ecs.Pn_Gen_Ecs; } }

        public RT_Consommations_Energies Q_Cef_Ch { get { return m_Generateur_Thermo_Chauffage.Q_Cef_Ch; }}
        public RT_Consommations_Energies Q_Cef_Ecs { get { return m_Generateur_Thermo_Ecs.Q_Cef_Ecs; }}
        #endregion

        #region Accesseurs de readonly COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService

        public virtual double Phi_Rejet
        {
            get { return m_Phi_Rejet; }
            set { m_Phi_Rejet = value; }
        }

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
                mSourceAmont = value;
                // Passes the source to both children, because each Run method checks the child's
                // source, not this object's field.
                m_Generateur_Thermo_Chauffage.Source_Amont = value;
                m_Generateur_Thermo_Ecs.Source_Amont = value;
            }
        }

        public int IdGnr_ecs_saisonnier { get; set; }

        #endregion

        #region Méthodes de copie


        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService aGenerateur)
        {

        }
        #endregion

        /// <summary>
        /// 2021/09/09 : méthode mise à jour pour les générateurs double service. 
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Stops before any state is reset when the heating child has no upstream source.
            if (Generateur_Thermo_Chauffage.Source_Amont == null) throw new SimulationException("Le générateur de chauffage n'est relié à aucune source amont de la génération");

            //Initialisation des variables locales
            Init_Variables();
            // The child computes the heating operation itself; this object only derives its own
            // outputs from the child's results afterwards.
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
            //Calcul des données de sortie
            Calcul_Final_Donnees_Sortie(aQreq);

            // --> Consommations
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Pabs_LR * Data.Rdim;
            int asc = Cadenceur.T_Simul.Valeur ;
            // Heating output and load rate for the step are overwritten, not accumulated.
            m_Data_Sortie_Generateur.O_Q_fou_Ch[asc] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ch[asc] = m_Taux_Charge;

            // The record booked here is the child's own Q_Cef_Ch object, whose entry under this
            // generator's energy id was just set from the child's absorbed power.
            m_Data_Sortie_Generateur.O_Q_Cef[asc].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            return m_Q_fou;
        }

        /// <summary>
        /// 2021/09/09 : méthode mise à jour pour les générateurs double service. 
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (Generateur_Thermo_ECS.Source_Amont == null) throw new SimulationException("Le générateur d'Ecs n'est relié à aucune source amont de la génération");

            //Initialisation des variables locales
            Init_Variables();
            
            m_Generateur_Thermo_Ecs.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);

            // Must be set before Calcul_Final_Donnees_Sortie, which reads this child's results.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Ecs;

            //Calcul des données de sortie
            Calcul_Final_Donnees_Sortie(aQreq);

            // --> Consommations
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_Ecs.Pabs_LR * Data.Rdim;
            int asc = Cadenceur.T_Simul.Valeur;
            // Overwrites the step's hot-water output, unlike the stand-alone hot-water generators,
            // which add their delivered heat to it.
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[asc] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[asc] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[asc].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);

            return m_Q_fou;
        }

        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            //Calcul des variables locales
            if(m_Poste_Utilise_En_Dernier.Pfou_pc == 0)
            {
                // With zero full-load output, the load rate is set to 1, not 0.
                m_Taux_Charge = 1;
            }
            else
            {
                m_Taux_Charge = (m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc);
            }
            m_Pmax = m_Poste_Utilise_En_Dernier.Pmax;
            // Converts the child's powers to energies with Data.Rdim. For example, Rdim 2, Pabs_LR
            // 3 and Pfou_LR 9 give 6 consumed, 18 delivered and an efficiency of 3, and with
            // Qreqact 10 the remaining demand is 2.
            m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pabs_LR;
            m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
            m_Eta_eff = (m_Q_fou) / (m_Q_cons);
            m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);

            // The child's operating ratio is computed first, so R_fonctecs is current when it is
            // copied.
            m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();

            m_Rat_Fonct_ECS = m_Poste_Utilise_En_Dernier.R_fonctecs;
            m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            //Calcul des données de suorties communes
            base.Calcul_Final_Donnees_Sortie(aQreq);
        }

        public override void Init_Variables()
        {
            // Clears the base variables, the rejection and both children. It then passes
            // IdEcs_Seul to the hot-water child, whose double-service auxiliary formula uses it.
            base.Init_Variables();
            //Initialise les variables locales
            m_Phi_Rejet = 0;
            m_Generateur_Thermo_Chauffage.Init_Variables();
            m_Generateur_Thermo_Ecs.Init_Variables();
            m_Generateur_Thermo_Ecs.IdEcs_Seul = IdEcs_Seul;
            // Because the last-used post is nulled, the final output step can run only after a Run
            // method has chosen a child.
            m_Poste_Utilise_En_Dernier = null;
        }
    }
}
