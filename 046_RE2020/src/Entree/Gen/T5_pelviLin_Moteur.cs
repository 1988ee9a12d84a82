using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Refroidissement;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Prepro_RT;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Calc.Mix.DataTypes;
using RE2020.Extensions.Utilities;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe T5_pelviLin_Moteur correspondant au moteur des générateurs électriques sur eau
    /// </summary>
    [Export(typeof(RE2020.Extensions.IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_pelviLin_Data")]
    class T5_pelviLin_Moteur : Moteur_Object_Base,
        IMoteur_Generateur_Extension,
        IMoteur_Generateur_Thermodynamique,
        IMoteur_Service_Refroidissement
    {
        #region Variables privées

        // Générateur thermodynamique electrique et ses entrées-sorties
        private COMETH_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Froid;

        /// <summary>
        /// This is filled in Initialise and handed to the generator constructor.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aData_gen_elec_fr;

        /// <summary>
        /// This is replaced after each Run_Fr by the generator's output object.
        /// </summary>
        private COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;


        double m_Theta_r_amont;
        double m_Theta_d_amont;
        double m_qv_amont;
        double m_Theta_d_aval_pc;
        double m_Theta_r_aval;
        double m_qv_aval;
        double m_P_froid_tot;

        /// <summary>
        /// This is created in Initialise, before the copy that reads its defaults.
        /// </summary>
        Prepro_Generateur_Service generateur_Service; // instance e la classe permettant les traitements des constantes par défaut

        #endregion Variables privées
        /// <summary>
        /// Constante correspondant à la température de référence du générateur de référence
        /// </summary>
        private const double m_Theta_vc_ref_fr = 26.0;

        /// <summary>
        /// Combines the density with the division by 3600, so a flow multiplied by this, m_Ce and a
        /// temperature difference gives a power.
        /// </summary>
        private const double m_RhoSur3600 = 0.27944444444444444;

        public int Id_Parent_Production_Stockage { get; set; }




        #region Variables modifiables par les autres moteurs


        /// <summary>
        /// Energie fournie par le générateur (kWh)
        /// </summary>
        public double Q_fou { get; set; }

        /// <summary>
        /// Production électrique d'électricité
        /// </summary>
        public double ProdElecFr { get; set; }

        /// <summary>
        /// Taux d'efficacité utilisé par le générateur (-)
        /// </summary>
        public double Eta_eff { get; set; }

        /// <summary>
        /// Donne les périodes ou le générateur est autorisé pour le froid pour chaque tranche horaire
        /// </summary>
        public int[] O_Autorisation_Gen_Fr { get; set; }

        /// <summary>
        /// Donne le SEPR du générateur pour chaque tranche horaire
        /// </summary>
        public double[] O_Eer_Fr { get; set; }

        /// <summary>
        /// Objet Data du générateur
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }

        /// <summary>
        ///  Température ambiante (°C).
        /// </summary>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Source d'air en amont du generateur.
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }

        /// <summary>
        ///  température amont du eau glacée (°C).
        /// </summary>
        public double Theta_amont { get; set; }

        /// <summary>
        ///  Besoin de ventillateurs auxilliaires amont (Wh).
        /// </summary>
        public double Waux_Am { get; set; }

        #endregion Variables modifiables par les autres moteurs

        // IMoteur_Generateur_frigoThermodynamique
        #region Variables implamentant l'interface IMoteur_Generateur_frigoThermodynamique
        /// <summary>
        /// Identifiant de l'énergie utilisée par le générateur
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.ELECTRICITE; } } 
        #endregion Variables implamentant l'interface IMoteur_Generateur_frigoThermodynamique

        public double Phi_Rejet { get; set; }

        #region Variables locales
        /// <summary>
        /// Element 0 is read as Qa in Run_Fr.
        /// </summary>
        public List<double> parameters { get; set; }

        /// <summary>
        /// Choix du régime de température
        /// </summary>
        public E_Valeur_Regime_Eau_Glacee_Pelvilin Regime_Eau_Glacee { get { return pData.Regime_Eau_Glacee; } }

        /// <summary>
        /// Type de source amont selon que le générateur électrique est une pompe à chaleur ou un chauffe-eau thermodynamique
        /// </summary>
        public RT_Id_Fl_Amont sourceAmont { get { return pData.Id_Fl_Amont; } }


        #endregion Variables locales

        #region Variables publiques

        /// <summary>
        /// Energie restante à fournir par le générateur.
        /// </summary>
        public double Qrest { get; private set; }   

        /// <summary>
        /// Consommation auxiliaire absorbé par le générateur (hors ventillateurs amont) par le système production proprement dit.
        /// </summary>
        public double Waux_Pro { get; private set; }

        /// <summary>
        /// Puissance maxi du fonctionnement permanent de l'échangeur de condenseur. .
        /// </summary>
        public double Pmax { get; private set; }

        /// <summary>
        /// consommation single loss
        /// </summary>
        public double Q_cons { get; set; }

        /// <summary>
        ///  Taux de charge.
        /// </summary>
        public double Taux_Charge { get; private set; }


        #endregion Variables publiques

        #region Variables interfaces

        #region IMoteur_Generateur_frigo

        /// <summary>
        /// Puissance  froid fournie à amont du générateur thermodynamique vers le vecteur/stockage (W).
        /// </summary>
        public double Phi_vc { get { return 0; } set { } }

        #endregion IMoteur_Generateur_frigo

        #region IMoteur_service_froid

        /// <summary>
        ///  Consommations d'énergie finale (généraux et ventilateurs) du générateur (Wh par catégorie d'énergie).
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        /// <summary>
        ///  Besoin d'électricité pré-climatisation (W).
        /// </summary>
        public double Qprelec { get { return 0; } set { } }

        /// <summary>
        ///  Besoin de froid généré par le module tampon. horaire (Wh).
        /// </summary>
        public double Pn_Gen_Fr { get; private set; }
        #endregion IMoteur_service_froid

        #endregion Variables interfaces

        /// <summary>
        /// Indicateur de fonctionnement.
        /// </summary>
        public int Id_Refroidi { get; set; }

        /// <summary>
        /// Donne le type de fourniture de chaud des systèmes de production : 1=Stcokage seul; 2=Récupération; 3=Sur rejet uniquement; 
        /// 4=soumis aux pertes de génération; 5=Sans pertes à priori; 6=maison solaire; 7=Subordonné au fonctionnement de Polysun; 8=Non exporté
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.RECUPERE_SUR_REJET_UNIQUEMENT; } }

        #region Constructeur/Destructeur

        /// <summary>
        /// Constructeur de la clase T5_pelviLin_Moteur
        /// </summary>
        public T5_pelviLin_Moteur()
        {
            // Both are created here because Init_OnNewHour calls Clear on them without a null
            // check.
            Q_Cef_Fr = new RT_Consommations_Energies();
            parameters = new List<double>();
        }

        /// <summary>
        /// Destructeur de la classe T5_pelviLin_Moteur
        /// </summary>
        ~T5_pelviLin_Moteur()
        {
            Q_Cef_Fr = null;
        }
        #endregion Constructeur/Destructeur

        #region fonction privées
        #endregion fonction privées


        #region Writeable Variables

        /// <summary>
        /// Data Genérateur
        /// </summary>
        private T5_pelviLin_Data pData
        {
            // Returns null when Data is not a T5_pelviLin_Data. Initialise then throws at its
            // first use.
            get
            {
                return Data as T5_pelviLin_Data;
            }
        }

        /// <summary>
        /// Puissance froid fournie par le générateur (W)
        /// </summary>
        public double Phi_Vc_Gen
        {
            get
            {
                return Phi_vc;
            }
        }
        #endregion Writeable Variables


        #region méthodes privées

        #endregion méthodes privées;

        #region méthodes publiques

        /// <summary>
        /// Initialisation du moteur
        /// </summary>
        public void Initialise()
        {
            //prepro generateur
            this.m_Id = pData.Index;
            this.m_Name = pData.Name;
            aData_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
            aData_gen_elec_fr = new COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();
            generateur_Service = new Prepro_Generateur_Service();
            aData_gen_elec_fr.Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            aData_gen_elec_fr.Name = pData.Name;
            aData_gen_elec_fr.Val_Temp_Amont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
            aData_gen_elec_fr.Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, m_Theta_vc_ref_fr };
            // This must follow the creation of generateur_Service, which the copy reads for its
            // defaults and corrections. The copy may also replace the Fonctionnement_Compresseur
            // set just above with SuperECS when the data are default values.
            Copy_Generateur_Thermodynamique_Algo_RT(pData, aData_gen_elec_fr);// recopier les données de Moteur_RT vers le moteur Cometh
            double COP_max = 2.5;
            // Initialisation des vecteurs et matrices
            double[] Temp_amont = null;
            double[] Temp_aval = null;
            double[,] Matrice_Performances = null;
            double[,] Matrice_Puissance_Absorbee_Pleine_Charge = null;

            aData_gen_elec_fr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.RECUPERE_SUR_REJET_UNIQUEMENT;
            aData_gen_elec_fr.Id_Fl_Aval = E_Id_Fluide.EAU;
            aData_gen_elec_fr.Theta_Max_Am = pData.Theta_Max_Am;
            aData_gen_elec_fr.Theta_Min_Av = pData.Theta_Min_Av;
            // Create_Matrices always assigns the four ref arguments, so they are non-null when
            // cloned below.
            Create_Matrices_Pac_air_exterieur_eau_Fr(pData.Name, (int)pData.Statut_Donnee, (int)pData.Statut_Val_Pivot, pData.Val_Pabs, pData.Val_Cop, COP_max, (double[,])pData.Pabs, (double[,])pData.Performance, (double[,])pData.COR, ref Temp_amont, ref Temp_aval, ref Matrice_Performances, ref Matrice_Puissance_Absorbee_Pleine_Charge, (int)pData.Theta_Aval_Air_Eau_Fr, (int)pData.Theta_Amont_Air_Eau_Fr);
            aData_gen_elec_fr.Val_Temp_Amont = (double[])Temp_amont.Clone();
            aData_gen_elec_fr.Val_Temp_Aval = (double[])Temp_aval.Clone();
            aData_gen_elec_fr.Matrice_Performances = (double[,])Matrice_Performances.Clone();
            aData_gen_elec_fr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
            // The counts follow the arrays cloned just above, five values each.
            aData_gen_elec_fr.Nb_Temp_Amont = aData_gen_elec_fr.Val_Temp_Amont.Length;
            aData_gen_elec_fr.Nb_Temp_Aval = aData_gen_elec_fr.Val_Temp_Aval.Length;
            // The pivot is row 1 (downstream 9.5 °C) and column 3 (upstream 35 °C). The
            // absorbed-power matrix is already in W here, so Pn_Gen is in W. Example: Val_Pabs =
            // 10 with the default COP gives Pabs_Nom = 10000 and Pn_Gen = 20000.
            aData_gen_elec_fr.Pabs_Nom = aData_gen_elec_fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
            aData_gen_elec_fr.Pn_Gen = aData_gen_elec_fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aData_gen_elec_fr.Matrice_Performances[1, 3]; //recopie des valeurs des matrices de Moteur_RT vers Moteur_Cometh
            // This runs after the copy, so for these four emitter types it replaces the Dfou0
            // chosen there, including the value set for the Polysun mode. For other emitter types
            // the copied value stays.
            if (pData.Typo_Emetteur == E_Emetteur.bas)
                aData_gen_elec_fr.Dfou0 = 32.00;
            else if (pData.Typo_Emetteur == E_Emetteur.ht)
                aData_gen_elec_fr.Dfou0 = 19.00;
            else if (pData.Typo_Emetteur == E_Emetteur.ThU)
                aData_gen_elec_fr.Dfou0 = 6.00;
            else if (pData.Typo_Emetteur == E_Emetteur.autre)
                aData_gen_elec_fr.Dfou0 = 2.00;
            aData_gen_elec_fr.Id_Source_Amont = pData.Id_Source_Amont;
            //Instanciation du générateur thermodynamique et de ses entrées/sorties
            m_Generateur_Thermo_Froid = new COMETH_Generateur_Thermodynamique_Elec_Refroidissement(aData_gen_elec_fr, aData_Sortie_Generateur, (int)pData.generationParentData.Pos_Gen, (int)pData.generationParentData.Idraccord_Gnr);

            // Affectation des variables qui permettent de calculer les puissances absorbées et les performances aux points de charge
            // Setter Source Amont et Id_En_Gen du Generateur
            m_Generateur_Thermo_Froid.Source_Amont = Source_Amont;
            m_Generateur_Thermo_Froid.Id_En_Gen = Id_En_Gen;
            m_Generateur_Thermo_Froid.Data = pData;

            //Matrices de comparaisons des données pré-calculées
            m_Generateur_Thermo_Froid.m_Val_Theta_Amont = aData_gen_elec_fr.Val_Temp_Amont;


            // Calcul de la production de froid globale

            // Traitement des besoins de la production proprement dite

            // Température d'entrée côté récupérateur
            m_Theta_r_amont = 10.0;

            // Température de sortie côté récupérateur
            m_Theta_r_aval = 20.0;

            // Math.Max keeps the value non-negative when the temperature difference is negative.
            Pn_Gen_Fr = Math.Max(0.0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
        }

        // Générateur Thermo 	
        /// <summary>
        ///  Copier les valeurs du Data RT data vers le Data Cometh
        /// </summary>
        /// <param name="aRT_Generateur_Thermodynamique">Data extension RT</param>
        /// <param name="aData_Generateur_Thermodynamique">Data cometh</param>
        private void Copy_Generateur_Thermodynamique_Algo_RT(T5_pelviLin_Data aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Id_type = aRT_Generateur_Thermodynamique.m_Cat_Gen;
            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.ELECTRICITE;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            aData_Generateur_Thermodynamique.Deq = generateur_Service.m_Deq_Conventionnel;
            aData_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.RECUPERE_SUR_REJET_UNIQUEMENT;

            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;


            #region Test des M_point de charge 
            // The check runs before the status section, so non-positive declared LRcontmin or
            // CCP_LRcontmin are rejected before any correction is applied to them.
            Test_Param_Point_de_charge((IData_Generateur_Thermodynamique)aRT_Generateur_Thermodynamique);
            #endregion  Test des M_point de charge 

            #region Section Données déclarées justifiées = 1 ou défaut = 2
            // LRcontmin and CCP_LRcontmin are set here only for declared data with the compressor
            // ON. In every other case they are not set by this method.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.DECLAREE)
            {
                if (aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.ON)
                {
                    if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.DEFAUT)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = generateur_Service.m_LRContMin_Elec_Default;
                        if (aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.RECUPERE_SUR_REJET_UNIQUEMENT)
                        {
                            aData_Generateur_Thermodynamique.CCP_LRcontmin = generateur_Service.m_CCP_LRContMin_Elec_Default_fr;
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.CCP_LRcontmin = generateur_Service.m_CCP_LRContMin_Elec_Default;
                        }

                    }
                    else
                    if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.JUSTIFIEE)
                    {
                        // Justified values get an additive correction on LRcontmin and a
                        // multiplicative one on CCP_LRcontmin. Certified values are taken as they
                        // are.
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + generateur_Service.m_LRContMin_Correction;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * generateur_Service.m_CcpLRContMin_Correction;
                    }
                    else
                    if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.CERTIFIEE)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                    }
                    else
                        throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");

                }
            }
            // Taux is resolved for both declared and default data. Any status other than the three
            // handled throws.
            if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.DEFAUT)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Recupere_Sur_Rejet_Uniquement)
                    aData_Generateur_Thermodynamique.Taux = generateur_Service.m_Taux_Fr_Default;
                else
                    aData_Generateur_Thermodynamique.Taux = generateur_Service.m_Taux_Default;
            }
            else
                if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.JUSTIFIEE)
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * generateur_Service.m_Taux_Correction;
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.CERTIFIEE)
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;

            else
                throw new InputDataException("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Taux");
            #endregion  Section Données déclarées justifiées = 1 ou défaut = 2

            #region Test de cohérence sur les charactéristiques de charge partielle

            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.DECLAREE)
            {
                // This test runs on the values after correction, so the justified-value
                // corrections count. It requires 0.3 × LRcontmin ≥ CCP_LRcontmin × Taux. Example:
                // LRcontmin 0.5 gives 0.15, and CCP_LRcontmin 0.9 with Taux 0.1 gives 0.09, so the
                // test passes.
                if ((aData_Generateur_Thermodynamique.LRcontmin * 0.3 - aData_Generateur_Thermodynamique.CCP_LRcontmin * aData_Generateur_Thermodynamique.Taux) < 0.0)
                    throw new InputDataException("Les données caractérisant la charge partielle du générateur thermodynamique sont en dehors des limites tolérées. Assurez vous de la cohérence des paramètres LRcontmin, CCP_LRcontmin, Pabs et Taux. Voir paragraphe 10.21.3.6.1.1 de la méthode Th-BCE.", aRT_Generateur_Thermodynamique, "LRcontmin, CCP_LRcontmin, Pabs, Taux");

            }
            else
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.DEFAUT)
            {
                // With default data, Taux may be at most 0.1.
                if (aData_Generateur_Thermodynamique.Taux > 0.1)
                    throw new InputDataException("Générateur thermodynamique à compression électrique : la part de puissance des auxiliaires dans la puissance totale, Taux, ne peut pas excéder 0,1. Contrôler votre saisie.", aRT_Generateur_Thermodynamique, "Taux");
            }

            #endregion Test de cohérence sur les charactéristiques de charge partielle

            //le mode de fonctionnement du compresseurest mis en sur-puissance pour la préparation de l'ECS en mode Thermodynamique
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.DEFAUT)
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.SuperECS;
            else
                if (aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur != E_Fonctionnement_Compresseur.NONE)
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;

            aData_Generateur_Thermodynamique.Type_Lim_T = aRT_Generateur_Thermodynamique.Lim_Theta;

            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            // Only storage and recovery modes take Dfou0 from the emitter type. The Polysun mode
            // takes the reference temperature of 26. Other modes leave Dfou0 unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Stockage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Recupere_Sur_Rejet_Uniquement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.bas)
                    aData_Generateur_Thermodynamique.Dfou0 = 32.00;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.ht)
                    aData_Generateur_Thermodynamique.Dfou0 = 19.00;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.ThU)
                    aData_Generateur_Thermodynamique.Dfou0 = 6.00;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.autre)
                    aData_Generateur_Thermodynamique.Dfou0 = 2.00;
            }
            else
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Subordonne_Fonctionnement_Polysun)
                aData_Generateur_Thermodynamique.Dfou0 = m_Theta_vc_ref_fr;
        }

        /// <summary>
        /// Teste les paramètres valeurs déclarées des points de charge
        /// </summary>
        /// <param name="aRt_Data_Generateur"></param>
        private void Test_Param_Point_de_charge(IData_Generateur_Thermodynamique aRt_Data_Generateur)
        {
            bool parametrage_ok = true;
            T5_pelviLin_Data generateur_Thermo_RT_ElectriqueAir = aRt_Data_Generateur as T5_pelviLin_Data;
            // The checks run only when the data are a T5_pelviLin_Data. Other data pass without
            // any test.
            if (generateur_Thermo_RT_ElectriqueAir != null)
            {
                if (generateur_Thermo_RT_ElectriqueAir.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.DECLAREE)
                {
                    if (generateur_Thermo_RT_ElectriqueAir.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.ON)
                    {
                        if (generateur_Thermo_RT_ElectriqueAir.Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.DEFAUT)
                        {
                            if (generateur_Thermo_RT_ElectriqueAir.LRcontmin <= 0)
                                parametrage_ok = false;
                            if (generateur_Thermo_RT_ElectriqueAir.CCP_LRcontmin <= 0)
                                parametrage_ok = false;

                        }// if (Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.DEFAUT)
                    }
                }
                if (!parametrage_ok)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", generateur_Thermo_RT_ElectriqueAir, "LRcontmin, CCP_LRcontmin");
            }
        } // Test_Param_Point_de_charge

        /// <summary>
        /// Builds 5 × 5 matrices: rows follow the downstream temperatures and columns the upstream
        /// ones. Statut_Donnee 1 copies full entered matrices after checks. Statut_Donnee 2 sets
        /// only the pivot from Val_Pabs and Val_Cop. With any other value no pivot is set, and the
        /// fill leaves every cell at zero. Absorbed powers are expected in kW and come out in W.
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_eau_Fr(string Name, int Statut_Donnee, int Statut_Val_Pivot,
                                                    double Val_Pabs, double Val_Cop, double COP_util_max,
                                                    double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
                                                    ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int Theta_Aval_Air_Eau_Fr, int Theta_Amont_Air_Eau_Fr)
        {
            // Constantes
            double COP_max = 2.5;
            double coef_moin1_1 = 1.15;
            double coef_moin1_3 = 1.075;
            double coef_moin2_1 = 1.225;
            double coef_moin2_3 = 0.9;
            double coef_plus2_3 = 1.2;
            double coef_plus1_3 = 1.4;
            double coef_plus3_3 = 1.6;
            double coef_moin2_0 = 0.8;
            double coef_moin2_2 = 1.1;
            double coef_moin1_0 = 1.2;
            double coef_moin1_2 = 1.3;
            double coef_plus2_1 = 0.9;
            double coef_plus2_0 = 1.11;
            double coef_plus1_1 = 1.055;
            double coef_plus1_0 = 1.165;
            double coef_plus3_0 = 0.945;

            // Valeurs par défaut
            Val_Temp_Amont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
            Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, m_Theta_vc_ref_fr };

            // redimmensionnement
            int l_nb_Temp_Amont = Val_Temp_Amont.Length;
            int l_nb_Temp_Aval = Val_Temp_Aval.Length;
            int l_nb_col = l_nb_Temp_Amont;
            int l_nb_ligne = l_nb_Temp_Aval;


            // Initialisation des matrices
            Matrice_Performances = new double[l_nb_Temp_Aval, l_nb_Temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[l_nb_Temp_Aval, l_nb_Temp_Amont];

            // The shapes are checked before the pivot [1,3] and the copy loops index the entered
            // matrices. For Statut_Donnee 2 these matrices are not read.
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != l_nb_Temp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + l_nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != l_nb_Temp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + l_nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");

                if (Pabs.GetLength(0) != l_nb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + l_nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
                if (Pabs.GetLength(1) != l_nb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + l_nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");

                if (COR.GetLength(0) != l_nb_Temp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + l_nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 : COR");
                if (COR.GetLength(1) != l_nb_Temp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + l_nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");
            }

            #region Traitement des matrices saisies (données STD ou CERTIFIEES)
            if (Statut_Donnee == 1)  // qui représente certifié ou affiché
            {
                // Recopie et contrôles des matrices saisies (valeurs certifiées ou affichées)
                // Controle de la valeur non nulle de l'élément pivot
                if (Pabs[1, 3] == 0)
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                // Test que les valeurs des matrices non nécessaires valent 0 
                double[] pTemp_Aval = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Aval_Air_Eau_Fr(Theta_Aval_Air_Eau_Fr);
                double[] pTemp_Amont = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Amont_Air_Eau_Fr(Theta_Amont_Air_Eau_Fr);
                // Cells outside the required temperatures must be zero, so the default fill below
                // treats them as missing and computes them.
                if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, pTemp_Aval, pTemp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, pTemp_Aval, pTemp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, pTemp_Aval, pTemp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // Recopie des valeurs saisies dans les matrices Cometh de performances et d'absorption
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++i)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++j)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
                for (int i = 0; i < Matrice_Performances.GetLength(0); ++i)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); ++j)
                        Matrice_Performances[i, j] = Performance[i, j];
                }
                // Contrôle sur les valeurs
                for (int i = 0; i < COR.GetLength(0); ++i)
                {
                    for (int j = 0; j < COR.GetLength(1); ++j)
                    {
                        // A COR of 2 lowers that performance by 10% (3.0 becomes 2.7). A COR of 1
                        // leaves it unchanged. Any other COR value is rejected only where the
                        // performance cell is non-zero.
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) // si val <> 1, val = 2 OU val =0
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 : COR");
                    }
                }

            }
            else if (Statut_Donnee == 2) // Affecter la puissance absorbée nominale déclarée
            {
                if (Val_Pabs != 0)
                {
                    // Val_Pabs is taken as kW, since the whole matrix is scaled by 1000 at the
                    // end.
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Statut_Val_Pivot == 1)  // Affecter le COP déclaré juste
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                    // The declared COP is reduced by 20% and capped at 2.5. Examples: Val_Cop 4
                    // gives 3.2, capped to 2.5; Val_Cop 2.5 gives 2.0.
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, COP_max);
                }
                else // sinon prendre le coefficient par défaut et appliquer le pourcentage
                    Matrice_Performances[1, 3] = 0.8 * COP_max;
            }

            #endregion

            #region Affectation des performances pour les cas par défaut de saisie

            // Column 3 (upstream 35 °C) is filled first from the pivot in row 1, because the loop
            // below derives every other column of a row from its column 3. Only zero cells are
            // filled, so entered values are kept. Example with pivot 2.0: [0,3] = 1.8, [2,3] =
            // 2.15, [3,3] = 2.3, [4,3] = 2.45.
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * coef_moin2_3;
            if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * coef_moin1_3;
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * coef_moin1_1;
            if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[1, 3] * coef_moin2_1;

            // Each row is completed from its column 3. Example for row 1 with 2.0: [1,1] = 2.8,
            // [1,2] = 2.4, [1,4] = 1.6, [1,0] = 3.2.
            for (int i = 0; i < l_nb_ligne; ++i)
            {
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * coef_plus1_3;// T amont = id3 (35°C) performance avec un coefficient par défaut
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * coef_plus2_3;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * coef_moin2_0;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * coef_plus3_3;
            }
            #endregion

            #region Affectation de la puissance absorbée pour les cas par défaut* de saisie

            // This is the same two-step fill as for performances, with its own coefficients, still
            // in kW at this point. Example with pivot 10: [0,3] = 9.45, [2,3] = 10.55, [3,3] =
            // 11.1, [4,3] = 11.65. Row 1 then gets [1,1] = 12, [1,2] = 11, [1,4] = 9, [1,0] = 13.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_plus3_0;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_plus1_1;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_plus2_0;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_plus1_0;

            for (int i = 0; i < l_nb_ligne; ++i)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_moin1_0;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_moin2_2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_plus2_1;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_moin1_2;
            }

            #endregion
            // passage en W :car valeurs données en kW par la méthode et converison en double
            for (int l = 0; l < l_nb_ligne; ++l)
            {
                for (int c = 0; c < l_nb_col; ++c)
                    Matrice_Puissance_Absorbee_Pleine_Charge[l, c] *= 1000.0;
            }
        }  // Create_Matrices_Pac_air_exterieur_eau_Fr


        /// <summary>
        /// Termine la tranche horaire
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Initialise les valeurs pour la prochaine tranche horaire
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Resets the hourly outputs so that an hour without a Run_Fr call reports zero.
            Q_fou = 0.0;
            Qrest = 0.0;
            Waux_Pro = 0.0;
            Eta_eff = 0.0;
            Taux_Charge = 0.0;
            Waux_Am = 0.0;
            Phi_Rejet = 0.0;
            Pmax = 0.0;
            Phi_vc = 0.0;
            Qprelec = 0.0;
            Pn_Gen_Fr = 0.0;
            // Element 0 is read as Qa by Run_Fr, so it must be added again after this.
            parameters.Clear();

            //Froid
            Q_Cef_Fr.Clear();
        }

        // IMoreur_Service_Froid
        /// <summary>
        /// Calcule de l'énergie consommé par le générateur étant un système thermodynamique
        /// </summary>
        /// <param name="aQreq">Energie froid demandé</param>
        /// <param name="aTheta_aval">Température d'eau glacée en sortie (°C).</param>
        /// <param name="aRat_puiDispo">Rapport de puissance disponible/demandé </param>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Run source froid

            #region Run source froid

            // Setter Source Amont et Id_En_Gen du Generateur
            m_Generateur_Thermo_Froid.Source_Amont = Source_Amont;
            // If Source_Amont is null, this throws NullReferenceException. The source temperature
            // is run before Theta_amont is passed on.
            m_Generateur_Thermo_Froid.Source_Amont.Run_Temp_Amont();
            m_Generateur_Thermo_Froid.Theta_amont = Theta_amont;// valable uniquement s'il y a une source amont spécifique au générateur et non globale avec les données saisies dans l'interface graphique

            #endregion


            // Run générateur Froid

            #region Run générateur  Froid
            // Méthode run du générateur thermodynamique
            Pmax = Math.Max(0.0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
            // This is set to 1 on every call, whatever the demand.
            Id_Refroidi = 1;
            
            double _Qprec;
            double _Qrest;
            
            // Init_OnNewHour clears parameters, so the caller must add element 0 again every hour
            // before Run_Fr. If it does not, this read throws ArgumentOutOfRangeException.
            double Qa = parameters[0];
            // Ratios are read at row Modele - 1 and column Regime_Eau_Glacee - 1, so both enum
            // values must start at 1. The table has 16 rows and 7 columns; values outside those
            // ranges throw IndexOutOfRangeException. The part of the demand counted as covered is
            // capped at aQreq. Example: aQreq = 1000 Wh, Qa = 1200, ratio 0.662135922 gives
            // 794.56, so _Qprec = 794.56 and _Qrest = 205.44.
            _Qprec = Math.Min(aQreq, Qa * _tableauRatiosEcsFroid[(int)pData.Modele - 1, (int)pData.Regime_Eau_Glacee - 1]);
            _Qrest = aQreq - _Qprec;
            // When the covered part already meets the demand (_Qrest = 0, e.g. aQreq = 500 with
            // the figures above), the generator still runs, but on zero.
            if (_Qrest > 0)             
                m_Generateur_Thermo_Froid.Run_Fr(_Qrest, aTheta_aval, aRat_puiDispo);
            else
                m_Generateur_Thermo_Froid.Run_Fr(0.0, aTheta_aval, aRat_puiDispo);
            // consommations d'énergies
            Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Froid.Q_Cef_Fr[Id_En_Gen];

            //Sorties cometh dans la structure rt
            aData_Sortie_Generateur = m_Generateur_Thermo_Froid.m_Data_Sortie_Generateur;
            O_Autorisation_Gen_Fr = aData_Sortie_Generateur.O_Autorisation_Gen_Fr;
            O_Eer_Fr = aData_Sortie_Generateur.O_Eer_Fr;
            Phi_Rejet = m_Generateur_Thermo_Froid.Phi_Rejet; // Energie fournie par le système de production [Wh]
            Pmax = m_Generateur_Thermo_Froid.Pmax;
            Waux_Am = m_Generateur_Thermo_Froid.Waux_Am;
            Waux_Pro = m_Generateur_Thermo_Froid.Waux_Pro;
            Taux_Charge = m_Generateur_Thermo_Froid.Taux_Charge;

            Phi_vc = m_Generateur_Thermo_Froid.Phi_vc;
            Qprelec = m_Generateur_Thermo_Froid.Qprelec;
            Eta_eff = m_Generateur_Thermo_Froid.m_Eta_eff;
            Pn_Gen_Fr = m_Generateur_Thermo_Froid.Pn_Gen_Fr;
            ProdElecFr = m_Generateur_Thermo_Froid.ProdElecFr;
            Q_cons = m_Generateur_Thermo_Froid.Q_cons;
            // The delivered energy is the generator's part-load output scaled by Rdim and capped
            // at the demand, so Qrest is never negative. Example: aQreq = 1000, Pfou_pc = 600,
            // Rdim = 1.5 gives Q_fou = 900 and Qrest = 100.
            Q_fou = Math.Min(aQreq, m_Generateur_Thermo_Froid.Pfou_pc * pData.Rdim);
            Qrest = aQreq - Q_fou;
            #endregion  Run générateur  Froid

            return Q_fou;
        }

        // Ratios ECS/Froid par modèle (lignes) et régime d'eau glacée (colonnes)
        private double[,] _tableauRatiosEcsFroid = new double[,]
        {
            { 0.662135922, 0.698630137, 0.70519263, 0.710310966, 0.717948718, 0.731117825, 0.76 },
            { 0.650176678, 0.68847352, 0.696048632, 0.703264095, 0.708695652, 0.725003419, 0.755102041 },
            { 0.662162162, 0.7001321, 0.706718346, 0.712484237, 0.718865598, 0.734030197, 0.761758691 },
            { 0.649051491, 0.688995215, 0.696261682, 0.702857143, 0.709497207, 0.725448878, 0.756731662},
            { 0.65599051, 0.698014629, 0.704081633, 0.712151394, 0.717898833, 0.733944954, 0.765273312},
            { 0.662475822, 0.699914749, 0.705587999, 0.711491443, 0.718152866, 0.732129421, 0.75862069 },
            { 0.653778559, 0.692426584, 0.699924414, 0.705317578, 0.711913357, 0.727396329, 0.756869773 },
            { 0.659879336, 0.698075647, 0.704280156, 0.709759189, 0.716676999, 0.731465266, 0.760411311 },
            { 0.647418478, 0.687274909, 0.694607268, 0.701261468, 0.707795849, 0.723370429, 0.755813953 },
            { 0.650149254, 0.693319306, 0.699742931, 0.707476167, 0.714005877, 0.729879741, 0.761538462 },
            { 0.655155155, 0.696782724, 0.702329594, 0.709595959, 0.716810522, 0.732454443, 0.763345801 },
            { 0.649191787, 0.689256835, 0.696992481, 0.704002938, 0.710025153, 0.726069246, 0.758928571 },
            { 0.663918335, 0.701208981, 0.707489879, 0.713673806, 0.719755469, 0.734731085, 0.763966854 },
            { 0.674105561, 0.708813454, 0.714024947, 0.720107079, 0.725079919, 0.738748628, 0.767397062 },
            { 0.666560611, 0.703527436, 0.709165527, 0.716154873, 0.722294654, 0.736401674, 0.765036781 },
            { 0.658301722, 0.696525097, 0.703246917, 0.709081959, 0.716070142, 0.730943739, 0.761211887}
        };

        private double m_Ce = 4190;


        #endregion méthodes publiques;
    }
}
