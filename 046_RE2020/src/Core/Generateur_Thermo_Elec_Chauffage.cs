/*
 * Models a thermodynamic generator serving heating. Initialise first turns the declared data into
 * emitter, compressor-mode, auxiliary-rate and performance-matrix settings, and binds the
 * part-load routine that matches the compressor mode. Run_Ch is then called at each step. It
 * divides the demand by Rdim and either stops the machine, so that only the auxiliaries draw
 * power, or runs Calcul_Differencie. That chain yields full-load performance, absorbed and
 * delivered power, then part-load absorbed power, and every output is finally multiplied back by
 * Rdim. The m_ fields pass intermediate results from step to step within one call, so the order of
 * calls matters.
 */
using System;
using RE2020.Core.Enums;

namespace RE2020.Core
{
    /// <summary>
    /// Classe du Generateur Thermodynamique pour le chauffage mono poste
    /// </summary>
    internal class Generateur_Thermo_Elec_Chauffage : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_Chauffage
    {
        #region Variables
        /// <summary>
        /// Used as the Deq factor in the on/off cycling loss m_Pcompma; Convert_Donnees_Generateur
        /// copies it into Deq whatever the data says.
        /// </summary>
        private const double Deq_conventionnel = 0.5;
        private const double Cpa = 1006; //Chaleur massique de l'air [J/kg/K]
        /// <summary>
        /// Applied only in continuous compressor mode when Statut_Fonctionnement_Continu is
        /// Valeur_Par_Defaut.
        /// </summary>
        private const double LRContMin_Elec_Default = 0.4;
        private const double CCP_LRContMin_Elec_Default = 1.0;

        /// <summary>
        /// Penalties on justified, not certified, values: LRcontmin is raised by 0.05 and
        /// CCP_LRcontmin is scaled by 0.9, so 0.3 and 0.95 become 0.35 and 0.855.
        /// </summary>
        private const double LRContMin_Correction = 0.05;
        private const double CcpLRContMin_Correction = 0.9;

        /// <summary>
        /// Caps passed to the matrix builder of the matching source type; the sol-eau builder
        /// receives none.
        /// </summary>
        private const double COP_util_max_air_eau_Ch = 3.5;
        private const double COP_util_max_eau_de_nappe_eau_Ch = 4.7;
        private const double COP_util_max_eau_glycolee_eau_Ch = 3.7;

        /// <summary>
        /// Auxiliary rate later multiplied by Pabs_Nom; a justified rate is multiplied by
        /// Taux_Correction, so 0.03 becomes 0.033.
        /// </summary>
        internal static readonly double Taux_ChEcs_Default = 0.02;
        internal static readonly double Taux_Correction = 1.1;
        #endregion Variables

        #region Proprietes_Principales
        /// <summary>
        /// Données typées pour l'accès aux propriétés de this.Data
        /// </summary>
        protected BRAROTO_Appoint_Thermodynamique_DS_Data pData => Data as BRAROTO_Appoint_Thermodynamique_DS_Data;

        /// <summary>
        /// Set once in Convert_Donnees_Generateur, where it also seeds Pmax.
        /// </summary>
        public double Pn_Gen_Ch { get; private set; }
        /// <summary>
        /// Cleared at the start of every Run_Ch, so it only holds the current step's consumption,
        /// stored under Id_En_Gen.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        #endregion Proprietes_Principales

        #region Proprietes_Secondaires
        /// <summary>
        /// Forced to on/off cycling when the partial-load status is default; it decides both the
        /// LRcontmin values and which delegate Initialise binds.
        /// </summary>
        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        /// <summary>
        /// Both LRcontmin and CCP_LRcontmin are 1 outside continuous mode, which reduces the
        /// part-load formulas to plain cycling.
        /// </summary>
        private double LRcontmin;
        private double CCP_LRcontmin;
        private double Deq;
        /// <summary>
        /// Set from the emitter type; it divides the cycling loss, so a larger value gives a
        /// smaller loss for the same load ratio.
        /// </summary>
        private double Dfou0; //puissances frigorifiques pour les emetteurs de chaleur spécifiés
        #endregion Proprietes_Secondaires

        protected double m_Pcomp_LRcontmin;
        /// <summary>
        /// Load ratio relative to LRcontmin, i.e. m_LR / LRcontmin.
        /// </summary>
        protected double m_LR_cycl;
        #region Proprietes_Calculees
        protected double m_CCP_LRcontmin_net;
        protected double m_COP_LR_net;
        protected double m_COP_pc_net;

        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);
        /// <summary>
        /// Stays null until Initialise binds it, so Run_Ch must not reach a non-zero partial load
        /// before Initialise has run.
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;
        #endregion Proprietes_Calculees

        #region CONSTRUCTEUR/DESTRUCTEUR
        public Generateur_Thermo_Elec_Chauffage()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }
        ~Generateur_Thermo_Elec_Chauffage()
        {
            Q_Cef_Ch = null;
        }
        #endregion CONSTRUCTEUR/DESTRUCTEUR

        #region METHODES
        /// <summary>
        /// Convertit les données du générateur dans les variables d'entrées de la classe générateur dans les bonnes unités
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            // Only Dfou0 depends on the emitter type; an emitter type not listed below aborts the
            // conversion with an exception.
            Deq = Deq_conventionnel;
            if (pData.Typo_Emetteur_Ch == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
            {
                Dfou0 = 32.0;
            }
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
            {
                Dfou0 = 19.0;
            }
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
            {
                Dfou0 = 6.0;
            }
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.systemes_a_air)
            {
                Dfou0 = 2.0;
            }
            else
            {
                throw new System.Exception("La valeur du type d'emetteur en chauffage n'est pas correctement saisie");
            }

            // A default partial-load status ignores the declared compressor mode and assumes
            // on/off cycling.
            if (pData.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            }

            //Choix des valeurs en fonction du mode de fonctionnement des compresseurs
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                }
                else if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    LRcontmin = pData.LRcontmin + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin * CcpLRContMin_Correction;
                }
                else if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = pData.LRcontmin;
                    CCP_LRcontmin = pData.CCP_LRcontmin;
                }
                else
                {
                    throw new System.Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }


            }
            else
            {
                // With both set to 1, m_LR_cycl equals m_LR and the continuous-mode interpolation
                // never applies.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                Taux = Taux_ChEcs_Default;
            }
            else if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                Taux = pData.Taux * Taux_Correction; //on surdimensionne
            }
            else if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                Taux = pData.Taux;
            }
            else
            {
                throw new System.Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }

            // Limits tested in Run_Ch to decide whether the machine may run at all.
            Theta_Max_Av = pData.Theta_Max_Av_Ch;
            Theta_Min_Am = pData.Theta_Min_Am_Ch;
            Lim_Theta = pData.Lim_Theta_Ch;

            //Définition des puissances absorbées et fournies en pleine charge en CHAUFFAGE en fonction de l'aval et de l'amont
            //Remplissage des matrices des proprietes Perf_Thermo_Data pour les points montages demandés
            if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_exterieur_eau)
            {
                // The builder fills the temperature axes and both matrices through ref; the
                // matrices are indexed [aval, amont], which is how the interpolation reads them.
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ch
                    (
                    pData.Name,
                    (int)pData.Statut_Donnee_Ch,
                    (int)pData.Statut_Val_Pivot_Ch,
                    pData.Val_Pabs_Ch,
                    pData.Val_Cop_Ch,
                    COP_util_max_air_eau_Ch,
                    pData.Pabs_Ch,
                    pData.Performance_Ch,
                    pData.COR_Ch,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Eau_Ch,
                    (int)pData.Theta_Amont_Air_Eau_Ch
                    );

                //Puissance absorbée à -7 / 35, PUISSANCE NOMINALE ABSORBEE 
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3]; //ligne3 (35 °C) et colonne 1(-7 °C)
                // Delivered power is absorbed power times the performance coefficient at the same
                // point; 2 absorbed with a coefficient of 3 gives 6.
                Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * m_Matrice_Performances[1, 3]; //ligne3 (35 °C) et colonne 1(-7 °C) -> la puissance fournie nominale

            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_de_nappe_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ch
                    (
                    pData.Name,
                    (int)pData.Statut_Donnee_Ch,
                    (int)pData.Statut_Val_Pivot_Ch,
                    pData.Val_Pabs_Ch,
                    pData.Val_Cop_Ch,
                    COP_util_max_eau_de_nappe_eau_Ch,
                    pData.Pabs_Ch,
                    pData.Performance_Ch,
                    pData.COR_Ch,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Eau_De_Nappe_Eau_Ch,
                    (int)pData.Theta_Amont_Eau_De_Nappe_Eau_Ch
                    );

                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1]; //ligne1 (10 °C) et colonne/ (10 °C) 
                Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * m_Matrice_Performances[1, 1]; //ligne1 (10 °C) et colonne/ (10 °C)  -> la puissance fournie nominale
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_glycolee_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ch
                    (
                    pData.Name,
                    (int)pData.Statut_Donnee_Ch,
                    (int)pData.Statut_Val_Pivot_Ch,
                    pData.Val_Pabs_Ch,
                    pData.Val_Cop_Ch,
                    COP_util_max_eau_glycolee_eau_Ch,
                    pData.Pabs_Ch,
                    pData.Performance_Ch,
                    pData.COR_Ch,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Eau_Glycolee_Eau_Ch,
                    (int)pData.Theta_Amont_Eau_Glycolee_Eau_Ch
                    );

                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1]; //ligne1 (10 °C) et colonne/ (10 °C) 
                Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * m_Matrice_Performances[1, 1]; //ligne1 (10 °C) et colonne/ (10 °C)  -> la puissance fournie nominale
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_sol_eau)
            {
                // Unlike the other sources, this builder is called statically and returns the
                // nominal delivered and absorbed powers through local ref outputs instead of
                // having them read from the matrices.
                double pm_Pabspc_50_25 = 0;
                double pm_Pabspc_N1 = 0;
                int[] Theta_Amont_Sol_Eau_ChN = { 1, 2 };
                double TempExtCalPoint = 3.8;
                Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ch
                    (
                    pData.Name,
                    (int)pData.Statut_Donnee_Ch,
                    (int)pData.Statut_Val_Pivot_Ch,
                    Theta_Amont_Sol_Eau_ChN,
                    pData.Pabs_Ch,
                    ref pm_Pabspc_N1,
                    (int)pData.Theta_Aval_Sol_Eau_Ch,
                    (int)pData.Theta_Amont_Sol_Eau_Ch,
                    pData.Performance_Ch,
                    ref m_Matrice_Performances,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    pData.COR_Ch,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    pData.Val_Pabs_Ch,
                    pData.Val_Cop_Ch,
                    TempExtCalPoint,
                    ref pm_Pabspc_50_25
                    );

                Pn_Gen_Ch = pm_Pabspc_50_25;
                Pabs_Nom = pm_Pabspc_N1;
            }
            else
            {
                throw new System.Exception("Titre V Appoint Thermodynamique double service: seules les technologies air extérieur - eau, eau de nappe - eau, eau glycolée - eau et sol - eau sont disponibles. Modifier le paramètre Sys_Thermo.");
            }

            // With the default rate of 0.02 and a Pabs_Nom of 3 this gives 0.06; each run then
            // scales it by aRat_puiDispo.
            m_Paux = Taux * Pabs_Nom; //puissance absorbée pour les auxiliaires

            // The axis sizes come from the arrays the builder returned, so they must be read after
            // the branch above.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;

            Pmax = Pn_Gen_Ch; //puissance maximale que peut fournir le générateur
        }

        /// <summary>
        /// Must be called once before Run_Ch, since it converts the data and binds the part-load
        /// delegate; an unsupported compressor mode throws.
        /// </summary>
        public void Initialise()
        {
            Convert_Donnees_Generateur();

            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            }
            else if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                throw new System.NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }
        }

        /// <summary>
        /// Each step reads the fields the previous one wrote, ending with the part-load absorbed
        /// power in m_Pabs_LR.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Bilinear interpolation in the absorbed-power matrix, in which m_CTheta_Av and
        /// m_CTheta_Am are the fractions between the two bracketing rows and columns. The indices
        /// are 1-based, hence the -1. With fractions of 0.25 and 0.5, the four corners weigh 0.375,
        /// 0.375, 0.125 and 0.125, and the sum is then scaled by the availability ratio.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo)
        {
            double cx = 1.0 - m_CTheta_Av;
            double cy = 1.0 - m_CTheta_Am;
            m_Pabs_pc = (cx * cy* Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                      + cx * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                      + m_CTheta_Av * cy* Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                      + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]) * aRat_puiDispo;
        }

        /// <summary>
        /// Zero full-load output or zero demand goes to the auxiliary-only case, which also stops
        /// the load ratio from dividing by a zero m_Pfou_pc.
        /// </summary>
        private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            if ((m_Pfou_pc != 0) && (Qreqact != 0))
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            }
            else
            {
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
            }
        }

        /// <summary>
        /// With no load, only the auxiliaries draw power, scaled by the availability ratio.
        /// </summary>
        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            m_Pabs_LR = m_Paux * aRat_puiDispo;
        }

        /// <summary>
        /// Methode d'initialistion avant lancement du calcul de la charge non nulle et partielle
        /// </summary>
        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            m_Pcomp_pc = m_Pabs_pc - m_Paux * aRat_puiDispo;
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        /// <summary>
        /// Methode pour le calcul de la charge non nulle et partielle en mode de fonctionnement continu
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            // Above LRcontmin, the net COP moves linearly from m_COP_pc_net at full load to
            // m_COP_pc_net times m_CCP_LRcontmin_net at LRcontmin; below it, the machine cycles
            // from its LRcontmin point. For example, with LRcontmin at 0.4, an m_LR of 0.7 uses
            // the factor 1 + (m_CCP_LRcontmin_net - 1) * 0.3 / 0.6. An m_LR of 0.2 gives m_LR_cycl
            // = 0.5 and an m_Pcomp_LR of half m_Pcomp_LRcontmin.
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            // Corrects the declared coefficient for the auxiliaries; with m_Paux at 0, m_Pcomp_pc
            // equals m_Pabs_pc and the result is CCP_LRcontmin itself.
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            if (m_LR >= LRcontmin)
            {
                // With LRcontmin at 1 the interpolation would divide by zero, so the coefficient
                // is applied directly.
                if (LRcontmin < 1.0)
                {
                    m_COP_LR_net = m_COP_pc_net * (1.0 + (m_CCP_LRcontmin_net - 1.0) * ((1.0 - m_LR) / (1.0 - LRcontmin)));
                }
                else
                {
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                }

                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                // Running continuously above LRcontmin adds no cycling loss.
                m_Pcompma = 0.0;
            }
            else
            {
                // Compressor power at the LRcontmin point, scaled linearly down to m_LR. The
                // cycling loss is largest at an m_LR_cycl of 0.5 and is zero at 0 and at 1.
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1.0 - ((LRcontmin - m_LR) / LRcontmin));
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1.0 - m_LR_cycl) / Dfou0;
            }
            // Total absorbed power adds the auxiliaries, scaled by availability, and the cycling
            // loss.
            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        /// <summary>
        /// Methode pour le calcul de la charge non nulle et partielle en fonctionnement cycle marche arrêt
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
        {
            // Same formulas as the continuous case below LRcontmin, with LRcontmin and
            // CCP_LRcontmin both at 1 in this mode. An m_LR of 0.5 gives an m_Pcomp_LR of 0.5 *
            // m_Pcomp_LRcontmin and an m_Pcompma of m_Pcomp_LRcontmin * 0.5 * 0.5 * 0.5 / Dfou0.
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1.0 - ((LRcontmin - m_LR) / LRcontmin));
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1.0 - m_LR_cycl) / Dfou0;

            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        /// <summary>
        /// Scales the per-generator values back up by Data.Rdim; Taux_Charge and Eta_eff return 0
        /// instead of dividing by zero.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            //Le taux de charge
            if (m_Pfou_pc == 0.0)
            {
                Taux_Charge = 0;
            }
            else
            {
                Taux_Charge = m_Pfou_LR / m_Pfou_pc;
            }

            Q_cons = Data.Rdim * m_Pabs_LR;
            Q_fou = Data.Rdim * m_Pfou_LR;
            Eta_eff = (Q_cons == 0) ? 0 : Q_fou / Q_cons;
            // Unmet demand: a Qreqact of 5, an m_Pfou_LR of 4 and an Rdim of 2 give 2.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
            // Math.Min keeps only non-positive values of compressor power plus cycling loss minus
            // delivered heat; any positive difference becomes 0.
            Phi_Rejet = Math.Min(0, ((m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim));
            // Pmax now reports this step's full-load output instead of the nominal value set at
            // conversion.
            Pmax = m_Pfou_pc;
        }

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Chauffage;

        /// <summary>
        /// Called at each step after Initialise; returns the delivered heat Q_fou for the whole
        /// Rdim.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();

            // For example, an aQreq of 10 with an Rdim of 2 gives 5.
            Qreqact = aQreq / pData.Rdim; //Puissance requise en entrée au GV ramenée à la fraction de puissance du générateur en s'affranchissant du rdim
            // The machine stops on zero demand, zero availability, or the temperature limits.
            // Under the AND rule it stops only when the upstream temperature is below its minimum
            // and the downstream one above its maximum; under the OR rule it stops when either
            // happens.
            if ((aQreq == 0) || (aRat_puiDispo == 0) || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av) || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont < Theta_Min_Am || aTheta_aval > Theta_Max_Av))) //Le système ne peut pas fonctionner
            {
                m_LR = 0;
                // When stopped, only the auxiliaries draw power, scaled by availability.
                m_Pabs_LR = aRat_puiDispo * Paux;
                m_Pfou_LR = 0;
            }
            else  //Le système fonctionne
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }
            // Runs after both branches, so the outputs always reflect this call.
            Calcul_Final_Donnees_Sortie(aQreq);

            // Stored under the generator's energy index, scaled by Rdim like the other outputs.
            Q_Cef_Ch[Id_En_Gen] = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }
        #endregion METHODES
    }
}
