/*
 * Exported through MEF as a generator extension, ValreRex combines a heating sub-generator and an
 * ECS sub-generator behind one object that offers both services. Initialise must run first: it
 * hands the shared Data to both sub-generators, initialises them and passes the heating auxiliary
 * power to the ECS duty. Each Run_Ch or Run_Ecs call forwards the ambient and upstream
 * temperatures, runs one sub-generator, copies its consumption and load ratio, and remembers it so
 * that Calcul_Final_Donnees_Sortie can copy its outputs. Init_OnNewHour clears the hourly outputs
 * here and in both sub-generators.
 */
using RT2012.Extensions;
using System;
using System.ComponentModel.Composition;

namespace ValreRex
{
    [Export(typeof(RT2012.Extensions.IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "ValreRex.ValreRex_Data")]
    class ValreRex : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_Chauffage, IMoteur_Service_ECS, IMoteur_Generateur_Thermodynamique_Double_service
    {

        /// <summary>
        /// Sub-generator of the current run. Init_Variables clears it and each Run method sets it
        /// before Calcul_Final_Donnees_Sortie reads it, so that method must only follow a Run.
        /// </summary>
        private Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier = null;
        #region Constructeurs
        private Generateur_Thermo_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;

        private double m_Q_fou;

        private double m_Eta_eff;

        private double m_Rat_Fonct_ECS;

        private RT2012.Extensions.NORBEMEX_Data_Generateur m_Data;

        private double m_Theta_amb;

        private RT2012.Extensions.IMoteur_Source_Amont m_Source_Amont;

        private double m_Theta_amont;

        private double m_Waux_Am;

        private int m_IdEcs_Seul;

        private double m_Phi_Rejet;

        private double m_Qrest;

        private double m_Phi_vc;

        private double m_Qprelec;

        private double m_Waux_Pro;

        private double m_Pmax;

        private double m_Q_cons;

        private double m_Taux_Charge;

        private double m_Pn_Gen_Ecs;

        private double m_Pn_Gen_Ch;

        private RT2012.Extensions.RT_Consommations_Energies m_Q_Cef_Ecs;

        private RT2012.Extensions.RT_Consommations_Energies m_Q_Cef_Ch;

        public ValreRex()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Elec_Chauffage();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
        }

        ~ValreRex()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }
        #endregion
        #region Data
        /// <summary>
        /// Typed view of Data; the as cast yields null when Data is not a ValreRex_Data.
        /// </summary>
        private ValreRex_Data pData { get { return this.Data as ValreRex_Data; } }
        #endregion
        #region Données_de_sorties

        #region Variables de sorties (obligatoire)

        #region Bilan Thermique



        /// <summary>
        /// Returns Phi_vc, which Init_Variables resets to zero on each run.
        /// </summary>
        public double Phi_Vc_Gen
        {
            get { return this.Phi_vc; }
        }

        public double Q_fou { get => m_Q_fou; private set => m_Q_fou = value; }

        public double Eta_eff { get => m_Eta_eff; private set => m_Eta_eff = value; }

        /// <summary>
        /// Load ratio of the last ECS run, also exposed as R_fonctecs.
        /// </summary>
        public double Rat_Fonct_ECS { get => m_Rat_Fonct_ECS; private set => m_Rat_Fonct_ECS = value; }

        #endregion
        /// <summary>
        /// Exposes the heating sub-generator through its thermodynamic interface.
        /// </summary>
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage;}
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get { return m_Generateur_Thermo_ECS; }
        }

        #endregion
        #endregion

        #region Données_d'entrées

        public RT2012.Extensions.NORBEMEX_Data_Generateur Data { get => m_Data; set => m_Data = value; }

        public double Theta_amb { get => m_Theta_amb; set => m_Theta_amb = value; }

        public RT2012.Extensions.IMoteur_Source_Amont Source_Amont { get => m_Source_Amont; set => m_Source_Amont = value; }

        public double Theta_amont { get => m_Theta_amont; set => m_Theta_amont = value; }

        public double Waux_Am { get => m_Waux_Am; set => m_Waux_Am = value; }

        public int IdEcs_Seul { get => m_IdEcs_Seul; set => m_IdEcs_Seul = value; }



        #region Paramètres_de_sorties

        /// <summary>
        /// Always electricity; used as the key into both consumption tables.
        /// </summary>
        public RT2012.Extensions.RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Electricite; }
        }

        public double Phi_Rejet { get => m_Phi_Rejet; set => m_Phi_Rejet = value; }

        /// <summary>
        /// The service type comes from the generator data rather than being fixed here.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return this.pData.Id_Fou_Gen; }
        }

        public double Qrest { get => m_Qrest; private set => m_Qrest = value; }

        public double Phi_vc { get => m_Phi_vc; private set => m_Phi_vc = value; }

        public double Qprelec { get => m_Qprelec; private set => m_Qprelec = value; }

        public double Waux_Pro { get => m_Waux_Pro; private set => m_Waux_Pro = value; }

        public double Pmax { get => m_Pmax; private set => m_Pmax = value; }

        public double Q_cons { get => m_Q_cons; private set => m_Q_cons = value; }

        public double Taux_Charge { get => m_Taux_Charge; private set => m_Taux_Charge = value; }

        public double R_fonctecs
        {
            get { return Rat_Fonct_ECS; }
        }

        public double Pn_Gen_Ecs { get => m_Pn_Gen_Ecs; private set => m_Pn_Gen_Ecs = value; }

        public double Pn_Gen_Ch { get => m_Pn_Gen_Ch; private set => m_Pn_Gen_Ch = value; }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get => m_Q_Cef_Ecs; private set => m_Q_Cef_Ecs = value; }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ch { get => m_Q_Cef_Ch; private set => m_Q_Cef_Ch = value; }
        #endregion

        #endregion

        #region Methodes

        public void Initialise()
        {
            #region Initialisation Specifique du générateur à conception

            // RAZ de la sortie hebdomadaire
            // Pour éviter les différences lors du passage d'une solution de calcul à une autre

            m_Id = pData.Index;
            m_Name = pData.Name;

            // Both sub-generators share the same Data object, so they read the same inputs.
            m_Generateur_Thermo_Chauffage.Data = Data;
            m_Generateur_Thermo_Chauffage.Initialise();

            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();

            // Read after the heating generator is initialised, so its auxiliary power is already
            // known; the ECS duty counts the same auxiliaries.
            m_Generateur_Thermo_ECS.Paux_Ecs = m_Generateur_Thermo_Chauffage.Paux;  

            // Nominal outputs are cached here so that callers need not reach into the
            // sub-generators.
            Pn_Gen_Ch = m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            #endregion
        }

        public void Termine(Object sender, EventArgs e)
        {
            #region Terminaison générateur à Conception
            #endregion
        }


        /// <summary>
        /// Runs at the start of each Run call. Taux_Charge and the other hourly outputs are left to
        /// Init_OnNewHour.
        /// </summary>
        public void Init_Variables()
        {
            #region Code d'initialisation des variables locales propre au générateur
            Q_cons = 0;
            Phi_vc = 0;
            m_Poste_Utilise_En_Dernier = null;
            #endregion
        }


        /// <summary>
        /// Hour reset: clears the outputs here, then lets each sub-generator reset and clears their
        /// consumption tables as well.
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            #region Code d'initialisation des variables de sortie horaire propre au générateur
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;

            Qprelec = 0;
            Taux_Charge = 0;


            Waux_Am = 0;
            Phi_Rejet = 0;

            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();

            m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            m_Generateur_Thermo_ECS.Init_OnNewHour();

            m_Generateur_Thermo_Chauffage.Q_Cef_Ch.Clear();
            m_Generateur_Thermo_ECS.Q_Cef_Ecs.Clear();
            #endregion
        }
        #endregion

        #region Code Principal de la méthode
        /// <summary>
        /// Copies IdEcs_Seul to the ECS duty before running it, since that flag decides how its
        /// auxiliaries are counted.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // RAZ Variables de Sorties 
            Init_Variables();

            #region Code Propre à la Méthode
            //Données entrantes 
            Transfert_Data(m_Generateur_Thermo_ECS);


            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;

            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);

            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            // Taux_Charge adds up across runs within the same hour. For example, an ECS ratio of
            // 0.4 followed by a heating ratio of 0.5 with aRat_puiDispo 0.6 gives 0.4 + 0.3 = 0.7.
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;
            
            #endregion

            Calcul_Final_Donnees_Sortie();

            return Q_fou;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // RAZ Variables de Sorties 
            Init_Variables();

            #region Code Propre à la Méthode
            //Données entrantes 

            Transfert_Data(m_Generateur_Thermo_Chauffage);

            // The heating result is not stored from this call; Q_fou is taken from the
            // sub-generator in Calcul_Final_Donnees_Sortie and then returned.
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[Id_En_Gen];

            // The heating load ratio is weighted by the available power ratio before it is added.
            Taux_Charge += aRat_puiDispo*m_Generateur_Thermo_Chauffage.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
            #endregion

            Calcul_Final_Donnees_Sortie();

            return Q_fou;
        }

        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
         // The ambient and upstream temperatures are forwarded; the other inputs reach the
         // sub-generators through Data set in Initialise.
         lGenerateur.Theta_amb = Theta_amb;
         lGenerateur.Theta_amont = Theta_amont;
        }

        private void Calcul_Final_Donnees_Sortie()
        {
            // Copies the outputs of the sub-generator used last, so the wrapper reports whichever
            // service ran most recently. Rat_Fonct_ECS and Taux_Charge are not copied here; the
            // Run methods set them.
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
        }
        #endregion
    }
}
