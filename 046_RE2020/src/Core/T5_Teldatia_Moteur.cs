using System;
using System.IO;
using RE2020.TitreVEnums;


namespace RE2020.Core
{
    /// <summary>
    /// Hot-water-only heat pump engine. Full-load COP and absorbed power come from 7x4 tables built
    /// in Initialise, with rows for supply (aval) temperatures and columns for source (amont)
    /// temperatures. They are read by bilinear interpolation and then corrected for part load.
    /// Heating is not simulated: Run_Ch always reports zero.
    /// </summary>
    class T5_Teldatia_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        /// <summary>
        /// Picked once in Initialise and called on every running hour, so Initialise must run
        /// before the first Run_Ecs call.
        /// </summary>
        private delegate void D_Calcul_Performance_Charge_Partielle(); //NOSONAR
        //Délégué pour le calcul des performances en charge partielle, de type fonction de manière à pouvoir passer facilement du mode continu au mode cycle de marche arrêt


        #region Attributs

        //Constantes ------------------------

        private const string Cst_Nom_Fichier_Debug_Extension_Excel_ecs = "Sortie_base_ecs.txt";
        //Nom du fichier informatique d'extension à Excel pour l'ECS

        // Attributs internes

        //Le modèle doit manipuler l'ensemble des attributs de données dans des valeurs qui sont en composé(MWh) et non en brut(KWh)

       
        //Attention, il faut multiplier par 1000 *Rdim pour faire coincider les données telles qu'elles sortent de l'0889
        public T5_Teldatia_Data _Data;
        private double Recup_Qreq_ECS;
        private double Theta_aval_ECS;
        private double Q_fou_ECS;
        private double Q_cons_ECS;
        private double Q_rest_ECS;
        private double theta_max_source; //Température maximale annuelle de la source amont, °C
        private double mtheta_amont_considere;
        private double Phi_rejet_ECS;
        private int nummois_h; //Numéro du mois

        //Attributs relatifs à la charge partielle

        private double LRcontmin;
        private double CCP_LRcontmin;
        /// <summary>
        /// Deq and Dfou0 are set in Initialise from Deq_conventionnel (0.5) and Dfou0_Ecs (26).
        /// They only appear in the on-off cycling penalty m_Pcompma.
        /// </summary>
        private double Deq;
        private double Dfou0;

        //Attributs relatifs au taux horaire de pertes du stockage

        protected double Taux;

        protected double Pabs_Nom;
        protected double Qreqact;
        protected double Theta_Max_Av;
        protected E_Lim_T Lim_Theta;
        protected double Theta_Min_Am;

        //Variables propres au modèle

        private const double Cpa = 1006.0;

        //Validations de l'information déclarée
        
        //Statut 2 - Valeur "Valeur par défaut" - Valeur extraite des tests pour le mode continu compresseur
        private const double LRContMin_Elec_Default = 0.4;       //NOSONAR
        private const double CCP_LRContMin_Elec_Default = 1.0;   //NOSONAR
        /// <summary>
        /// A justified value is made more pessimistic than a certified one: LRcontmin is raised by
        /// 0.05 and CCP_LRcontmin is multiplied by 0.9.
        /// </summary>
        private const double LRContMin_Correction = 0.05;        //NOSONAR
        private const double CcpLRContMin_Correction = 0.9;      //NOSONAR
        
        //Statut 2 - Valeur "Valeur par défaut" - Valeur extraite des tests pour le taux horaire de pertes du stockage
        private const double Taux_ChEcs_Default = 0.02;          //NOSONAR
        /// <summary>
        /// A justified loss rate is multiplied by 1.1, for example 0.02 becomes 0.022.
        /// </summary>
        private const double Taux_Correction = 1.1;              //NOSONAR

        //1.2.10.4. Multiplication du COP net par le coefficient correctif à appliquer si le COP utile est justifié mais non au point pivot
        private const double COP_Pabs_Correction = 0.9;          //NOSONAR

        //Attributs communs aux usages Chauffage et ECS

        protected double m_Val_Cop_Ecs;
        protected double m_Val_Pabs_Ecs;
        protected int m_pivot_am;
        protected int m_pivot_av;
        protected double[] m_Val_Theta_Amont;
        protected double[] m_Val_Theta_Aval;
        /// <summary>
        /// Both tables are indexed [supply row, source column], matching m_Val_Theta_Aval and
        /// m_Val_Theta_Amont.
        /// </summary>
        protected double[,] m_Matrice_Performances;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        private double COP_util_max_Ecs;            //Ca peut servir à vérifier la validité de l'info transmise

        //Attributs relatifs à la valeur de la corrélation empirique entre les points pivots d'une valeur individuelle fournie par le fabricant et les points pivots d'une valeur moyennée sur les 3 compresseurs en suivant la méthodologie normalisée

        private double[] Cnnav_COP;
        private double[] Cnnam_COP;
        private double[] Cnnav_Pabs;
        private double[] Cnnam_Pabs;


        //Attributs de calcul

        protected int m_Nb_Theta_Amont;
        protected int m_I_Theta_Am_1;
        protected int m_I_Theta_Am_2;
        protected double m_Theta_Am_1;
        protected double m_Theta_Am_2;
        protected double m_CTheta_Am;
        protected int m_Nb_Theta_Aval;
        protected double m_Theta_Av_1;
        protected double m_Theta_Av_2;
        protected int m_I_Theta_Av_1;
        protected int m_I_Theta_Av_2;
        protected double m_CTheta_Av;
        protected double m_Pabs_pc;
        protected double m_Pfou_pc;
        protected double m_Pcomp_pc;
        protected double m_COP_pc;
        protected double m_Pfou_LR;
        protected double m_LR;
        protected double m_Pcomp_LR;
        protected double m_Pcompma;
        protected double m_COP_LR;
        protected double m_Pabs_LR;
        protected double m_Pcomp_LRcontmin;
        protected double m_LR_cycl;
        protected double m_CCP_LRcontmin_net;
        protected double m_COP_LR_net;
        protected double m_COP_pc_net;
        protected double m_Paux;


        //Pour l'estimation de la température minimale annuelle de chaque source
        private double[] theta_b = new double[13];
        /// <summary>
        /// The phase ph_0 = PI * (3/2 - 7/6) = PI/3 puts the sine minimum at month 7: 2*PI*7/12 +
        /// PI/3 = 3*PI/2.
        /// </summary>
        private double Id_mois_mini_source = 7.0 / 6.0;
        private double theta_min_source = 20.0;

        //Attributs relatifs au calcul de la performance en charge partielle (deux modes de fonctionnement possibles of course)
        private D_Calcul_Performance_Charge_Partielle Calcul_Perf_Charge_Partielle; //NOSONAR

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #endregion Attributs

        //Attributs internes supplémentaires
        private double Deq_conventionnel = 0.5;
        private double Dfou0_Ecs = 26.0;

        #region IMoteur_Generateur_Extension
        //---------------------

        // ------------------------------ Méthodes -------------------------

        #region T5_Teldatia_Moteur
        //---------------------
        public T5_Teldatia_Moteur()
        {
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT_Consommations_Energies();
        }
        
        ~T5_Teldatia_Moteur()
        {
            this.Q_Cef_Ecs = null;
            this.Q_Cef_Ch = null;
        }
        #endregion T5_Teldatia_Moteur
        /// <summary>
        /// The file is opened in append mode, so each call adds another header line to an existing
        /// file. The path is relative to the process working directory.
        /// </summary>
        public void Initialise_fichiers_sortie()
        {
            //Création du fichier informatique d'extension à Excel pour le chauffage et l'ECS
            StreamWriter sw;
            string ligne;
            
            //Fichier informatique d'extension à Excel pour l'ECS
            sw = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ecs, true);
            ligne = "Mois";
            ligne = ligne + "\t" + "Jour du mois";
            ligne = ligne + "\t" + "Pas de temps";
            ligne = ligne + "\t" + "Besoin ECS brute (Wh)";
            ligne = ligne + "\t" + "Temp aval(°C)";
            ligne = ligne + "\t" + "Tamont considere(°C)";
            ligne = ligne + "\t" + "Qreact(kWh)";
            ligne = ligne + "\t" + "Q_fou(Wh)";
            ligne = ligne + "\t" + "Q_cons(Wh)";
            ligne = ligne + "\t" + "COP_LR";
            ligne = ligne + "\t" + "Phi_Rejet(Wh)";
            ligne = ligne + "\t" + "Qrest(Wh)";
            sw.WriteLine(ligne);
            sw.Close();
        }

        /// <summary>
        /// Writes one hourly row in the same 12-column order as the header. The file is reopened
        /// and closed on every call.
        /// </summary>
        public void Ecriture_fichier_ecs()
        {
            //Création du fichier informatique d'extension à Excel pour l'ECS
            StreamWriter sw;
            string ligne;

            sw = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ecs, true);
            // Convert.ToString uses the current culture, so the decimal separator in the file
            // follows the machine settings.
            ligne = Convert.ToString(NumMois.Valeur);
            ligne = ligne + "\t" + Convert.ToString(NumJour.Valeur);
            ligne = ligne + "\t" + Convert.ToString(Pastemps.Valeur);
            ligne = ligne + "\t" + Convert.ToString(Recup_Qreq_ECS);
            ligne = ligne + "\t" + Convert.ToString(Theta_aval_ECS);
            ligne = ligne + "\t" + Convert.ToString(mtheta_amont_considere);
            ligne = ligne + "\t" + Convert.ToString(Qreqact);
            ligne = ligne + "\t" + Convert.ToString(Q_fou_ECS);
            ligne = ligne + "\t" + Convert.ToString(Q_cons_ECS);
            ligne = ligne + "\t" + Convert.ToString(m_COP_LR);
            ligne = ligne + "\t" + Convert.ToString(Phi_Rejet);
            ligne = ligne + "\t" + Convert.ToString(Q_rest_ECS);
            sw.WriteLine(ligne);
            sw.Close();
        }

        #region IMoteurGenerateurExtension Membres

        public double Theta_amb { get; set; }   //NOSONAR

        public int IdEcs_Seul { get; set; }   //NOSONAR
        #endregion IMoteurGenerateurExtension Membres

        #endregion IMoteur_Generateur_Extension

        #region IMoteur_Generateur

        #region IMoteur_Generateur Membres

        /// <summary>
        /// La structure de donnée mis à disposition pour le moteur
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get { return this._Data; }
            // The cast throws InvalidCastException for any data object that is not a
            // T5_Teldatia_Data.
            set { this._Data = (T5_Teldatia_Data)value; }
        }

        public IMoteur_Source_Amont Source_Amont { get; set; }   //NOSONAR

        public double Theta_amont { get; set; }   //NOSONAR


        /// <summary>
        ///  Obtient les Watt électrique d'auxiliaires consommée par le Moteur dans sa balise
        /// </summary>
        public double Waux_Am { get; set; }


        /// <summary>
        /// Renvoie le type de fonctioenenents du générateur
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return this._Data.Id_Fou_Gen; }
        }


        /// <summary>
        /// Renvoit le type d'énergie : électricité, bois, gaz ...
        /// </summary>
        public E_Id_En_Gen Id_En_Gen
        {
            get { return E_Id_En_Gen.Electricite; }
        }

        /// <summary>
        /// Donne la puissance nominale du moteur pour les besoins en Chauffage
        /// </summary>
        public double Pn_Gen_Ch { get; set; }  //NOSONAR

        /// <summary>
        /// Donne la puissance nominale du moteur pour les besoins en ECS
        /// </summary>
        public double Pn_Gen_Ecs { get; set; }   //NOSONAR

        public double Pmax { get; set; }   //NOSONAR

        /// <summary>
        /// 	Si le moteur concerne une extension Excel résultant de la fin de run
        ///		paramètre : QCons == QconsECS + QconsCh
        /// </summary>
        public double Q_cons { get; set; }   //NOSONAR

        /// <summary>
        /// 	Si le moteur concerne une extension Excel résultant de la fin de run
        ///		paramètre : QFou == QfouECS + Qfouch
        /// </summary>
        public double Q_fou { get; set; }   //NOSONAR
        public double Qprelec { get; set; }   //NOSONAR


        /// <summary>
        /// 	Si le moteur concerne une extension Excel résultant de la fin de run
        ///		paramètre : Q_rest == Qrestch + Qrestecs
        /// </summary>
        public double Qrest { get; set; }   //NOSONAR

        public double Taux_Charge { get; set; }   //NOSONAR

        public double R_fonctecs { get; set; }   //NOSONAR

        #region Attributs Auxiliaires

        /// <summary>
        /// Enregistrement des Watt électrique d'auxiliaires de Production consommée par le Moteur
        /// (=Paux on veut pas de négatif pour les auxiliaires)
        /// </summary>
        public double Waux_Pro { get; set; }   //NOSONAR

        #endregion

        public double Phi_vc { get; set; }   //NOSONAR


        /// <summary>
        /// Consommations ramenées au pas de temps réglementaire  Wh/pdtR (énergie finale)
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }   //NOSONAR
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }   //NOSONAR

        public double Phi_Rejet { get; set; }   //NOSONAR

        #region Sorties Calendrier spécifiques (en plus des sorties communes)

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour { get; set; } //1 à 31

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; }

        #endregion
        public int Id_Parent_Production_Stockage { get; set; }   //NOSONAR
        #endregion IMoteur_Generateur Membres

        #endregion IMoteur_Generateur

        #region IMoteur_Extension
        //---------------------

        #region Attributs des entrées sorties Extension

        public int IdGnr_ecs_saisonnier { get; set; }   //NOSONAR

        #endregion Attributs des entrées sorties Extension

        // ------------------------------ Méthodes -------------------------

        #region Initialise
        //---------------------

        public void Initialise()
        {
            #region variables locales
            double t_moyannuelle, t_amplitude, ph_0;
            #endregion variables locales

            //Estimation de la température minimale annuelle de chaque source
            if (this._Data.Gest_2nd_Ch == E_Gest_2nd_Ch.Temperature_Retour_Constante)
            {                
                // The declared maximum is used only with constant return temperature management.
                // Otherwise the source maximum is fixed at 25 °C.
                theta_max_source = _Data.theta_max_source;
            }
            else
            {
                theta_max_source = 25.0;
            }
            // With the 25 °C default: mean 22.5 °C, amplitude 2.5 °C. With a declared 35 °C: mean
            // 27.5 °C, amplitude 7.5 °C. A declared 20 °C gives amplitude 0 and a constant 20 °C
            // source.
            t_moyannuelle = (theta_min_source + theta_max_source) / 2.0; // Température moyenne annuelle de la source amont, °C
            t_amplitude = (theta_max_source - theta_min_source) / 2.0; // Amplitude des températures de la source amont, °C
            ph_0 = Math.PI * (3.0 / 2.0 - Id_mois_mini_source);
            for (int i = 1; i <= 12; i++)    // Utilisation des numéros de mois au sens utilisé par le modèle.
            {
                // Only indices 1 to 12 are filled, matching nummois_h in Run_Ecs. With the 25 °C
                // default, month 1 gives 22.5 + 2.5 * sin(PI/2) = 25 °C and month 7 gives 20 °C.
                theta_b[i] = t_moyannuelle + (t_amplitude) * Math.Sin(2.0 * Math.PI * i / 12.0 + ph_0);
            }



            //Attributs internes
            IdEcs_Seul = 1;
            Deq = Deq_conventionnel;
            Dfou0 = Dfou0_Ecs;

            //Tests de validité des informations saisies
            if (_Data.Val_Pabs_Ecs == 0)
            {
                // A zero pivot absorbed power would zero every Pabs and Pfou cell, and LR =
                // Pfou_LR / Pfou_pc would become 0/0.
                throw new System.ArgumentException("La valeur de la puissance absorbée au point pivot du CET ne peut être nulle.");
            }
            // These range checks apply to the declared value even when the 25 °C default was used
            // above. They run after theta_b is filled but before any hour is simulated.
            if (_Data.theta_max_source > 35.0)
            {
                throw new System.ArgumentException("La température maximale annuelle de la source amont ne peut excéder 35°C.");
            }
            if (_Data.theta_max_source < 20.0)
            {
                throw new System.ArgumentException("La température maximale annuelle de la source amont ne peut être inférieure à 20°C.");
            }


            //Choix des valeurs            
            if (this._Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_Teldatia.Fonctionnement_mode_continu_compresseur)
            {
                // Statut_Fonctionnement_Continu : Statut de la justification du fonctionnement du compresseur en mode continu
                if (this._Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                }
                else if (this._Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    LRcontmin = this._Data.LRcontmin + LRContMin_Correction;
                    CCP_LRcontmin = this._Data.CCP_LRcontmin * CcpLRContMin_Correction;
                }
                else if (this._Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = this._Data.LRcontmin;
                    CCP_LRcontmin = this._Data.CCP_LRcontmin;

                    // LRcontmin is a divisor in m_LR_cycl and in both part-load formulas, so a
                    // zero certified value is rejected here.
                    if (LRcontmin == 0)
                    {
                        throw new System.ArgumentException("La valeur certifiée de LRcontmin ne peut être nulle, changer son statut ou sa valeur.");
                    }
                }
                else
                {
                    throw new System.Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            }
            else
            {
                // With both values at 1.0, m_CCP_LRcontmin_net works out to exactly 1, m_LR_cycl
                // equals m_LR, and the part-load formulas reduce to a plain on-off cycle.
                LRcontmin = 1.0;
                CCP_LRcontmin = 1.0;
            }

            //Statut_Taux : Statut du taux horaire de perte du système de stockage
            if (this._Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                // The rate is later turned into auxiliary power as m_Paux = Taux * Pabs_Nom.
                Taux = Taux_ChEcs_Default;
            }
            else if (this._Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                Taux = this._Data.Taux * Taux_Correction;
            }
            else if (this._Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                Taux = this._Data.Taux;
            }
            else
            {
                throw new System.Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }


            //Sélection du calcul de la performance en charge partielle à utiliser
            if (this._Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_Teldatia.Fonctionnement_mode_continu_compresseur)
            {
                Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_Mode_Continu;
            }
            else if (this._Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_Teldatia.Fonctionnement_cycle_marche_arret_compresseur)
            {
                Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else if (this._Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_Teldatia.Valeur_Par_Defaut)
            {
                // An undefined compressor mode is simulated as an on-off cycle.
                Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                throw new System.NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }


            //Création des matrices de performances Teldatia
            m_Matrice_Performances = new double[7, 4];
            m_Matrice_Puissance_Absorbee_Pleine_Charge = new double[7, 4];
            m_Val_Theta_Aval = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0 };
            m_Nb_Theta_Aval = 7;
            m_Val_Theta_Amont = new double[] { 20.0, 25.0, 30.0, 35.0 };
            m_Nb_Theta_Amont = 4;
            // Zero-based pivot indices: row 4 is 45 °C supply and column 1 is 25 °C source.
            m_pivot_av = 4;
            m_pivot_am = 1;

            // Upper limit for the default and declared pivot COP.
            COP_util_max_Ecs = 3.7;

            //Déclaration explicite des valeurs de la corrélation empirique pour le COP et la puissance absorbée
            Cnnav_COP = new double[] { 1.8, 1.6, 1.4, 1.2, 1.0, 0.8, 0.6 };
            // The entries at the pivot positions (Cnnav index 4, Cnnam index 1) must stay 1.0. The
            // table builder rescales the pivot column in place, so any other value would change
            // the pivot cell and every column computed after it.
            Cnnam_COP = new double[] { 0.9, 1.0, 1.1, 1.2 };
            Cnnav_Pabs = new double[] { 1.4, 1.3, 1.2, 1.1, 1.0, 0.9, 0.8 };
            Cnnam_Pabs = new double[] { 0.95, 1.0, 1.05, 0.9 };


            //ECS
            this.Theta_Max_Av = this._Data.Theta_Max_Av_Ecs;
            this.Theta_Min_Am = this._Data.Theta_Min_Am_Ecs;
            this.Lim_Theta = this._Data.Lim_Theta_Ecs;

            Create_Matrice_Pac_eau_eau_Ecs_Teldatia();

            // Because the pivot coefficients are 1.0, this equals _Data.Val_Pabs_Ecs.
            Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am];
            // Nominal output is pivot Pabs times pivot COP. For example, Pabs 1.0 with the default
            // COP 2.96 gives 2.96.
            Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] * m_Matrice_Performances[m_pivot_av, m_pivot_am];
            Pn_Gen_Ch = 0.0;
            // Default example: 0.02 * 1.0 = 0.02. This power is added to absorbed power in every
            // hour, including hours with the unit off.
            m_Paux = Taux * Pabs_Nom; //Puissance des auxiliaires, injectée dans la génération donc quand l'unité tourne (ECS seul ici puis que les sorties en ECS et chauffage sont les mêmes)
            Pmax = Pn_Gen_Ecs;

        }

        #endregion Initialise

        #region Méthode de création des matrices de performances Teldatia
        private void Create_Matrice_Pac_eau_eau_Ecs_Teldatia()
        {

            //Pas nécessaire d'initialiser les matrices à 0 elles sont déjà forcément à 0.
            for (int i = 0; i < m_Nb_Theta_Aval; i++)
            {
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    m_Matrice_Performances[i, j] = 0.0;
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = 0.0;
                }
            }

            m_Val_Pabs_Ecs = this._Data.Val_Pabs_Ecs;

            if (this._Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia.Valeur_Par_Defaut)
            {
                // Default pivot COP: 0.8 * 3.7 = 2.96. A declared 4.0 gives min(3.2, 3.7) = 3.2.
                // Justified and certified values are not capped.
                m_Val_Cop_Ecs = 0.8 * COP_util_max_Ecs;
            }
            else if (this._Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia.Valeur_Declaree)
            {
                m_Val_Cop_Ecs = Math.Min(0.8 * this._Data.Val_Cop_Ecs, COP_util_max_Ecs);
            }
            else if (this._Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia.Valeur_Justifiee)
            {
                m_Val_Cop_Ecs = 0.9 * this._Data.Val_Cop_Ecs;
            }
            else if (this._Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia.Valeur_Certifiee)
            {
                m_Val_Cop_Ecs = this._Data.Val_Cop_Ecs;
            }

            // The pivot cell is filled first, because every other cell is derived from it through
            // the pivot column.
            m_Matrice_Performances[m_pivot_av, m_pivot_am] = m_Val_Cop_Ecs;
            m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] = m_Val_Pabs_Ecs;

            for (int i = 0; i < m_Nb_Theta_Aval; i++)
            {
                //Pour la puissance absorbée ou le COP exactement au voisinage du point pivot si les matrices sont renseignées complètement pas forcément besoin de faire de calcul.
                if (m_Matrice_Performances[i, m_pivot_am] == 0.0)
                {
                    // Default example: row 0 (5 °C) gets 2.96 * 1.8 = 5.328 and row 5 (55 °C) gets
                    // 2.96 * 0.8 = 2.368. The pivot row is skipped because it is already non-zero.
                    m_Matrice_Performances[i, m_pivot_am] = m_Matrice_Performances[m_pivot_av, m_pivot_am] * Cnnav_COP[i];
                }
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    // The j loop reads [i, m_pivot_am] while overwriting the same row. This works
                    // only because Cnnam_COP[m_pivot_am] is 1.0. Example: row 4, column 0 gets
                    // 2.96 * 0.9 = 2.664.
                    m_Matrice_Performances[i, j] = m_Matrice_Performances[i, m_pivot_am] * Cnnam_COP[j];
                }

                if (m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] == 0.0)
                {
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] * Cnnav_Pabs[i];
                }
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    // Same rule for absorbed power: Cnnam_Pabs[m_pivot_am] must be 1.0.
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] * Cnnam_Pabs[j];
                }
            }
        }
        #endregion Méthode de création des matrices de performances Teldatia

        #region Termine

        public void Termine(object sender, EventArgs e)
        {
            //Termine le traitement effectué en fin de run
        }

        #endregion Termine



        #region Init_OnNewHour

        /// <summary>
        /// Must run before Run_Ecs each hour. Qreqact, m_Pfou_pc and the interpolation brackets are
        /// read even when the unit does not run, and they keep their previous values unless reset
        /// here.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            //Initialisation des variables relatives à la charge partielle
            this.mtheta_amont_considere = 0.0;
            this.Phi_rejet_ECS = 0.0;

            //Effacement des résultats du pas de temps précédent
            this.Q_Cef_Ecs.Clear();
            //Attributs extension Excel
            this.Recup_Qreq_ECS = 0.0;
            this.Theta_aval_ECS = 0.0;
            this.Qreqact = 0.0;
            this.Q_fou_ECS = 0.0;
            this.Q_cons_ECS = 0.0;
            this.Q_rest_ECS = 0.0;


            //Réinitialisation des variables de calcul 
            m_I_Theta_Am_1 = 0;
            m_I_Theta_Am_2 = 0;
            m_Theta_Am_1 = 0.0;
            m_Theta_Am_2 = 0.0;
            m_CTheta_Am = 0.0;
            m_Theta_Av_1 = 0.0;
            m_Theta_Av_2 = 0.0;
            m_I_Theta_Av_1 = 0;
            m_I_Theta_Av_2 = 0;
            m_CTheta_Av = 0.0;
            m_Pabs_pc = 0.0;
            m_Pfou_pc = 0.0;
            m_Pcomp_pc = 0.0;
            m_COP_pc = 0.0;
            m_Pfou_LR = 0.0;
            m_LR = 0.0;
            m_Pcomp_LR = 0.0;
            m_Pcompma = 0.0;
            m_COP_LR = 0.0;
            m_Pabs_LR = 0.0;
            m_Pcomp_LRcontmin = 0.0;
            m_LR_cycl = 0.0;
            m_CCP_LRcontmin_net = 0.0;
            m_COP_LR_net = 0.0;
            m_COP_pc_net = 0.0;

        }

        #endregion Init_OnNewCLimhour



        #region Run_Ecs
        /// <summary>
        /// aQreq and the returned supplied energy are in Wh for the whole set of units. The model
        /// works per unit (divided by _Data.Rdim) and in thousandths, then scales results back.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double mPmax, wTelbevan, wfou;
            double R_fonctecs;

            #region l'aide

            /* Objet de cette fonction
            Objectif de la fonction : Simuler le fonctionnement de l'unité pour l'ECS selon la méthodologie Teldatia.

            La valeur de la température amont est déterminée par chargement du contenu d'un tableau.
            */
            #endregion l'aide

            //Recup des paramètres externes necessaires a l'execution du modele

            if (NumMois.Valeur == RT_Mois.Janvier)
            {
                nummois_h = 1;
            }
            else if (NumMois.Valeur == RT_Mois.Fevrier)
            {
                nummois_h = 2;
            }
            else if (NumMois.Valeur == RT_Mois.Mars)
            {
                nummois_h = 3;
            }
            else if (NumMois.Valeur == RT_Mois.Avril)
            {
                nummois_h = 4;
            }
            else if (NumMois.Valeur == RT_Mois.Mai)
            {
                nummois_h = 5;
            }
            else if (NumMois.Valeur == RT_Mois.Juin)
            {
                nummois_h = 6;
            }
            else if (NumMois.Valeur == RT_Mois.Juillet)
            {
                nummois_h = 7;
            }
            else if (NumMois.Valeur == RT_Mois.Aout)
            {
                nummois_h = 8;
            }
            else if (NumMois.Valeur == RT_Mois.Septembre)
            {
                nummois_h = 9;
            }
            else if (NumMois.Valeur == RT_Mois.Octobre)
            {
                nummois_h = 10;
            }
            else if (NumMois.Valeur == RT_Mois.Novembre)
            {
                nummois_h = 11;
            }
            else
            {
                // Any month value other than January to November is treated as month 12.
                nummois_h = 12;
            }


            //La température amont n'est pas transmise par le modèle C
            Theta_amont = theta_b[nummois_h];

            Recup_Qreq_ECS = aQreq;
            Theta_aval_ECS = aTheta_aval;
            // The source temperature comes from the monthly sinusoid, so it is constant within a
            // month.
            mtheta_amont_considere = Theta_amont;

            //Identification du fonctionnement de l'unité
            if ((aQreq == 0) ||                             //Cas où il n'y a pas de besoin ECS à satisfaire
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && mtheta_amont_considere < Theta_Min_Am && aTheta_aval > Theta_Max_Av) ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (mtheta_amont_considere < Theta_Min_Am || aTheta_aval > Theta_Max_Av)))
            {
                //Cas dans lequel l'unité fonctionne pas : 
                //  - besoin ECS nul
                //  - limites Tmax et Tmin dépassées
                //  - limite Tmax ou Tmin dépassée
                m_LR = 0.0;
                m_COP_LR = 0.0;
                m_Pfou_LR = 0.0;
                // With the unit off, only auxiliaries are consumed: supplied energy is zero and
                // the COP is reported as 0. With E_Lim_T "et", the unit stops only when both
                // limits are exceeded. With "ou", either one stops it.
                m_Pabs_LR = m_Paux;
            }
            else
            {
                //Traitement du cas de l'unité en fonctionnement PAC ON
                Calcul_PAC_ON(aQreq, aTheta_aval, mtheta_amont_considere);
            }



            // Remplissage des données en sortie 
            mPmax = m_Pfou_pc * 1000.0;
            // Example with Rdim 2: m_Pabs_LR 0.5 gives Q_cons_ECS = 2 * 0.5 * 1000 = 1000 Wh.
            Q_cons_ECS = _Data.Rdim * m_Pabs_LR * 1000.0;
            Q_fou_ECS = _Data.Rdim * m_Pfou_LR * 1000.0;
            Q_rest_ECS = _Data.Rdim * (Qreqact - m_Pfou_LR) * 1000.0;
            R_fonctecs = m_LR;
            // Phi_rejet is never positive. It is 0 whenever absorbed power exceeds supplied power,
            // as in an hour with the unit off (Paux against 0).
            Phi_rejet_ECS = Math.Min(m_Pabs_LR - m_Pfou_LR, 0) * _Data.Rdim * 1000.0;

            //Attribution des valeurs en attribut public du moteur
            Pmax = mPmax;
            Q_cons = Q_cons_ECS;
            Q_fou = Q_fou_ECS;
            Qrest = Q_rest_ECS;
            Taux_Charge = R_fonctecs;
            this.R_fonctecs = Taux_Charge;
            Waux_Pro = 0.0;
            Qprelec = 0.0;
            Phi_Rejet = Phi_rejet_ECS;
            Phi_vc = Phi_rejet_ECS;
            wfou = Q_fou_ECS;
            // Consumption is booked under electricity, the only energy Id_En_Gen returns.
            this.Q_Cef_Ecs[this.Id_En_Gen] = Q_cons;

            //Return : Retour de la valeur de la production en ECS
            return wfou;
        }
        #endregion Run_Ecs


        #region Run Chauffage           //Méthode inexistante là mais il faut la laisser pour l'Extension Teldatia comme pour les autres technos.

        /// <summary>
        /// Kept only so the engine can be called for heating. It records zero consumption and
        /// returns zero, consistent with Pn_Gen_Ch = 0.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double wfou = 0.0;
            //Nécessaire pour le fonctionnement de l'extension Teldatia

            #region analyse des puissances
            this.Q_Cef_Ch[this.Id_En_Gen] = 0.0;
            #endregion analyse des puissances

            return wfou;
        }
        #endregion Run Chauffage


        private void Calcul_PAC_ON(double aQreq, double aTheta_aval, double mtheta_amont_considere)
        {
            //	Fonction permettant d'estimer les résultats de l'unité lorsque l'unité fonctionne PAC ON

            //Récupération des Qreq et Phi_aval à vérifier en changeant l'unité
            Qreqact = aQreq / _Data.Rdim / 1000.0;

            // Full load must be computed first, because the part-load step reads m_Pabs_pc,
            // m_Pfou_pc and m_COP_pc.
            Calcul_COP_Pabs_Pfou_Pleine_Charge(aTheta_aval, mtheta_amont_considere);
            Calcul_COP_Pabs_Pfou_Charge_Partielle();

        }

        private void Calcul_COP_Pabs_Pfou_Pleine_Charge(double aTheta_aval, double mtheta_amont_considere)
        {
            //Fonction permettant de déterminer les valeurs de COP, Pabs, et Pfou de l'unité en fonctionnement pleine charge, ainsi que les deux températures matrices considérées pour les températures aval et amont

            Calcul_Theta_Amont(mtheta_amont_considere);

            // Both temperature brackets must be set before the interpolation coefficients are
            // computed.
            Calcul_Theta_Aval(aTheta_aval);

            Calcul_Coefficients_interpolation(aTheta_aval, mtheta_amont_considere);

            Calcul_COP_Pleine_Charge();

            Calcul_Pabs_Pleine_Charge();

            Calcul_Pfou_Pleine_Charge();

        }

        /// <summary>
        /// Bracket indices are 1-based positions in m_Val_Theta_Amont. Readers subtract 1 when
        /// indexing the tables.
        /// </summary>
        private void Calcul_Theta_Amont(double mtheta_amont_considere)
        {
            //Fonction permettant d'encadrer la température de la source amont

            if (mtheta_amont_considere < m_Val_Theta_Amont[0])
            {
                // Below the table, both indices point to the first column and the coefficient
                // works out to 0, so the first column is used unchanged.
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = mtheta_amont_considere;
                m_Theta_Am_2 = m_Val_Theta_Amont[0];
            }
            else if (mtheta_amont_considere > m_Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                // Above the table, both indices point to the last column and the coefficient works
                // out to 1, so the last column is used unchanged.
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = m_Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = mtheta_amont_considere;
            }
            else if (m_Nb_Theta_Amont == 1)
            {
                //Pour eviter le cas d'erreur de division par 0 dans le CTheta_Am
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
            }
            else
            {
                for (int i = 2; i <= m_Nb_Theta_Amont; i++)
                {
                    if (mtheta_amont_considere <= m_Val_Theta_Amont[i - 1])
                    {
                        // The first column with a value at or above the temperature closes the
                        // bracket. Example: 22.5 °C gives positions 1 and 2 (20 and 25 °C).
                        m_I_Theta_Am_1 = i - 1;
                        m_I_Theta_Am_2 = i;
                        m_Theta_Am_1 = m_Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                        m_Theta_Am_2 = m_Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Same bracketing and clamping as the source side, applied to the supply temperatures 5 to
        /// 65 °C.
        /// </summary>
        private void Calcul_Theta_Aval(double aTheta_aval)
        {
            //Fonction permettant d'encadrer la température aval du fluide caloporteur du stockage

            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
            }
            else if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval;
                m_I_Theta_Av_2 = m_Nb_Theta_Aval;
                m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                m_Theta_Av_2 = aTheta_aval;
            }
            else if (m_Nb_Theta_Aval == 1)
            {
                //Pour eviter le cas d'erreur de division par 0 dans le CTheta_Aval
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
            }
            else
            {
                for (int i = 2; i <= m_Nb_Theta_Aval; i++)
                {
                    if (aTheta_aval <= m_Val_Theta_Aval[i - 1])
                    {
                        m_I_Theta_Av_1 = i - 1;
                        m_I_Theta_Av_2 = i;
                        m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                        m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
                        return;
                    }
                }
            }
        }

        private void Calcul_Coefficients_interpolation(double aTheta_aval, double mtheta_amont_considere)
        {
            //Fonction calculant les coefficients d'interpolation en fonction des températures amont et aval

            //Calcul CTheta_Am
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                m_CTheta_Am = 0.0;
            }
            else
            {
                // Example: 22.5 °C between 20 and 25 gives 0.5. Below the table the numerator is
                // 0. Above it, numerator and denominator are equal, giving 1.
                m_CTheta_Am = (mtheta_amont_considere - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }

            //Calcul de CTheta_Av
            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0.0;
            }
            else
            {
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
        }

        private void Calcul_COP_Pleine_Charge()
        {
            // Fonction permettant de calculer le COP de l'unité en fonctionnement pleine charge pour les conditions de température amont et aval, à l'aide des coefficients d'interpolation

            //Calcul du COP_pc
            double U3 = 1.0 - m_CTheta_Av;
            double V3 = 1.0 - m_CTheta_Am;
            // Bilinear weights sum to 1. Example with defaults at 50 °C supply and 22.5 °C source:
            // the four cells 2.664, 2.96, 2.1312 and 2.368 each weigh 0.25, giving a COP of
            // 2.5308.
            m_COP_pc = U3 * V3 * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                U3 * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                m_CTheta_Av * V3 * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Pabs_Pleine_Charge()
        {
            // Fonction permettant de calculer la puissance absorbée par l'unité en pleine charge pour les températures amont et aval spécifiées

            double U3 = 1.0 - m_CTheta_Av;
            double V3 = 1.0 - m_CTheta_Am;
            m_Pabs_pc = U3 * V3 * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                U3 * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                m_CTheta_Av * V3 * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Full-load output per unit, in the same unit as Qreqact, so the two can be compared
        /// directly.
        /// </summary>
        private void Calcul_Pfou_Pleine_Charge()
        {
            //Calcul du Pfou_pc
            m_Pfou_pc = m_Pabs_pc * m_COP_pc;
        }

        /// <summary>
        /// Output is capped at the full-load capacity, so LR stays between 0 and 1 for a
        /// non-negative demand. Pfou_pc and Pcomp_pc = Pabs_pc - Paux must be non-zero for the
        /// divisions. CCP is converted to a net-of-auxiliaries value. Default example: Pabs_pc 1.0,
        /// Paux 0.02, LRcontmin 0.4, CCP 1.0 give 0.4 * 0.98 / (0.4 - 0.02) = 1.0316.
        /// </summary>
        private void Calcul_COP_Pabs_Pfou_Charge_Partielle()
        {
            // Fonction permettant de calculer les valeurs de COP, Pabs, et Pfou à charge partielle. 

            // Il y a deux modes de fonctionnement considérés par la méthode Teldatia : mode continu et cycle marche arrêt
            // Le calcul varie suivant ces deux types de fonctionnement, en commençant par des calculs communs
            //Note : enfin normalement, pleine charge n'existe qu'en mode continu. Pour un cycle marche / arret on parle de performance nominale.

            //Calculs communs

            //Calcul de la puissance du compresseur (part) en conditions de pleine charge
            m_Pcomp_pc = m_Pabs_pc - m_Paux;       //Raisonnement pour éviter la division par 0 dans la formule du COP_Net_pc

            //La charge Qreqact peut demander à l'unité de ne pas tourner à pleine charge
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);

            //Calcul du LR
            m_LR = m_Pfou_LR / m_Pfou_pc;

            //Calcul du LR_cycl
            m_LR_cycl = m_LR / LRcontmin;

            // COP_Net de l'unité en conditions Pleine charge
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;

            // Calcul du coefficient de performance net critique pour l'unité en mode continu, CCP_contmin_net
            // Raisonnement analogue à lors du calcul du COP_Net_pc
            m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux);

            //Calculs différenciés par mode de fonctionnement par délégation
            Calcul_Perf_Charge_Partielle();
        }

        /// <summary>
        /// Above LRcontmin, the net COP moves linearly from COP_pc_net at LR = 1 to COP_pc_net *
        /// CCP_net at LR = LRcontmin, with no cycling penalty. Below LRcontmin, the on-off formula
        /// starts from the same compressor power at LR = LRcontmin (m_LR_cycl = 1, penalty 0), so
        /// the two branches meet. Example: halfway between 0.4 and 1 (LR 0.7), the factor is 1 +
        /// 0.0316 * 0.5.
        /// </summary>
        private void Calcul_Perf_Charge_Partielle_Mode_Continu()
        {
            //Premier cas : la charge atteint au moins LR = LRcontmin
            if (m_LR >= LRcontmin)
            {
                //Choix systématique de l'encadrement par la borne 0
                if (LRcontmin < 1.0)
                {
                    //Calcul du COP_LR_net, le COP net pour le point simulé en charge partielle
                    m_COP_LR_net = m_COP_pc_net * (1.0 + (m_CCP_LRcontmin_net - 1.0) * ((1.0 - m_LR) / (1.0 - LRcontmin)));

                    //Calcul de Pcomp, la puissance du compresseur(à rapporter au dénominateur du COP net)
                    m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;

                    //La pénalité du mode cycle n'est utilisée que relativement à la borne LRcontmin
                    m_Pcompma = 0.0;
                }
                else
                {
                    //Cas où pleine charge en mode continu
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                    // Reached only when LRcontmin is at least 1, which means LR = 1. This branch
                    // also avoids dividing by 1 - LRcontmin = 0.
                    m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                    m_Pcompma = 0.0;
                }

                //Calcul du Pabs le quotient combinant les unités
                m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;

                //Calcul du COP_LR
                m_COP_LR = m_Pfou_LR / m_Pabs_LR;

            }
            else //Cas d'une PAC auto-modulée
            {
                //Calcul de Pcomp au point LRcontmin, les autres cas sont obtenus par interpolation
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);

                //En génération auto-modulée le COP suit la même interpolation que la puissance
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1f - (LRcontmin - m_LR) / LRcontmin);

                //Pénalité du mode cycle
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1.0 - m_LR_cycl) / Dfou0;

                //Calcul de Pabs
                m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;

                //Calcul du COP_LR
                m_COP_LR = m_Pfou_LR / m_Pabs_LR;
            }
        }


        /// <summary>
        /// The Pcomp_LR expression equals m_Pcomp_LRcontmin * m_LR_cycl. The penalty is zero at
        /// m_LR_cycl 0 and 1 and largest at 0.5. With LRcontmin = 1, Pcomp_pc 0.98 and LR 0.5:
        /// Pcomp_LR is 0.49, the penalty is 0.98 * 0.5 * 0.25 / 26 = 0.0047, and Pabs is 0.5147.
        /// </summary>
        private void Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret()
        {
            //Calcul de Pcomp au point LRcontmin, les autres cas sont obtenus par interpolation
            m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);

            //En génération auto-modulée le COP suit la même interpolation que la puissance
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1.0 - (LRcontmin - m_LR) / LRcontmin);

            //Pénalité du mode cycle
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1.0 - m_LR_cycl) / Dfou0;

            //Calcul de Pabs
            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;

            //Calcul du COP_LR
            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }

        #endregion IMoteur_Extension

    }
}
