#nullable enable
#pragma warning disable CS0219, CS0162

using System;
using RE2020.Core.Enums;

namespace RE2020.Core
{
    /// <summary>
    /// Heat-pump backup for domestic hot water. Initialise builds the performance tables from the
    /// declared data. Each Run_Ecs call then interpolates the full-load values and derives the
    /// part-load consumption.
    /// </summary>
    internal class Generateur_Thermo_Elec_ECS : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_ECS
    {
        private const double Cpa = 1006;                  // J /kg.K –> Capacité thermique massique air humide
        internal static readonly double Taux_ChEcs_Default = 0.02;             // Taux retenu pour le double service PAC réversible air/eau avec Chauffage central et appoint électrique à effet joule
        internal static readonly double Taux_Correction = 1.1;                 // cf. (7.2.2.2).S – Valeur du taux T à considérer pour le double service comprenant un chauffe-eau thermodynamique est augmenté forfaitairement de 10%
        private const double Deq_conventionnel = 0.5;                       // NLma particulier à la configuration ECS traduisant le cyclage d'un Chauffe-eau thermodynamique dont l’appoint est le seul chauffage dans le bâtiment
        private const double Dfou0_conventionnel = 26;                      // NLma particulier à la configuration ECS traduisant le cyclage d'un Chauffe-eau thermodynamique dont l’appoint est le seul chauffage dans le bâtiment
        private const double LRContMin_Elec_Default = 0.4;                  // LRContMin conventionnel si ni déclaré dans la table ni justifié
        private const double CCP_LRContMin_Elec_Default = 1;                // CCP_LRcontmin conventionnel si ni déclaré dans la table ni justifié
        private const double LRContMin_Correction = 0.05;                   // Valeur à ajouter pour régulation avec sonde correctement placée
        private const double CcpLRContMin_Correction = 0.9;                 // Valeur à appliquer pour régulation avec sonde correctement placée
        private const double COP_util_max_air_eau_Ecs = 2.7;
        private const double COP_util_max_air_extrait_eau_Ecs = 3.2;
        private const double COP_util_max_air_ambiant_eau_Ecs = 3.1;
        private const double COP_util_max_eau_de_nappe_eau_Ecs = 3.7;
        private const double COP_util_max_eau_glycolee_eau_Ecs = 3.7;


        // Variables
        protected double m_Pcomp_LRcontmin;                                 // Puissance électrique compresseur à l'allure minimale test (COMETH p97)
        protected double m_LR_cycl;                                         // Taux de charge normalisé du compresseur (COMETH p96)
        protected double m_CCP_LRcontmin_net;                               // Coefficient d'amélioration net du COP à pleine charge liée au cyclage du compresseur (COMETH p97)
        protected double m_COP_LR_net;                                      // Coefficient de performance en charge partielle net dans configuration considérée (COMETH p98)
        protected double m_COP_pc_net;                                      // Coefficient de performance à pleine charge dans la configuration considérée (COMETH p97)
        private double m_Paux_Ecs;


        // Delegates
        private delegate void D_Calcul_Performance_Charge_Partielle(double aRat_puiDispo);
        private D_Calcul_Performance_Charge_Partielle Calcul_Performance_Charge_Partielle;

        // Enums
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        ~Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = null;
        }

        // Enums

        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }



        private double LRcontmin { get; set; }

        private double CCP_LRcontmin { get; set; }

        private double Deq { get; set; }

        private double Dfou0 { get; set; }


        public double Paux_Ecs
        {
            get => m_Paux_Ecs;
            set => m_Paux_Ecs = value;
        }

        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            // Variables NLma spécifiques au mode d'utilisation en ECS dans le cas d'un Chauffe-eau thermodynamique on l’appoint est le seul chauffage présent dans
            // le bâtiment. Il n’y a pas de table admise pour le client pour le moment.
            Deq = Deq_conventionnel;                //  0.5;
            Dfou0 = Dfou0_conventionnel;            //  26;
    
            // A default part-load status forces on/off cycling whatever mode is declared. The
            // continuous-mode values below therefore apply only to declared data.
            if (pData.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            }


            // Si le compresseur fonctionne en continu prise en compte
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;                       // 0.4
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;               // 1
                }
                else if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified values are penalised: a declared LRcontmin of 0.3 and CCP of 1.2
                    // become 0.35 and 1.08.
                    LRcontmin = pData.LRcontmin + LRContMin_Correction;       // + 0.05;
                    CCP_LRcontmin = pData.CCP_LRcontmin * CcpLRContMin_Correction;  // * 0.9
                }
                else if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = pData.LRcontmin;
                    CCP_LRcontmin = pData.CCP_LRcontmin;
                }
                else
                {
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            }
            else
            {
                // Outside continuous mode, LRcontmin 1 sends every load below full load to the
                // cycled branch, and CCP 1 adds no improvement.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            
            if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                //valeur par défaut
                Taux = Taux_ChEcs_Default;
            }
            else if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                // valeur justifiée
                // Attention : On ne code pas les cas conceptuellement imprécis comme aénérateur non à double service/non à double service
                //  Puisqu'en théorie taux est saisi seulement pour le double service mais peut sortir d'EXERCICE PréREglementaire
                Taux = pData.Taux * Taux_Correction;
            }
            else if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                Taux = pData.Taux;
            }
            else
            {
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }

            Theta_Max_Av      = pData.Theta_Max_Av_Ecs;
            Theta_Min_Am      = pData.Theta_Min_Am_Ecs;
            Lim_Theta        = pData.Lim_Theta_Ecs;

            // Selon le système thermodynamique trouvé on ouvre un document spécifique : 
            //      Pac air extérieur eau,
            if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_exterieur_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs,
                    (int)pData.Statut_Val_Pivot_Ecs,
                    pData.Val_Pabs_Ecs,
                    pData.Val_Cop_Ecs,
                    COP_util_max_air_eau_Ecs,
                    pData.Pabs_Ecs,
                    pData.Performance_Ecs,
                    pData.COR_Ecs,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Eau_Ecs,
                    (int)pData.Theta_Amont_Air_Eau_Ecs
                );
                // Nominal absorbed power and output are read from table cell [4, 2], and
                // Pn_Gen_Ecs is absorbed power times COP at that cell. The column differs per
                // source type and must match the layout built by Outils_Prepro_Generateur.
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * m_Matrice_Performances[4, 2];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_de_nappe_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs,
                    (int)pData.Statut_Val_Pivot_Ecs,
                    pData.Val_Pabs_Ecs,
                    pData.Val_Cop_Ecs,
                    COP_util_max_eau_de_nappe_eau_Ecs ,
                    pData.Pabs_Ecs,
                    pData.Performance_Ecs,
                    pData.COR_Ecs,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Eau_De_Nappe_Eau_Ecs,
                    (int)pData.Theta_Amont_Eau_De_Nappe_Eau_Ecs
                );
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * m_Matrice_Performances[4, 1];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_glycolee_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs,
                    (int)pData.Statut_Val_Pivot_Ecs,
                    pData.Val_Pabs_Ecs,
                    pData.Val_Cop_Ecs,
                    COP_util_max_eau_glycolee_eau_Ecs,
                    pData.Pabs_Ecs,
                    pData.Performance_Ecs,
                    pData.COR_Ecs,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge
                );
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * m_Matrice_Performances[4, 1];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_sol_eau)
            {
                // For the ground-source case, nominal output and absorbed power come back through
                // ref instead of being read from a table cell.
                Double m_Pn = 0.0;
                Double m_Pabs_Nom = 0.0;
                Double m_COP_ma = 3.0;
                Int32[] m_Coefs_Tc = new[] { 4, 2 };
                Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs,
                     (int)pData.Statut_Val_Pivot_Ecs,
                    m_Coefs_Tc,
                    pData.Pabs_Ecs,
                    ref m_Pabs_Nom,
                    (int)pData.Theta_Aval_Sol_Eau_Ecs,
                    (int)pData.Theta_Amont_Sol_Eau_Ecs,
                    pData.Performance_Ecs,
                    ref m_Matrice_Performances,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    pData.COR_Ecs,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    pData.Val_Pabs_Ecs,
                    pData.Val_Cop_Ecs,
                    m_COP_ma,
                    ref m_Pn
                );
                Pn_Gen_Ecs = m_Pn;
                Pabs_Nom = m_Pabs_Nom;
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_extrait_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_extrait_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs,
                    (int)pData.Statut_Val_Pivot_Ecs,
                    pData.Val_Pabs_Ecs,
                    pData.Val_Cop_Ecs,
                    COP_util_max_air_extrait_eau_Ecs,
                    pData.Pabs_Ecs,
                    pData.Performance_Ecs,
                    pData.COR_Ecs,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Extrait_Eau_Ecs,
                    (int)pData.Theta_Amont_Air_Extrait_Eau_Ecs
                );
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 3];
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * m_Matrice_Performances[4, 3];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_ambiant_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_Air_Ambiant_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs,
                    (int)pData.Statut_Val_Pivot_Ecs,
                    pData.Val_Pabs_Ecs,
                    pData.Val_Cop_Ecs,
                    COP_util_max_air_ambiant_eau_Ecs,
                    pData.Pabs_Ecs,
                    pData.Performance_Ecs,
                    pData.COR_Ecs,
                    ref m_Val_Theta_Amont,
                    ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances,
                    ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Ambiant_Eau_Ecs,
                    (int)pData.Theta_Amont_Air_Ambiant_Eau_Ecs
                );
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * m_Matrice_Performances[4, 2];
            }
            else
            {
                throw new Exception("La valeur prise par Sys_Thermo est inconnue, il doit être compris entre 1 et 6");
            }

            // These counts must be taken after the tables are built, because the temperature
            // bracketing uses them as array bounds.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;


            // Variables et valeurs qui ne sont pas en relation directe avec la PAC
            Pmax = Pn_Gen_Ecs;
            // Depends on Taux and Pabs_Nom being set above. Example: the default Taux 0.02 with
            // Pabs_Nom 1000 W gives 20 W.
            m_Paux_Ecs = Taux * Pabs_Nom;
        }

        /// <summary>
        /// Must run before Run_Ecs. It builds the tables and selects the part-load calculation;
        /// without it the delegate is null.
        /// </summary>
        public void Initialise()
        {
            Convert_Donnees_Generateur();

            // Reads the service from Data, not from the Id_Fou_Gen property, which always returns
            // ECS.
            if (Data.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            {
                Calcul_Performance_Charge_Partielle = Calcul_Performance_Charge_Partielle_ECS_Seule;
            }
            else if (Data.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                Calcul_Performance_Charge_Partielle = Calcul_Performance_Charge_Partielle_Double_Service;
            }
            else
            {
                throw new NotSupportedException("Titre V Appoint thermodynamique: cette valeur du paramètre Id_Fou_Gen est invalide.");
            }
        }

        /// <summary>
        /// Order matters. The full-load COP step sets the interpolation indices and weights that
        /// the absorbed-power step reuses, and delivered power needs both results.
        /// </summary>
        protected override void Calcul_Differencie(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge();
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            Double m_CTheta_Av_compl = 1 - m_CTheta_Av;
            Double m_CTheta_Am_compl = 1 - m_CTheta_Am;

            // Bilinear interpolation with the same 1-based indices and weights as the full-load
            // COP. Rows are downstream temperatures, columns upstream ones.
            m_Pabs_pc = m_CTheta_Av_compl * m_CTheta_Am_compl * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                      m_CTheta_Av_compl * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                      m_CTheta_Av * m_CTheta_Am_compl * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                      m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(Double aRat_puiDispo)
        {
            // m_Paux here still holds the value from the previous finalisation, because it is
            // recalculated only at the end of each part-load calculation.
            m_Pcomp_pc = m_Pabs_pc - m_Paux * aRat_puiDispo;
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            // Delivered power is capped at full-load output, so for a non-negative demand m_LR
            // never exceeds 1. The unmet share is reported as Qrest.
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        private void Calcul_Performance_Charge_Partielle_ECS_Seule(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // Load rate relative to the minimum continuous rate: LRcontmin 0.4 and m_LR 0.2 give
            // 0.5. It is used only on the cycled branch below.
            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;

            //!!!Dans la suite on applique des coefficients correctifs de type "pinçement" intégrés aux tables
            //!!!sur base de la méthode de calcul des variables (CCP_LRcontmin, DFOU0 et DEQ) fournie au GARTARA pour
            //!!!vérification
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            //'Compresseur fonctionnant en mode cyclé par détermination logique de Lrcontmin en partie supérieure à zéro
            if (m_LR >= LRcontmin)
            {
                // LRcontmin is exactly 1 outside continuous mode. This branch keeps the blend
                // above from dividing by zero, and the factor is then applied whole.
                if (LRcontmin < 1)
                {
                    // Linear blend of the improvement factor: it equals m_CCP_LRcontmin_net at
                    // m_LR = LRcontmin and 1 at full load. Example: COP_pc_net 3, net CCP 1.1,
                    // LRcontmin 0.4 and m_LR 0.7 give 3 × (1 + 0.1 × 0.5) = 3.15.
                    m_COP_LR_net = m_COP_pc_net * (1 + (m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin)));
                }
                else
                {
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                }
                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                m_Pcompma = 0;
            }
            else //'Compresseur fonctionnant en mode cyclé
            {
                // Below the minimum continuous rate the compressor cycles. Its power at LRcontmin
                // is the base, scaled down in proportion to m_LR / LRcontmin.
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);
                // The cycling penalty m_LR_cycl × (1 − m_LR_cycl) is zero at zero load and at
                // LRcontmin, and peaks at m_LR_cycl = 0.5. With Deq 0.5 and Dfou0 26 the peak is
                // 0.5 × 0.25 / 26 ≈ 0.0048 of m_Pcomp_LRcontmin.
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }
            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;

            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        private void Calcul_Performance_Charge_Partielle_Double_Service(Double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // In double service, compressor power scales linearly with the load rate and carries
            // no cycling penalty.
            m_Pcomp_LR = m_LR * m_Pcomp_pc;
            m_Pcompma = 0;

            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // Auxiliary power follows the load rate, except when IdEcs_Seul is 1: then the full
            // Paux_Ecs is drawn at any load. Example: Paux_Ecs 20 W, m_LR 0.25 and IdEcs_Seul 0
            // give 5 W.
            m_Paux = m_LR * m_Paux_Ecs + (IdEcs_Seul * (1 - m_LR) * m_Paux_Ecs);
            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;
            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }

        protected override void Calcul_Final_Donnees_Sortie(Double aQreq)
        {
            Taux_Charge = m_LR;

            Q_cons = Data.Rdim * m_Pabs_LR; //'Q_cons en kWh,par défaut la valeur est exprimée en Wh

            Q_fou = Data.Rdim * m_Pfou_LR; //'Q_fou en kWh,par défaut la valeur est exprimée en Wh
            Eta_eff = m_COP_LR;
            // Demand left unmet at full-load output, in energy units.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR); //'Qrest en kWh,par défaut la valeur est exprimée en Wh

            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);
            Pmax = m_Pfou_pc;

            // On assigne directement le taux de charge du regroupement production de chaleur ECS enfant du générateur thermodynamique
            R_fonctecs = m_LR;
        }

        #region IMoteur_Consommation_Ecs
        public Int32 IdEcs_Seul { get; set; }

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get => RT_Types_Fonctionnements_Generateur.ECS;
        }
        #endregion

        #region IMoteur_Service_ECS
        public double Pn_Gen_Ecs { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public double R_fonctecs { get; private set; }

        public int IdGnr_ecs_saisonnier { get; set; }

        /// <summary>
        /// Returns the delivered energy. The absorbed energy is booked in Q_Cef_Ecs under the
        /// electricity key.
        /// </summary>
        public Double Run_Ecs(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
        {
            // Reset energies
            Q_Cef_Ecs.Clear();

            // Initialisation valeurs de sortie
            Init_Variables();

            // The demand is turned into a mean power over the step by dividing by Rdim.
            // Calcul_Final_Donnees_Sortie multiplies every output back by Data.Rdim.
            Qreqact = aQreq / pData.Rdim;

            // Calcul si besoin généré
            if (aQreq == 0 ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av) ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont < Theta_Min_Am || aTheta_aval > Theta_Max_Av)))
            {
                // Arrêt Pac
                m_LR = 0;
                m_COP_LR = 0;
                m_Pfou_LR = 0;
                // When stopped, an ECS-only generator still draws the full auxiliary power. This
                // matches the finalisation formula at m_LR = 0.
                if (IdEcs_Seul == 1)
                {
                    m_Pabs_LR = m_Paux_Ecs; // Consommations auxiliaire si ECS
                }
                else
                {
                    m_Pabs_LR = 0;
                }
            }
            else
            {
                // Calcul Fonctionnement Pac
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }
            Calcul_Final_Donnees_Sortie(aQreq);

            // Set consommations
            Q_Cef_Ecs[this.Id_En_Gen] = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }
        #endregion
    }
}
