/*
 * Models an electric hot-water heat pump that draws heat from a source whose temperature follows a
 * yearly sinusoid, and produces hourly hot-water energy, electricity use and released heat.
 * Initialise must run first: it validates the data, sets the continuous-operation limits and
 * auxiliary rate, and picks the part-load routine through a delegate. It also builds 7x4 COP and
 * absorbed-power matrices from one pivot point and fixed correction factors. Each hour
 * Init_OnNewHour zeroes the working fields, then Run_Ecs either treats the unit as off (auxiliary
 * power only) or interpolates full-load performance bilinearly and derives part-load performance.
 * Results are scaled by Rdim and from kW to W; Run_Ch always reports zero.
 */
using System;
using System.Linq;
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace T5_Elvilio_TELDATIA_CET
{
    /// <summary>
    /// The export makes the class discoverable as an IMoteur_Generateur_Extension; the DataType
    /// metadata names the data class that the Data setter casts its value to.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension)), ExportMetadata("DataType", "T5_Elvilio_TELDATIA_CET.T5_Elvilio_TELDATIA_CET_Data")]
    class T5_Elvilio_TELDATIA_CET_Moteur : IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage
    {

        #region Constantes
        private const double Cpa = 1006; // Capacité thermique massique de l'air à pression atmosphérique constante  (J/kgK)
        private const double LRContMin_Elec_Default = 0.4;
        private const double CCP_LRContMin_Elec_Default = 1;
        private const double LRContMin_Correction = 0.05;
        private const double CcpLRContMin_Correction = 0.9;
        private const double Taux_ChEcs_Default = 0.02;
        private const double Taux_Correction = 1.1;
        private const double COP_Pabs_Correction = 0.9;
        #endregion
    
        #region VARIABLES ET PARAMETRES EN ENTREE UNIQUEMENT
        /// <summary>
        /// Every calculation reads this object, so it must be assigned through Data before
        /// Initialise or Run_Ecs is called.
        /// </summary>
        public T5_Elvilio_TELDATIA_CET_Data _Data;
        private double Recup_Qreq_ECS = 0;  // recupération des besoins d'Eau'Chaude'Sanitaire en Wh
        private double Theta_aval_ECS = 0;  // recupération des températures d'eau en sortie des logements en °C
        private double Q_fou_ECS = 0;  // besoin de chauffage utile en kWh
        private double Q_cons_ECS = 0;  // consommation électrique en kWh 
        private double Q_rest_ECS = 0;  // besoins restants en kWh
        private double theta_max_source = 0;  // température maximal de la source en °C
        private double Deq_conventionnel = 0.5; // taux de disspation des cycles courts
        private double Dfou0_Ecs = 26; //puissance fournie à partir de laquelle les cycles courts sont éliminés du fonctionnement du compresseur
        private double mtheta_amont_considere = 0; // température d'entrée source considérée
        private double Phi_rejet_ECS = 0; // mini(0,PAC.Pabs_LR-PAC.Pfou_LR) : puissance thermique utile cédée au local où est localisée la PAC, en W
        /// <summary>
        /// Indexed by month number 1 to 12 as filled by Initialise; element 0 is never written or
        /// read.
        /// </summary>
        private double[] theta_b = new double[13]; // température de source
        private int nummois_h = 0; // Numéro du mois
        private double Id_mois_mini_source = 1.16666666666667; // mois où là la T° de source est minimale
        private double theta_min_source = 20; // température minimal de source
        /// <summary>
        /// Set to 1 when the compressor is not in continuous mode, which reduces the part-load
        /// formulas to plain on/off proportionality.
        /// </summary>
        private double LRcontmin = 0; // limite min fonctionnement compresseur à pleine vitesse sans mode cycle marche/arret
        private double CCP_LRcontmin = 0; // COP aux limites de fonctionnement
        private double Deq = 0; // taux de disspation des cycles courts
        private double Dfou0 = 0; //puissance fournie à partir de laquelle les cycles courts sont éliminés du fonctionnement du compresseur
        #endregion

        #region MISES A JOUR DANS LA METHODE Initialise()        
        public double Theta_amb { get; set; }
        public int IdEcs_Seul { get; set; }
        /// <summary>
        /// Fraction of the pivot absorbed power counted as auxiliary power: m_Paux = Taux *
        /// Pabs_Nom.
        /// </summary>
        protected double Taux = 0;
        protected double Pabs_Nom = 0; // en kW
        protected double Qreqact = 0; // Besoins de chauffage non satisfaits ramenés à 1 m2 de couverture utile, en kWh
        protected E_Lim_T Lim_Theta;
        protected double Theta_Max_Av = 0; // (°C) Température d'eau en sortie de charge maximale que peut produire la CET
        protected double Theta_Min_Am = 0; // (°C) Température amont de la source minimale pour que la CET fonctionne en CH ou en ECS
        protected double[] m_Val_Theta_Amont;
        protected double[] m_Val_Theta_Aval;
        /// <summary>
        /// Rows follow m_Val_Theta_Aval (outlet water temperature) and columns follow
        /// m_Val_Theta_Amont (source temperature); both matrices are rebuilt from the pivot on each
        /// Initialise.
        /// </summary>
        protected double[,] m_Matrice_Performances;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        protected double m_Val_Cop_Ecs = 0; // COP au point pivot pour l'ECS déduits des informations disponibles
        protected double m_Val_Pabs_Ecs = 0; // Puissance électrique absorbée au point pivot en Ecs
        protected int m_pivot_am = 0; // Identifiant du point pivot de la matrice des COP  (température de source amont)
        protected int m_pivot_av = 0; // Identifiant du point pivot de la matrice des COP (température d'eau de sortie du générateur)
        /// <summary>
        /// Chosen once in Initialise from the compressor mode, so the hourly path calls the right
        /// part-load routine without testing the mode again.
        /// </summary>
        private delegate void D_Calcul_Performance_Charge_Partielle();
        private D_Calcul_Performance_Charge_Partielle Calcul_Perf_Charge_Partielle;
        /// <summary>
        /// Cnnav factors scale the pivot value per row and Cnnam factors per column; the factors at
        /// the pivot indices are 1, so the pivot value survives the fill.
        /// </summary>
        private double[] Cnnav_COP;
        private double[] Cnnam_COP;
        private double[] Cnnav_Pabs;
        private double[] Cnnam_Pabs;
        private double COP_util_max_Ecs = 0; // [RT-4]1.9
        protected int m_Nb_Theta_Amont = 0;
        /// <summary>
        /// Bracketing indices are 1-based (callers subtract 1 to index the matrices), and
        /// m_CTheta_Am / m_CTheta_Av hold the weight of the second bracketing point.
        /// </summary>
        protected int m_I_Theta_Am_1 = 0;
        protected int m_I_Theta_Am_2 = 0;
        protected double m_Theta_Am_1 = 0;
        protected double m_Theta_Am_2 = 0;
        protected double m_CTheta_Am = 0;
        protected int m_Nb_Theta_Aval = 0;
        protected double m_Theta_Av_1 = 0;
        protected double m_Theta_Av_2 = 0;
        protected int m_I_Theta_Av_1 = 0;
        protected int m_I_Theta_Av_2 = 0;
        protected double m_CTheta_Av = 0;
        /// <summary>
        /// Suffix _pc is full load and _LR the hour's load ratio; powers are in kW per unit of
        /// Rdim, equal to kWh over the one-hour step.
        /// </summary>
        protected double m_Pabs_pc = 0;
        protected double m_Pfou_pc = 0;
        protected double m_Pcomp_pc = 0;
        protected double m_COP_pc = 0;
        protected double m_Pfou_LR = 0;
        protected double m_LR = 0;
        protected double m_Pcomp_LR = 0;
        protected double m_Pcompma = 0;
        protected double m_COP_LR = 0;       
        protected double m_Pabs_LR = 0;
        protected double m_Pcomp_LRcontmin = 0;
        protected double m_LR_cycl = 0;
        protected double m_CCP_LRcontmin_net = 0;
        protected double m_COP_LR_net = 0;
        protected double m_COP_pc_net = 0;
        protected double m_Paux = 0; // (kW) Puissance électrique du compresseur hors consommation du compresseur et du dégivrage
        #endregion
        
        #region Propriétés

        public T5_Elvilio_TELDATIA_CET_Moteur()
        {
            // Created here because Init_OnNewHour clears Q_Cef_Ecs and Run_Ecs and Run_Ch index
            // into both without a null check.
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~T5_Elvilio_TELDATIA_CET_Moteur()
        {
            this.Q_Cef_Ecs = null;
            this.Q_Cef_Ch = null;
        }

        public NORBEMEX_Data_Generateur Data { 
            get { return _Data; }
            // The cast throws InvalidCastException if handed a NORBEMEX_Data_Generateur of any
            // other concrete type.
            set { _Data = (T5_Elvilio_TELDATIA_CET_Data)value; } 
        }
        public IMoteur_Source_Amont Source_Amont {get;set;}
        public double Theta_amont {get;set;}
        public double Waux_Am { get; set; }
        
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return this._Data.Id_Fou_Gen; }
        }

        public RT_Types_Energies Id_En_Gen
        {
            // This key is where Run_Ecs and Run_Ch write consumption, so all consumption is booked
            // as electricity.
            get { return RT_Types_Energies.Electricite; }
        }
        
        public double Pn_Gen_Ch {get;set;}
        public double Pn_Gen_Ecs { get; set; }
        public double Pmax {get;set;}         
        public double Q_cons {get;set;}
        public double Q_fou {get;set;}
        public double Qprelec { get; set; }
        public double Qrest {get;set;}
        public double Taux_Charge {get;set;}
        public double R_fonctecs {get;set;}
        public double Waux_Pro { get; set; }
        public double Phi_vc {get;set;}
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public double Phi_Rejet { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; }

#endregion

        #region Mise a jour des calculs
        public void Initialise()
        {            
            double e, t, Asin;
            // Calcul des theta base (theta moyen mensuel de la source)
            if (_Data.Gest_2nd_Ch == T5_Elvilio_TELDATIA_CET_Data.E_Gest_2nd_Ch.Temperature_Retour_Constante)
            {
                // Only the constant-return-temperature mode uses the data's maximum source
                // temperature; any other mode uses a fixed 25 °C.
                theta_max_source = _Data.theta_max_source;
            }
            else
            {
                theta_max_source = 25;
            }
            e = (this.theta_min_source + this.theta_max_source) / 2;
            t = (this.theta_max_source - this.theta_min_source) / 2;
            Asin = Math.PI * (1.5 - this.Id_mois_mini_source);
            // Sinusoid with mean e and half-amplitude t; with the 25 °C maximum, e = 22.5, t = 2.5
            // and Asin ≈ π/3, so month 1 gives sin(π/6 + π/3) = 1, i.e. 25 °C, and month 7 gives
            // sin(3π/2) = -1, i.e. 20 °C.
            for (int i = 1; i <= 12; i++) this.theta_b[i] = e + t * Math.Sin(2 * Math.PI * i / 12 + Asin);

            this.IdEcs_Seul = 1;
            Deq = Deq_conventionnel;
            Dfou0 = Dfou0_Ecs;
            // The pivot absorbed power scales the whole absorbed-power matrix; zero would zero
            // full-load output and make the load ratio m_Pfou_LR / m_Pfou_pc divide by zero.
            if (_Data.Val_Pabs_Ecs == 0) throw new ArgumentException("La valeur de la puissance absorbée au point pivot du CET ne peut être nulle.");

            // These bounds test the data field whichever branch above set theta_max_source, so the
            // value must lie within 20 to 35 °C in every mode.
            if (_Data.theta_max_source > 35) throw new ArgumentException("La température maximale annuelle de la source amont ne peut excéder 35°C.");
            if (_Data.theta_max_source < 20) throw new ArgumentException("La température maximale annuelle de la source amont ne peut être inférieure à 20°C.");

            // Limites de fonctionnement des compresseurs
            if (_Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {                
                if (_Data.Statut_Fonctionnement_Continu  == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                    {
                        LRcontmin = LRContMin_Elec_Default;
                        CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                    }
                    else if (_Data.Statut_Fonctionnement_Continu  == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                    {
                        // Example: a justified LRcontmin of 0.3 becomes 0.35 and a justified CCP
                        // of 1 becomes 0.9.
                        LRcontmin = _Data.LRcontmin + LRContMin_Correction; //[RT-17]1.12
                        CCP_LRcontmin = _Data.CCP_LRcontmin * CcpLRContMin_Correction;
                    }
                    else if (_Data.Statut_Fonctionnement_Continu  == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                    {
                        LRcontmin = _Data.LRcontmin;
                        CCP_LRcontmin = _Data.CCP_LRcontmin;
                         // LRcontmin divides in m_LR_cycl and in both part-load routines, so a
                         // certified zero is rejected.
                         if (LRcontmin == 0) throw new ArgumentException("La valeur certifiée de LRcontmin ne peut être nulle, changer son statut ou sa valeur.");
                    }
                    else throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            else
            {
                // With both at 1 the cycling routine gives compressor power exactly proportional
                // to the load ratio, plus the cycling loss.
                LRcontmin =1; 
                CCP_LRcontmin=1;
            }
            // Calcul du Taux
            if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                Taux = Taux_ChEcs_Default;
            }
            else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                // Example: a justified rate of 0.02 becomes 0.022.
                Taux = _Data.Taux * Taux_Correction;
            }
            else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                Taux = _Data.Taux;
            }
            else throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

           
            // Choix de la méthode de calcul de la performance en charge partielle
            if (_Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) this.Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_Mode_Continu;
            else if (_Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur) this.Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            else if (_Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Valeur_Par_Defaut) this.Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            else throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");


            // Création des matrices de puissance
            m_Matrice_Performances = new double[7, 4];
            m_Matrice_Puissance_Absorbee_Pleine_Charge = new double[7, 4];
            // Grid is 5 to 65 °C outlet by 20 to 35 °C source; the pivot indices (4, 1) select 45
            // °C outlet and 25 °C source.
            m_Val_Theta_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
            m_Nb_Theta_Aval = 7;
            m_Val_Theta_Amont = new double[] { 20, 25, 30, 35 };
            m_Nb_Theta_Amont = 4;
            m_pivot_av = 4;
            m_pivot_am = 1;
            // Caps the pivot COP: the default status gives 0.8 * 3.7 = 2.96, and a declared COP
            // becomes min(0.8 * declared, 3.7).
            COP_util_max_Ecs = 3.7;
            Cnnav_COP = new double[] { 1.8, 1.6, 1.4, 1.2, 1, 0.8, 0.6 };
            Cnnam_COP = new double[] { 0.9, 1, 1.1, 1.2 };
            Cnnav_Pabs = new double[] { 1.4, 1.3, 1.2, 1.1, 1, 0.9, 0.8 };
            Cnnam_Pabs = new double[] { 0.95, 1, 1.05, 0.9 };
           
            Theta_Max_Av = _Data.Theta_Max_Av_Ecs;
            Theta_Min_Am = _Data.Theta_Min_Am_Ecs;
            Lim_Theta = _Data.Lim_Theta_Ecs;
            Create_Matrice_Pac_eau_eau_Ecs_Teldatia();
            // Example: pivot Pabs 1 kW and COP 2.96 give Pn_Gen_Ecs = 2.96 kW and, with the
            // default rate, m_Paux = 0.02 kW; heating power stays 0 because this unit only serves
            // hot water.
            Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am];
            Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] * m_Matrice_Performances[m_pivot_av, m_pivot_am];
            Pn_Gen_Ch = 0;
            m_Paux = Taux * Pabs_Nom;
            Pmax = Pn_Gen_Ecs;
        }

        /// <summary>
        /// Zeroes both matrices, writes the pivot COP and Pabs, then for each row sets the
        /// pivot-column value from the pivot times the row factor and every column from that value
        /// times the column factor. Zeroing first is what lets the == 0 tests recognise the pivot
        /// row, which keeps its own value.
        /// </summary>
        private void Create_Matrice_Pac_eau_eau_Ecs_Teldatia()
        {
            int i;
            // Initialisation des matrices de puissance
            for (i = 0; i < m_Nb_Theta_Aval; i++)
            {
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    m_Matrice_Performances[i, j] = 0;
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = 0;
                }
            }

            m_Val_Pabs_Ecs = _Data.Val_Pabs_Ecs; // Pabs (kW) pour Ecs au point pivot
            // A status matching none of the branches leaves m_Val_Cop_Ecs at its previous value (0
            // on the first call).
            if (_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.Valeur_Par_Defaut)
            {
                m_Val_Cop_Ecs = 0.8 * COP_util_max_Ecs;
            }
            else if (_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.Valeur_Declaree)
            {
                m_Val_Cop_Ecs = Math.Min(0.8 * _Data.Val_Cop_Ecs, COP_util_max_Ecs);
            }
            else if (_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.Valeur_Justifiee)
            {
                m_Val_Cop_Ecs = 0.9 * _Data.Val_Cop_Ecs;
            }
            else if (_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.Valeur_Certifiee)
            {
                m_Val_Cop_Ecs = _Data.Val_Cop_Ecs;
            }
            m_Matrice_Performances[m_pivot_av, m_pivot_am] = m_Val_Cop_Ecs;
            m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] = m_Val_Pabs_Ecs;
            i = 0;
            
            // Matrice COP
            for (; i < m_Nb_Theta_Aval; i++)
            {
                if (m_Matrice_Performances[i, m_pivot_am] == 0)
                {
                    // Example with the default pivot COP 2.96: row 0 (5 °C) gets 2.96 * 1.8 =
                    // 5.328 in the pivot column.
                    m_Matrice_Performances[i, m_pivot_am] = m_Matrice_Performances[m_pivot_av, m_pivot_am] * Cnnav_COP[i];
                }
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    // The pivot column must be filled before this loop because every column reads
                    // it; the loop also rewrites the pivot column, but Cnnam_COP[1] = 1 leaves it
                    // unchanged. Example: row 0, column 0 gives 5.328 * 0.9 ≈ 4.795.
                    m_Matrice_Performances[i, j] = m_Matrice_Performances[i, m_pivot_am] * Cnnam_COP[j];
                }
                if (m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] == 0)
                {
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] * Cnnav_Pabs[i];
                }

                // Matrice puissance absorbée
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    // Example with pivot Pabs 1 kW: row 0 gets 1.4 kW in the pivot column, and
                    // column 3 gets 1.4 * 0.9 = 1.26 kW.
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] * Cnnam_Pabs[j];
                }
            }

        }
        public void Termine(object sender, System.EventArgs e) { }
        #endregion

        #region Appel par pas horaire
        /// <summary>
        /// Zeroing here means an hour in which Calcul_PAC_ON does not run leaves m_Pfou_pc and
        /// Qreqact at 0, so Run_Ecs reports Pmax = 0 and no remaining need for that hour.
        /// </summary>
        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            mtheta_amont_considere = 0;
            Phi_rejet_ECS = 0;
            // Q_Cef_Ch is not cleared here because Run_Ch overwrites its electricity entry itself.
            this.Q_Cef_Ecs.Clear();
            Recup_Qreq_ECS = 0;
            Theta_aval_ECS = 0;
            Qreqact = 0;
            Q_fou_ECS = 0;
            Q_cons_ECS = 0;
            Q_rest_ECS = 0;
            
            // Sorties de la méthode Calcul_PAC_ON()
            m_I_Theta_Am_1 = 0;
            m_I_Theta_Am_2 = 0;
            m_Theta_Am_1 = 0;
            m_Theta_Am_2 = 0;  
            m_CTheta_Am = 0;
            m_Theta_Av_1 = 0;
            m_Theta_Av_2 = 0;  
            m_I_Theta_Av_1 = 0;
            m_I_Theta_Av_2 = 0;  
            m_CTheta_Av = 0;
            m_Pabs_pc = 0;
            m_Pfou_pc = 0;
            m_Pcomp_pc = 0;
            m_COP_pc = 0;
            m_Pfou_LR = 0;
            m_LR = 0;
            m_Pcomp_LR = 0;
            m_Pcompma = 0;
            m_COP_LR = 0;       
            m_Pabs_LR = 0;
            m_Pcomp_LRcontmin = 0;
            m_LR_cycl = 0;
            m_CCP_LRcontmin_net = 0;
            m_COP_LR_net = 0;
            m_COP_pc_net = 0;

    }

        /// <summary>
        /// Computes one hour of hot-water production for a need aQreq in Wh at outlet temperature
        /// aTheta_aval, and returns the heat supplied in Wh; Initialise and this hour's
        /// Init_OnNewHour must have run first.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Affectation des variables recupérées
            Recup_Qreq_ECS = aQreq;
            Theta_aval_ECS = aTheta_aval;

            // Attribuer un numero de mois a chaque pas de temps
            if (NumMois.Valeur == RT_Mois.Janvier) nummois_h = 1;
            else if (NumMois.Valeur == RT_Mois.Fevrier) nummois_h = 2;
            else if (NumMois.Valeur == RT_Mois.Mars) nummois_h = 3;
            else if (NumMois.Valeur == RT_Mois.Avril) nummois_h = 4;
            else if (NumMois.Valeur == RT_Mois.Mai) nummois_h = 5;
            else if (NumMois.Valeur == RT_Mois.Juin) nummois_h = 6;
            else if (NumMois.Valeur == RT_Mois.Juillet) nummois_h = 7;
            else if (NumMois.Valeur == RT_Mois.Aout) nummois_h = 8;
            else if (NumMois.Valeur == RT_Mois.Septembre) nummois_h = 9;
            else if (NumMois.Valeur == RT_Mois.Octobre) nummois_h = 10;
            else if (NumMois.Valeur == RT_Mois.Novembre) nummois_h = 11;
            else nummois_h = 12;

            // The source temperature is the month's sinusoid value, so it is constant within a
            // month.
            this.Theta_amont = theta_b[nummois_h]; // affecte a chaque pas de temps une température de source amont
            this.mtheta_amont_considere = Theta_amont;

            // The unit is off when there is no need, or when the temperature limits exclude
            // operation: the "and" mode requires both a too-cold source and a too-hot outlet,
            // while the "or" mode needs only one. Other Lim_Theta values never stop the unit on
            // temperature.
            if ((aQreq == 0) || ((this.Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin) && (mtheta_amont_considere < Theta_Min_Am) && (aTheta_aval > Theta_Max_Av)) || ((Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin) && ((mtheta_amont_considere < Theta_Min_Am) || (aTheta_aval > Theta_Max_Av))))
            {
                this.m_LR = 0;
                this.m_COP_LR = 0;
                this.m_Pfou_LR = 0;
                // An idle unit still draws auxiliary power, so off hours report a consumption of
                // m_Paux.
                this.m_Pabs_LR = m_Paux;
            }
            else
            {
                Calcul_PAC_ON(aQreq, aTheta_aval, mtheta_amont_considere);
            }

            // Full-load heat output in W, not multiplied by Rdim.
            double Pmax_bis = m_Pfou_pc * 1000;
            // kW per unit of Rdim, multiplied by Rdim and 1000, gives Wh over the hour; example:
            // Rdim 2 and m_Pabs_LR 0.5147 give ≈ 1029 Wh.
            Q_cons_ECS = _Data.Rdim * m_Pabs_LR * 1000;
            Q_fou_ECS = _Data.Rdim * m_Pfou_LR * 1000;
            // Qreqact is in kWh per unit of Rdim, converted back to Wh like the other outputs. It
            // is reset to 0 each hour and set only when the generator runs, so off hours report
            // no remaining need.
            Q_rest_ECS = _Data.Rdim * (Qreqact - m_Pfou_LR) * 1000;
            double Phi_rejet_ECS_bis = m_LR;
            // Never positive; example: m_Pabs_LR 0.5147 and m_Pfou_LR 1.48 give -0.9653 * Rdim *
            // 1000 W.
            Phi_rejet_ECS = Math.Min(m_Pabs_LR - m_Pfou_LR, 0) * _Data.Rdim * 1000;
            
            Pmax = Pmax_bis;
            Q_cons = Q_cons_ECS;
            Q_fou = Q_fou_ECS;
            Qrest = Q_rest_ECS;
            // The load ratio m_LR becomes both Taux_Charge and R_fonctecs, and is 0 in off hours.
            this.Taux_Charge = Phi_rejet_ECS_bis;
            R_fonctecs = Taux_Charge;
            Waux_Pro = 0;
            Qprelec = 0;
            Phi_Rejet = Phi_rejet_ECS;
            Phi_vc = Phi_rejet_ECS/0.6;
            double Qelec_depart = Q_fou_ECS;
            Q_Cef_Ecs[Id_En_Gen] = Q_cons;
            return Qelec_depart;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo) 
        {
            double Qelec_depart = 0;
            this.Q_Cef_Ch[Id_En_Gen]=0;
            return Qelec_depart;
        }
        #endregion
        #region Calcul de PAC ON
        /// <summary>
        /// Converts the need to kWh per unit of Rdim (example: 2960 Wh with Rdim 2 gives 1.48).
        /// Full load is computed first because the part-load step reads m_Pfou_pc, m_Pabs_pc and
        /// m_COP_pc.
        /// </summary>
        private void Calcul_PAC_ON( double aQreq, double aTheta_aval, double mtheta_amont_considere)
        {              
            //Ramener les besoins non satisfaits à 1 m2 de couverture utile, kWh/m2.an ou kGER.m2.an
            Qreqact = aQreq / _Data.Rdim / 1000;
            /* Calcul des coefficients de fonctionnement en pleine charge */
            Calcul_COP_Pabs_Pfou_Pleine_Charge(aTheta_aval, mtheta_amont_considere);
            /* Calcul des coefficients de fonctionnement en charge partielle */
            Calcul_COP_Pabs_Pfou_Charge_Partielle();

        }

        /// <summary>
        /// Order matters: bracketing sets the indices and bounds that the coefficients use, and
        /// Pfou needs both the COP and Pabs results.
        /// </summary>
        private void Calcul_COP_Pabs_Pfou_Pleine_Charge(double aTheta_aval, double mtheta_amont_considere)
        {
            Calcul_Theta_Amont(mtheta_amont_considere);
            Calcul_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval, mtheta_amont_considere);
            Calcul_COP_Pleine_Charge();
            Calcul_Pabs_Pleine_Charge();
            Calcul_Pfou_Pleine_Charge();
        }

        /// <summary>
        /// Finds the 1-based grid points bracketing the source temperature; example: 27 °C gives
        /// indices 2 and 3 (25 and 30 °C). Below 20 °C both indices are 1 and the first bound is
        /// the value itself, so the weight is 0 and the first column is used. Above 35 °C both
        /// indices are 4 and the weight is 1, so the last column is used.
        /// </summary>
        private void Calcul_Theta_Amont(double mtheta_amont_considere)
        {
            if (mtheta_amont_considere < m_Val_Theta_Amont[0])
            {
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = mtheta_amont_considere;
                m_Theta_Am_2 = m_Val_Theta_Amont[0];
            }
            else if (mtheta_amont_considere > m_Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = m_Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = mtheta_amont_considere;
            }
            else
            {
                if (m_Nb_Theta_Amont == 1)
                {
                    m_I_Theta_Am_1 = 1;
                    m_I_Theta_Am_2 = 1;
                } else
                {
                    for (int i = 2; i <= m_Nb_Theta_Amont; i++)
                    {
                        if (mtheta_amont_considere <= m_Val_Theta_Amont[i - 1])
                        {
                            m_I_Theta_Am_1 = i - 1;
                            m_I_Theta_Am_2 = i;
                            m_Theta_Am_1 = m_Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                            m_Theta_Am_2 = m_Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                            break;
                        }
                    }
                }
                
            }
        }

        /// <summary>
        /// Same bracketing on the outlet grid; example: 50 °C gives indices 5 and 6 (45 and 55 °C),
        /// and values outside 5 to 65 °C clamp to the first or last row.
        /// </summary>
        private void Calcul_Theta_Aval(double aTheta_aval)
        {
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
            else
            {
                if (m_Nb_Theta_Aval == 1)
                {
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
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Weight of the upper bracketing point, example (27 - 25) / (30 - 25) = 0.4; equal bounds
        /// give 0 instead of dividing by zero.
        /// </summary>
        private void Calcul_Coefficients_interpolation(double aTheta_aval, double mtheta_amont_considere)
        {
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                m_CTheta_Am = 0;
            }
            else
            {
                m_CTheta_Am = (mtheta_amont_considere - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }
            
            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0;
            }
            else
            {
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
            
        }

        /// <summary>
        /// Bilinear interpolation whose four weights sum to 1; example: with a source weight of 0.4
        /// and an outlet weight of 0.5, the weights are 0.3, 0.2, 0.3 and 0.2.
        /// </summary>
        private void Calcul_COP_Pleine_Charge()
        {
            double ATheta_Av = 1 - m_CTheta_Av;
            double ATheta_Am = 1 - m_CTheta_Am;
            m_COP_pc = ATheta_Av * ATheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
               ATheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
               m_CTheta_Av * ATheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
               m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Pabs_Pleine_Charge()
        {
            double ATheta_Av = 1 - m_CTheta_Av;
            double ATheta_Am = 1 - m_CTheta_Am;
            m_Pabs_pc = ATheta_Av * ATheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                ATheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                m_CTheta_Av * ATheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Pfou_Pleine_Charge()
        {
            // Thermal output is the absorbed power times the COP, for example 1 kW * 2.96 = 2.96
            // kW.
            m_Pfou_pc = m_Pabs_pc * m_COP_pc;
        }

        /// <summary>
        /// Supplied heat is capped at full-load output, so m_LR stays within 0 to 1 for a
        /// non-negative need; m_COP_pc_net and m_CCP_LRcontmin_net exclude auxiliary power. Example
        /// with Pabs 1, Paux 0.02, Pfou 2.96 and need 1.48: Pcomp 0.98 and LR 0.5.
        /// </summary>
        private void Calcul_COP_Pabs_Pfou_Charge_Partielle()
        {
            m_Pcomp_pc = m_Pabs_pc - m_Paux;
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux);
            Calcul_Perf_Charge_Partielle();
        }

        /// <summary>
        /// At or above LRcontmin, the net COP moves linearly from COP_pc_net * CCP_net at LR =
        /// LRcontmin to COP_pc_net at LR = 1. Example: LRcontmin 0.4 and CCP 1 give CCP_net = 0.392
        /// / 0.38 ≈ 1.032, so LR 0.5 gives 3.020 * (1 + 0.032 * 0.5 / 0.6) ≈ 3.10 and Pcomp_LR ≈
        /// 0.477.
        /// </summary>
        private void Calcul_Perf_Charge_Partielle_Mode_Continu()
        {
            if (m_LR >= LRcontmin)
            {
                if (LRcontmin < 1)
                {
                    m_COP_LR_net = m_COP_pc_net * (1 + (m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin)));
                } else
                {
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                }
                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                m_Pcompma = 0;
            }
            else
            {
                // Below the limit the compressor cycles: its power at LRcontmin is scaled down and
                // a cycling loss is added.
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
                // 1 - (LRcontmin - LR) / LRcontmin equals LR / LRcontmin, so compressor power is
                // proportional to the load ratio.
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);
                // The loss is 0 at LR_cycl 0 and 1 and largest at 0.5, scaled by Deq / Dfou0.
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }
            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;
            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }


        /// <summary>
        /// Applies the cycling formula at every load ratio. With LRcontmin and CCP at 1, CCP_net is
        /// 1 and Pcomp_LRcontmin equals Pcomp_pc. Example: LR 0.5 gives Pcomp_LR 0.49, Pcompma ≈
        /// 0.98 * 0.5 * 0.25 / 26 ≈ 0.0047, Pabs_LR ≈ 0.5147 and COP_LR ≈ 2.875.
        /// </summary>
        private void Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret()
        {
            m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;
            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }
        #endregion
    }
}
