using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace T5_Lorvolin_PAC_TripleService
{
    /// <summary>
    /// Exported through MEF as a generator extension; the DataType metadata names the data class
    /// the host pairs with it, so renaming that class breaks the pairing.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_Lorvolin_PAC_TripleService.T5_Lorvolin_PAC_TripleService_Data")]

    class T5_Lorvolin_PAC_TripleService : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur_Thermodynamique_Triple_service
    {
        /// <summary>
        /// Set by whichever of Run_Ch or Run_Fr produces first in an hour and cleared only in
        /// Init_OnNewHour; while set, the other mode throws.
        /// </summary>
        private bool FlagSecuriteProductionChFr;

        //vrai si le flag a été positionné par la production de froid
        private bool FlagProductionFroid;

        //les generateurs  
        private Generateur_Thermo_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        private Generateur_Thermo_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;
        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;

        //le poste ayant servi en dernier
        private Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

        //source amont générale
        private IMoteur_Source_Amont m_Source_Amont;
        #region Contructeur/destructeur

        /// <summary>
        /// The three consumption objects and the three sub-generators are created here so every Run
        /// method can clear and fill them without null checks.
        /// </summary>
        public T5_Lorvolin_PAC_TripleService()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Fr = new RT_Consommations_Energies();
            m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Elec_Chauffage();
            m_Generateur_Thermo_Refroidissement = new Generateur_Thermo_Elec_Refroidissement();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
            // Fixed at 0.05 and never changed afterwards, since the setter is private and nothing
            // else assigns it.
            Rat_TempsdeBasculement_Fr = 0.05;
        }
        ~T5_Lorvolin_PAC_TripleService()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
            m_Generateur_Thermo_Refroidissement = null;
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
            Q_Cef_Fr = null;
        }
         #endregion
        #region Accesseurs

        /// <summary>
        /// Yields null when Data is not of this plug-in's data type, so Initialise fails on its
        /// first access.
        /// </summary>
        private T5_Lorvolin_PAC_TripleService_Data pData { get { return Data as T5_Lorvolin_PAC_TripleService_Data; } }

        public new double Phi_Vc_Gen { get { return Phi_vc; } }
        #endregion

        #region IMoteur_Generateur_Extension Membres

        #region Membres exposés provenant de IMoteur_Generateur_Thermodynamique_Triple_service
        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; }
        public double Rat_Fonct_ECS { get; private set; }
        public double Rat_TempsdeBasculement_Fr { get; private set; }
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get { return m_Generateur_Thermo_ECS; } }
        #endregion

        //Membres exposés provenant IMoteur_Generateur_Thermodynamique
       
        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        //Entrée source Amont
        public IMoteur_Source_Amont Source_Amont { get { return m_Source_Amont; } set { m_Source_Amont = value; } }

        //Membres exposés provenant IMoteur_Generateur même si en théorie il ne devrait pas y avoir provenant de client  IMoteur_Inter
         public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }

        public int IdEcs_Seul { get; set; }
        /// <summary>
        /// type d'energie consommée par le générateur
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                return RT_Types_Energies.Electricite;
            }
        }
        public double Phi_Rejet { get; set; }
        /// <summary>
        /// type d'energie utilisé par le génrateur pour produire de l'ECS
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            }
        }
        public double Qrest { get; private set; }

        public double Phi_vc { get; private set; }
        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        /// <summary>
        ///Temps de fonctionnement durant les souti rages ecs (fraction de l'heure entre 0 et 1) calculé dans le dernier run ECS
        /// </summary>
        public double R_fonctecs
        {
            get { return Rat_Fonct_ECS; }
        }
        public double Pn_Gen_Ecs { get; private set; }
        public double Pn_Gen_Ch { get; private set; }
        public double Pn_Gen_Fr { get; private set; }

        /// <summary>
        /// Consomation énergétique à froid du dernier calcul
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        /// <summary>
        /// Consomation énergétique ECS du dernier calcul
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        /// <summary>
        /// Consomation énergétique de chauffage du dernier calcul
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }


        public int Id_Refroidi { get; set; }

        /// <summary>
        /// Initialisation(avant calc à l'issue de la lecture des données
        /// </summary>
        public void Initialise()
        {
            // Requires Data to be set beforehand; pData reads from it.
            m_Id =pData.Index;
            m_Name = pData.Name;


            //génération ecs
            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();

            // All three sub-generators share the same Data object, so each reads its own
            // parameters from one input set.
            m_Generateur_Thermo_Chauffage.Data = Data;
 
            m_Generateur_Thermo_Chauffage.Initialise();

            // Runs after the heating Initialise so that Paux is already computed; the hot-water
            // generator reuses the heating auxiliary power.
            m_Generateur_Thermo_ECS.Paux_Ecs = m_Generateur_Thermo_Chauffage.Paux;
       
                //refroidissement
            m_Generateur_Thermo_Refroidissement.Data = Data;
       
            m_Generateur_Thermo_Refroidissement.Initialise();

            // Nominal powers are only readable after each sub-generator's Initialise, which is why
            // these copies come last.
            Pn_Gen_Ch = m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            Pn_Gen_Fr = m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr;
        } // Fin Initialise

        /// <summary>
        /// Operation réalisée à la fin du calcul avant le calcul d'une autre zone
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
   
        } // Fin Termine

        /// <summary>
        /// Initialisation des variables spécifiques à un générateur (branché sur le délégué Run)
        /// </summary>
        public void Init_Variables()
        {
           
            Q_cons = 0;
            Phi_vc = 0;
            // Cleared so that Calcul_Final_Donnees_Sortie never reads a generator left over from
            // an earlier run; each Run sets it again before that call.
            m_Poste_Utilise_En_Dernier = null;
        } // Fin Init variable

        /// <summary>
        /// Initialisations au début de chaque heure (branché sur le délégué Init_Search_Data...)
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Unlocks both heating and cooling for the new hour; without this reset, an hour with
            // heating would block cooling for the rest of the simulation.
            FlagSecuriteProductionChFr = false;
            FlagProductionFroid = false;
            Q_fou=0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
  

            Taux_Charge = 0;
            Waux_Am= 0;

            // The sub-generators hold their own hourly state, so they are reset together with this
            // object.
            m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            m_Generateur_Thermo_ECS.Init_OnNewHour();
            m_Generateur_Thermo_Refroidissement.Init_OnNewHour();

        } // Fin Init_OnNewHour
        /// <summary>
        /// Hot water is never blocked by the heating/cooling flag and does not set it, so it can
        /// run in the same hour as either mode.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            #region Initialisation

            // All three consumption outputs are cleared, so after any run only the service just
            // computed reports consumption.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();
         

            //génération ECS
            Transfert_Data(m_Generateur_Thermo_ECS);

            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;

           //récupeération ouput ecs
            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;


            // Added unscaled here, whereas heating and cooling scale by aRat_puiDispo; Taux_Charge
            // accumulates across runs within the hour and is reset only in Init_OnNewHour.
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;


            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;
            #endregion

               #region calcul finaux
                // Overwrites Q_fou with the value read back from the hot-water generator, so the
                // return value comes from the sub-generator's own state.
                Calcul_Final_Donnees_Sortie();
               #endregion
            
            return Q_fou;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Throws if cooling has already produced this hour. Only a heating call with demand
            // blocks cooling for that hour.
            if (FlagSecuriteProductionChFr && FlagProductionFroid)
            {
            throw new System.Exception("T5_Lorvolin_PacTripleService: Interdiction de produire du chaud, car du froid à déjà été produit dans la même heure");
            }
    
            //positionnement du flag empechant la production de froid dans la methode chauffage
            if (aQreq > 0)
            {
            FlagSecuriteProductionChFr = true;
            }
            #region Initialisation

            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();
      
            Transfert_Data(m_Generateur_Thermo_Chauffage);
            //generation chauffage
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[Id_En_Gen];
          
            // Example: aRat_puiDispo 0.5 and a sub-generator load rate of 0.8 add 0.4 to the
            // hour's Taux_Charge.
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Chauffage.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
         #endregion

            #region calcul finaux
            Calcul_Final_Donnees_Sortie();
            #endregion
            // Q_fou holds the heating generator's output here, copied in by
            // Calcul_Final_Donnees_Sortie; Run_Ch on the sub-generator itself returns nothing
            // used.
            return Q_fou;
        }
        /// <summary>
        /// As for heating, cooling locks out heating only when aQreq is positive, so a zero-demand
        /// cooling call leaves heating free for that hour.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (FlagSecuriteProductionChFr && !FlagProductionFroid)
            {
                throw new System.Exception("T5_Lorvolin_PacTripleService: Interdiction de produire du froid, car du chaud à déjà été produit dans la même heure");
            }

            //si besoin froid ch'est prioritaire
            if(aQreq>0)
            {

            //positionnement du flag empechant la production de chauffage dans la methode chauffage
            FlagSecuriteProductionChFr = true;
            FlagProductionFroid = true;
            }
            #region Initialisation

            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();
   
            Transfert_Data(m_Generateur_Thermo_Refroidissement);

            //generation Refroidissement
            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);
            Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Q_Cef_Fr[Id_En_Gen];
            // Same weighting as heating: the sub-generator's load rate is scaled by the
            // available-power ratio before being added.
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Refroidissement.Taux_Charge;
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;
            #endregion

            #region calcul finaux
            Calcul_Final_Donnees_Sortie();
            #endregion
            return Q_fou;
        }
        /// <summary>
        /// Alimente une sous classe generateur avec les attributs de la classe principale
        /// </summary>
        /// <param name="lGenerateur">sous classe generateur</param>
        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
            // Waux_Am is not forwarded.
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
            lGenerateur.Theta_amont = Theta_amont;
        }

        #endregion
        #region méthodes utiles

        /// <summary>
        /// Calcul finaux donnees de sortie en fonction de la sous classe ayant servi en dernier
        /// </summary>
        private void Calcul_Final_Donnees_Sortie()
        {
            // Requires m_Poste_Utilise_En_Dernier to be non-null; every Run method sets it just
            // before calling this.
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff= m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
        
            // Phi_Rejet has a public setter, but any value set from outside is overwritten after
            // each run.
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;

        } // Fin Calcul

        #endregion






    }


}
