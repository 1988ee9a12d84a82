using System;
using System.Linq;
using RT2012.Extensions;
using System.ComponentModel.Composition;

namespace T5_ELTEDOR_MYRIADE
{
    #region ====================================== Générateur_Thermo_Gaz_ECS_base ===============================================
    class Generateur_Thermo_Gaz_ECS_base : Generateur_Thermo_Gaz_MonoPoste_base, IMoteur_Service_ECS
    {
        private delegate void D_Calcul_Performance_Charge_Partielle(double aRat_puiDispo);

        #region Constantes internes

        //CONSTANTES
        private const double Cpa = 1006;                 // Chaleur massique de l'air en J/kgK

        // Valeurs du 01 Mai 2014
        private const double Deq_conventionnel = 2.9;           //Déperdition par le brûleur en conventionnel
        private const double Dfou0_conventionnel = 26;          //Perte à l'arrêt selon la DTR

        //Valeurs par défaut en continu
        private const double LRContMin_Gaz_Default = 0.65;       //Limite basse de puissance de la plage modulante
        private const double CCP_LRContMin_Gaz_Default = 0.75;   // CCP à LR_contmin_ECS en modulant (air extrait VMC Gaz - Paris)

        //Valeurs par défaut et justifiées
        private const double LRContMin_Correction = 0.1;
        private const double CcpLRContMin_Correction = 0.9;

        //Performances Pleine charge définit par le fournisseur
        private const double GUE_util_max_air_eau_Ecs = 2.7;                   // GUE util Max air/eau
        private const double GUE_util_max_air_extrait_eau_Ecs = 3.2;           // GUE util Max air extrait/eau
        private const double GUE_util_max_air_ambiant_eau_Ecs = 3.1;           // GUE util Max air ambiant/eau
        private const double GUE_util_max_eau_de_nappe_eau_Ecs = 3.7;          // GUE util Max eau de nappe/eau
        private const double GUE_util_max_eau_glycolee_eau_Ecs = 2.8;          // GUE util Max eau glycol/eau

        internal static readonly double Taux_ChEcs_Default = 0.02;
        internal static readonly double Taux_Correction = 1.1;

        #endregion

        #region Variables internes

        protected double m_Pgaz_LRcontmin;
        protected double m_LR_rel;        // Charge relative à la charge minimale de modulation
        protected double m_CCP_LRcontmin_net;   //CCP net à LR contmin
        protected double m_GUE_LR_net;         // Performance à la charge LR
        protected double m_GUE_pc_net;

        double m_Paux_Ecs;     //Puissance de l'appoint auxiliaire électrique pour l'ECS, Donnée transmise par l'appoint chauffage

        private D_Calcul_Performance_Charge_Partielle Calcul_Performance_Charge_Partielle;
        #endregion

        #region Variables provenant des données d'entrée
        private E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get; set; }
        private E_Presence_Echangeur Echangeur_Eau_Ch_Fumee { get; set; }
        private E_Fonctionnement_Bruleur Type_cycle { get; set; }

        private double Rdt_comb { get; set; }
        private double Pertes_40deg { get; set; }
        private double Paux0 { get; set; }
        private double LRcontmin { get; set; }
        private double CCP_LRcontmin { get; set; }
        private double Deq { get; set; }
        // Déperditions à l'arrêt mesurées pour comparaison à la valeur de lP
        private double Dfou0 { get; set; }
        #endregion

        #region Constructeurs et Destructeurs

        // Constructeur
        public Generateur_Thermo_Gaz_ECS_base()
            : base()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        // Destructeur
        ~Generateur_Thermo_Gaz_ECS_base()
        {
            Q_Cef_Ecs = null;
        }
        #endregion

        #region Fonctionnalité: Conversion des données pour le calcul
        public double Paux_Ecs { get { return m_Paux_Ecs; } set { m_Paux_Ecs = value; } }

        // Conversion des données d'entrée pour l'appoint thermodynamique gaz ECS Seule
        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            //Valeur par défaut
            Deq = Deq_conventionnel;
            Dfou0 = Dfou0_conventionnel;
            //Fonctionnement Bruleur est alimenté lorsque la generateur est en mode continu
            if (pData.Statut_Bruleur_Ch == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            { Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur; }   //Donnée non utilisée en marche discontinu
            else { Fonctionnement_Bruleur = pData.Fonctionnement_Bruleur_Ch; };

            if (pData.Statut_Echangeur == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut) { Echangeur_Eau_Ch_Fumee = E_Presence_Echangeur.Sans_Echangeur; }
            else { Echangeur_Eau_Ch_Fumee = pData.Echangeur_Eau_Ch_Fumee; }

            // Données du modulateur
            Theta_Max_Av = pData.Theta_Max_Av_Ecs;
            Theta_Min_Am = pData.Theta_Min_Am_Ecs;
            Lim_Theta = pData.Lim_Theta_Ecs;

            if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_glycolee_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs
                    (pData.Name, (int)pData.Statut_Donnee_Ecs, (int)pData.Statut_Val_Pivot_Ecs, pData.Val_Pabs_Ecs, pData.Val_GUE_Ecs, GUE_util_max_eau_glycolee_eau_Ecs,
                     (int)pData.Statut_Paux_Pivot_Ecs, pData.Val_Paux_pc_Ecs, pData.Pconsgaz_Ecs, pData.Performance_Ecs, pData.ValPaux_Ecs, pData.COR_Ecs, ref m_Val_Theta_Amont, ref m_Val_Theta_Aval,
                     ref m_Matrice_Performances, ref m_Matrice_Pconsommation_gaz_Pleine_Charge, ref m_Matrice_Auxiliaires, (int)pData.Theta_Aval_Eau_Glycolee_Eau_Ecs,
                     (int)pData.Theta_Amont_Eau_Glycolee_Eau_Ecs);
                // The nominal cell differs with the matrix layout of each system type: row 4,
                // column 0 here, and row 2, column 1 for groundwater.
                Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[4, 0];
                // Nominal heat output is full-load gas input times full-load performance at the
                // nominal temperatures.
                Pn_Gen_Ecs = m_Matrice_Pconsommation_gaz_Pleine_Charge[4, 0] * m_Matrice_Performances[4, 0];   //Puissance de chauffage unitaire à Theta_Av_nom et Theta_Am_Nom
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_de_nappe_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ecs
                    (pData.Name, (int)pData.Statut_Donnee_Ecs, (int)pData.Statut_Val_Pivot_Ecs, pData.Val_Pabs_Ecs, pData.Val_GUE_Ecs, GUE_util_max_eau_de_nappe_eau_Ecs,
                     (int)pData.Statut_Paux_Pivot_Ecs, pData.Val_Paux_pc_Ecs, pData.Pconsgaz_Ecs, pData.Performance_Ecs, pData.ValPaux_Ecs, pData.COR_Ecs,
                     ref m_Val_Theta_Amont, ref m_Val_Theta_Aval,
                     ref m_Matrice_Performances, ref m_Matrice_Pconsommation_gaz_Pleine_Charge, ref m_Matrice_Auxiliaires, (int)pData.Theta_Aval_Eau_Eau_Ecs, (int)pData.Theta_Amont_Eau_Eau_Ecs);
                Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1];
                Pn_Gen_Ecs = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1] * m_Matrice_Performances[2, 1];   //Puissance de chauffage unitaire à Theta_Av_nom et Theta_Am_Nom
            };

            // These counts are read from the arrays filled by the matrix builder above, so this
            // must follow the build.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;

            // Pmax holds the nominal output until the first run replaces it with the full-load
            // output of that step.
            Pmax = Pn_Gen_Ecs;

            //Puissance fournie par l'auxiliaire electrique
            m_Paux_Ecs = Taux * Pconsogaz_Nom;

            if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
            {   //Modulant
                if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Gaz_Default;
                    CCP_LRcontmin = CCP_LRContMin_Gaz_Default;
                    Paux0 = pData.Paux0;
                    Deq = Deq_conventionnel;
                    Pertes_40deg = pData.Pertes_40deg;
                    // A flue-gas exchanger raises the default combustion efficiency by
                    // Taux_Correction, so 0.80 becomes 0.88.
                    if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur) { Rdt_comb = 0.80; }
                    else { Rdt_comb = 0.80 * Taux_Correction; }
                    // Default stop auxiliary power, linear between 30 at 20 kW and 180 at 400 kW,
                    // held flat outside that range. Example: Pn_Gen_Ecs = 210 gives 30 + 190 * 150
                    // / 380 = 105.
                    if (Pn_Gen_Ecs <= 20) { Paux0 = 30; }
                    else if (Pn_Gen_Ecs < 400) { Paux0 = 30 + (Pn_Gen_Ecs - 20) * (180 - 30) / (400 - 20); }
                    else { Paux0 = 180; }
                }
                else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified values are penalised. Example: a declared LRcontmin of 0.5 becomes
                    // 0.6 and a CCP of 0.8 becomes 0.72, which narrows the modulating range and
                    // lowers its performance.
                    LRcontmin = pData.LRcontmin_Ch + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch * CcpLRContMin_Correction;
                    Paux0 = 1.1 * pData.Paux0;
                    Deq = GUE_util_max_air_ambiant_eau_Ecs;
                    Pertes_40deg = (1.1) * pData.Pertes_40deg;
                    if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur) { Rdt_comb = CcpLRContMin_Correction * pData.Rdt_Comp; }
                    else { Rdt_comb = 0.95 * pData.Rdt_Comp; }
                }
                else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = pData.LRcontmin_Ch;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch;
                    Paux0 = pData.Paux0;
                    Deq = Deq_conventionnel;
                    Pertes_40deg = pData.Pertes_40deg;
                    Rdt_comb = pData.Rdt_Comp;
                }
                else { throw new System.Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2"); }
            }
            else //Pour le fonctionnement en marche/arret, on fixe les variables
            {
                // LRcontmin = 1 makes every step below full load take the cycling branch of the
                // part-load calculation.
                LRcontmin = 1; //En valeur relative
                CCP_LRcontmin = 1;
            }
        }

        // Initialisation
        public void Initialise()
        {
            //Conversion définitive des données d'entrée pour le calcul
            Convert_Donnees_Generateur();

            //Récupération du mode de fonctionnement: Ecs seul ou Double_service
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
        #endregion

        #region Fonctionnalité: Calcul différencié
        /// <summary>
        /// The order matters: full-load performance feeds absorbed power, both feed delivered
        /// power, and all three feed the part-load step.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Calcul spécifique de la performance à pleine charge
            Calcul_Performance_Pleine_Charge(aTheta_aval);

            //Calcul de la puissance absorbée à pleine charge
            Calcul_Puissance_Absorbee_Pleine_Charge();

            //Calcul de la puissance fournie à pleine charge
            Calcul_Puissance_Fournie_Pleine_Charge();

            //Calcul de la performance à charge partielle
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Bilinear interpolation of full-load gas input between the four matrix cells around the
        /// current downstream and upstream temperatures. The indices are 1-based, hence the -1.
        /// Example: with m_CTheta_Av = 0.25 and m_CTheta_Am = 0.5, the cell weights are 0.375,
        /// 0.375, 0.125 and 0.125, which sum to 1.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double lCTheta_Av_inv = 1 - m_CTheta_Av;
            double lCTheta_Am_inv = 1 - m_CTheta_Am;
            m_Pconsogaz_pc = (lCTheta_Av_inv * lCTheta_Am_inv * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1])
                            + (lCTheta_Av_inv * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1])
                            + (m_CTheta_Av * lCTheta_Am_inv * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1])
                            + (m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            m_Pcomp_pc = m_Pconsogaz_pc - m_Paux * aRat_puiDispo;
            // Delivered power is capped at full-load capacity, so m_LR never exceeds 1 when
            // Qreqact is not negative.
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;    // Charge relative sans limitation de fonctionnement
        }

        private void Calcul_Performance_Charge_Partielle_ECS_Seule(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // Load relative to the bottom of the modulating range. Example: LR 0.3 with LRcontmin
            // 0.65 gives about 0.46. It is below 1 only in the cycling branch.
            m_LR_rel = m_LR / LRcontmin;   // Charge rapportée équivalente mais pour les calculs, module_18c reprend la charge rapportée LR
            m_GUE_pc_net = m_Pfou_pc / m_Pcomp_pc;     // Performance nette en pleine charge avec Paux  

            // CCP_LRcontmin_net : conditionnement de plage modulante équivalente, on lui ajoute un Facteur légèrement supérieur à 1 pour pénaliser l'abaissement du fonctionnement
            double d1 = (LRcontmin < 1) ? m_GUE_pc_net * (CCP_LRcontmin - 1) / (1 - LRcontmin) : 0;
            // Factor runs linearly from CCP_LRcontmin at LR = LRcontmin to 1 at full load, because
            // d1 is multiplied and then divided by m_GUE_pc_net. Example: CCP 0.75 and LRcontmin
            // 0.65 give 1 - 0.714 * (1 - LR), which is 0.75 at LR 0.65 and 1 at LR 1.
            m_CCP_LRcontmin_net = 1 + (d1 / m_GUE_pc_net * (1 - m_LR));

            // Above the minimum modulating load the burner modulates with no stop losses. Below
            // it, the burner cycles at LRcontmin and the stop losses are added.
            if (m_LR >= LRcontmin)
            {
                // Fonctionnement modulant >= charge minimale de modulation 
                if (LRcontmin < 1)
                {
                    m_GUE_LR_net = m_GUE_pc_net * m_CCP_LRcontmin_net;      // Performance nette réelle
                }
                else
                {
                    m_GUE_LR_net = m_GUE_pc_net;   // Performance nette réelle
                }
                m_Pgaz_LR = m_Pfou_LR / m_GUE_LR_net;
                m_Pgazma = 0;
            }
            else
            {
                // LR <   Charge minimale de modulation
                m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc_net * m_CCP_LRcontmin_net);
                m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_rel;
                // Cycling losses. Both terms vanish at m_LR_rel = 1 and grow as the burner runs
                // less of the step. Example: at m_LR_rel 0.5 the first term uses 0.25 * Deq /
                // Dfou0 of the gas at LRcontmin, and the second adds half of Pertes_40deg /
                // Rdt_comb.
                m_Pgazma = ((m_Pgaz_LRcontmin * Deq * m_LR_rel * (1 - m_LR_rel)) / Dfou0) + (Pertes_40deg == 0 ? 0 : (Pertes_40deg / Rdt_comb) * (1 - m_LR_rel));
            }
            m_Pconsogaz_LR = m_Pgaz_LR + m_Paux * aRat_puiDispo + m_Pgazma;    // Pertes à l'arrêt compatibles avec les unités et prenant en compte Taux_

            //Appel de la fonction commune pour toutes les finalisations du calcul des performances à charge partielle
            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        private void Calcul_Performance_Charge_Partielle_Double_Service(double aRat_puiDispo)
        {
            // Double service applies no modulation penalty and no stop losses.
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // Gas scales linearly with load here.
            m_Pgaz_LR = m_LR * m_Pcomp_pc;   // Doit être égal à m_Pfou_LR
            m_Pgazma = 0;

            //Appel de la fonction commune pour toutes les finalisations du calcul des performances à charge partielle
            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // With IdEcs_Seul = 1 the auxiliaries draw the full m_Paux_Ecs whatever the load,
            // because the LR and (1 - LR) parts add back to 1. Otherwise they scale with LR.
            // Example: LR 0.4 and m_Paux_Ecs 0.5 give 0.5 versus 0.2.
            m_Paux = m_LR * m_Paux_Ecs + IdEcs_Seul * (1 - m_LR) * m_Paux_Ecs; //Prise en compte des puissances auxiliaires en sispo_ch ainsi qu'en fonctionnement à charge partielle

            // This value replaces the one computed earlier in the step, and it is the one
            // reported.
            m_Pconsogaz_LR = m_Pgaz_LR + m_Paux + m_Pgazma;

            // Net part-load performance, including auxiliaries and stop losses.
            m_GUE_LR = m_Pfou_LR / m_Pconsogaz_LR;  // Performance nette réelle
        }

        /// <summary>
        /// Internal powers are per unit of Rdim and are scaled back by Data.Rdim for output.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            Taux_Charge = m_LR;
            Q_cons = Data.Rdim * m_Pconsogaz_LR;
            Q_fou = Data.Rdim * m_Pfou_LR;
            Eta_eff = m_GUE_LR;
            // Remaining demand is the share of the request the generator could not deliver.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
            Phi_Rejet = Math.Min(0, (m_Pgaz_LR - m_Pfou_LR) * Data.Rdim);
            Pmax = m_Pfou_pc;
            R_fonctecs = m_LR;
        }
        #endregion

        #region IMoteur_Service_ECS

        public int IdEcs_Seul { get; set; }

        //Surcharge par rapport à la surcharge dans la base (Ecs ou chauffage)
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }

        //Puissance nominale d'ECS en kW
        public double Pn_Gen_Ecs { get; private set; }

        //Consommations d'énergie en ECS
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        //Rapport du temps sur lequel l'ECS est présente
        public double R_fonctecs { get; private set; }

        /// <summary>
        /// Runs one hot-water step and returns the delivered energy, or 0 when the step is skipped.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Consumption is reset each call, so only the latest call's value is kept.
            Q_Cef_Ecs.Clear();

            //Actualiser les variables internes utilisées dans le calcul
            Init_Variables();

            //Convertir la valeur intiale à une fraction de puissance nominale
            Qreqact = aQreq / pData.Rdim;

            // The step is skipped on zero demand or when the temperature limits apply. With the
            // AND rule both limits must be exceeded; with the OR rule either one is enough.
            if (aQreq == 0 || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av) || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont < Theta_Min_Am || aTheta_aval > Theta_Max_Av)))
            {
                m_LR = 0;
                m_GUE_LR = 0;
                m_Pfou_LR = 0;
                // When the step is skipped, the hot-water-only case still consumes the standby
                // auxiliary power.
                if (IdEcs_Seul == 1)
                {
                    //Prise en compte des puissances auxiliaires en fonctionnement hors gel (on est bien dans le cas sispo_ECS
                    m_Pconsogaz_LR = m_Paux_Ecs;
                }
                else { m_Pconsogaz_LR = 0; }
            }
            else
            {
                //Appel de la fonction de calcul différencié selon que le fonctionnement se fait en mode continu ou marche/arrêt
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            //Mise à jour des variables de sortie
            Calcul_Final_Donnees_Sortie(aQreq);

            //Conditionnement des variables de sortie pour restituer les consommations et rejets dans le format souhaite
            Q_Cef_Ecs[Id_En_Gen] = m_Pconsogaz_LR * Data.Rdim;

            //Valeur de sortie
            return Q_fou;
        }
        #endregion
    }
    #endregion

    // ==============================================    Moteur appoint thermodynamique gaz ECS     =====================================================

    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data")]
    class T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS
    {
        #region Variables internes

        /// <summary>
        /// Hot-water-only engine. It delegates all physics to one generator and mirrors its
        /// outputs.
        /// </summary>
        Generateur_Thermo_Gaz_ECS m_Generateur_Thermo_ECS;
        Generateur_Thermo_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;
        #endregion

        #region Constructeur et destructeurs
        // Constructeur
        public T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz()
            : base()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Gaz_ECS();
        }

        // Destructeur
        ~T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz()
        {
            m_Generateur_Thermo_ECS = null;
            Q_Cef_Ecs = null;
        }
        #endregion 

        private T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data pData { get { return Data as T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data; } }

        #region Implémentation IMoteur_Generateur
        //Propriétés
        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; }
        public double Rat_Fonct_ECS { get; private set; }

        [RT_SortieCalendrier((RT_Types_SortiesCalendrier)12)]
        public ISortieMoteur<int> Hleg { get; set; }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get { return m_Generateur_Thermo_ECS; } }

        //Méthodes
        public NORBEMEX_Data_Generateur Data { get; set; }
        public double Theta_amb { get; set; }
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        public int IdEcs_Seul { get; set; } //T5_BILAN_ENERGETIQUE matérialise la présence de l'ECS seule ou en double service

        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Gaz; } }

        public double Phi_Rejet { get; set; }
        #endregion //Implémentation IMoteur_Generateur

        #region IMoteur_Generateur
        #region Implémentation spécifique de IMoteur_Generateur

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }

        public double Qrest { get; private set; }
        public double Phi_vc { get; private set; }
        //Imprimer sorties pour contrôle uniquement
        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public double R_fonctecs { get { return Rat_Fonct_ECS; } }
        #endregion //Implémentation spécifique de IMoteur_Generateur

        #region Fonctionnalité: Initialisations
        // Initialisation
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();

            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            Pmax = Pn_Gen_Ecs;
        }

        public void Termine(object sender, EventArgs e) { }

        // Actualisation des variables pour les appels multiples.
        public void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;

            m_Poste_Utilise_En_Dernier = null;
        }

        // Initialisation des variables d'état en début d'heure
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0;
            Waux_Am = 0;

            // The generator's per-hour state is reset together with this engine's.
            m_Generateur_Thermo_ECS.Init_OnNewHour();
        }

        #endregion //Fonctionnalité: Initialisations


        //Calcul de la liste de sorties avec Generateur_appointthermo_gaz_mo 
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Actualiser les variables internes utilisées dans le calcul
            Q_Cef_Ecs.Clear();
            Init_Variables();

            //Transférer les variables communes
            Transfert_Data(m_Generateur_Thermo_ECS);

            // Must be set before the run, because it decides the standby and auxiliary
            // consumption.
            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;

            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);

            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            // Accumulates across calls within an hour. Init_OnNewHour resets it to 0.
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
            // Must be set before Calcul_Final_Donnees_Sortie, which reads from it and would fail
            // on null.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;

            //Mise à jour des variables de sortie
            Calcul_Final_Donnees_Sortie();

            //Valeur de sortie
            return Q_fou;
        }


        //permet de récupérer dans l'objet sortie les valeurs de Data envoyées par Bilanel
        private void Transfert_Data(Generateur_Thermo_Gaz_MonoPoste lGenerateur)
        {
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
            lGenerateur.Theta_amont = Theta_amont;
        }

        //Mise à jour des variables de sortie
        private void Calcul_Final_Donnees_Sortie()
        {
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
        }
        #endregion //Implémentation IMoteur_Generateur

        #region Fonctionnalité: Implémentation IMoteur_service_ECS

        //Puissance nominale d'ECS en kW
        public double Pn_Gen_Ecs { get; private set; }

        //Consommations d'énergie en ECS
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        #endregion
    }


    // ==============================================    Moteur appoint thermodynamique gaz ECS_DS     =====================================================
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data")]
    class T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Generateur_Thermodynamique_Double_service, IMoteur_Service_Chauffage
    {
        #region Variables internes

        /// <summary>
        /// Double-service engine. Hot water and heating each use their own generator, and only the
        /// one run last supplies the shared outputs.
        /// </summary>
        Generateur_Thermo_Gaz_ECS m_Generateur_Thermo_ECS;
        Generateur_Thermo_Gaz_Chauffage m_Generateur_Thermo_Chauffage;
        Generateur_Thermo_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;
        #endregion

        #region Constructeur et destructeurs
        // Constructeur
        public T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS()
            : base()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Gaz_Chauffage();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Gaz_ECS();
        }

        // Destructeur
        ~T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }
        #endregion 

        private T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data pData { get { return Data as T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data; } }

        #region Implémentation IMoteur_Generateur
        //Propriétés
        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; }
        public double Rat_Fonct_ECS { get; private set; }

        [RT_SortieCalendrier((RT_Types_SortiesCalendrier)12)]
        public ISortieMoteur<int> Hleg { get; set; }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get { return m_Generateur_Thermo_ECS; } }
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

        //Méthodes
        public NORBEMEX_Data_Generateur Data { get; set; }
        public double Theta_amb { get; set; }
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        public int IdEcs_Seul { get; set; } //T5_BILAN_ENERGETIQUE matérialise la présence de l'ECS seule ou en double service

        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Gaz; } }

        public double Phi_Rejet { get; set; }
        #endregion //Implémentation IMoteur_Generateur

        #region IMoteur_Generateur
        #region Implémentation spécifique de IMoteur_Generateur

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }

        public double Qrest { get; private set; }
        public double Phi_vc { get; private set; }
        //Imprimer sorties pour contrôle uniquement
        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public double R_fonctecs { get { return Rat_Fonct_ECS; } }
        #endregion //Implémentation spécifique de IMoteur_Generateur

        #region Fonctionnalité: Initialisations
        // Initialisation
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            m_Generateur_Thermo_Chauffage.Data = Data;
            // Heating is initialised first because the hot-water generator's auxiliary power is
            // taken from it just below.
            m_Generateur_Thermo_Chauffage.Initialise();

            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();

            // This overrides the auxiliary power the hot-water generator derived during its own
            // initialisation.
            m_Generateur_Thermo_ECS.Paux_Ecs = m_Generateur_Thermo_Chauffage.Paux;

            Pn_Gen_Ch = m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
        }

        public void Termine(object sender, EventArgs e) { }

        // Actualisation des variables pour les appels multiples.
        public void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;

            m_Poste_Utilise_En_Dernier = null;
        }

        // Initialisation des variables d'état en début d'heure
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0;
            Waux_Am = 0;

            m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            m_Generateur_Thermo_ECS.Init_OnNewHour();

        }

        #endregion //Fonctionnalité: Initialisations

        //Implémentation IMoteur_service_ECS

        //Calcul de la liste de sorties avec Generateur_appointthermo_gaz_mo 
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Actualiser les variables internes utilisées dans le calcul
            Q_Cef_Ecs.Clear();
            // Both services' consumption is cleared, so after a call only the service just run
            // reports consumption.
            Q_Cef_Ch.Clear();

            Init_Variables();

            //Transférer les variables communes
            Transfert_Data(m_Generateur_Thermo_ECS);

            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;

            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);

            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;

            //Mise à jour des variables de sortie
            Calcul_Final_Donnees_Sortie();

            //Valeur de sortie
            return Q_fou;
        }


        //Implémentation IMoteur_service_CH
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Actualiser les variables internes utilisées dans le calcul
            Q_Cef_Ch.Clear();
            // Both are cleared here too, for the same reason as in Run_Ecs.
            Q_Cef_Ecs.Clear();

            Init_Variables();

            //Transférer les variables communes
            Transfert_Data(m_Generateur_Thermo_Chauffage);

            // The return value is not used. Q_fou is copied from the heating generator in
            // Calcul_Final_Donnees_Sortie.
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[Id_En_Gen];
            // Heating load is weighted by the available power ratio, unlike hot water.
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Chauffage.Taux_Charge;
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

            //Mise à jour des variables de sortie
            Calcul_Final_Donnees_Sortie();

            //Valeur de sortie
            return Q_fou;
        }


        private void Transfert_Data(Generateur_Thermo_Gaz_MonoPoste lGenerateur)
        {
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
            lGenerateur.Theta_amont = Theta_amont;
        }

        //Mise à jour des variables de sortie
        private void Calcul_Final_Donnees_Sortie()
        {
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;

            // Accumulates across the calls of the hour, unlike the other outputs, which are
            // overwritten.
            Waux_Pro += m_Poste_Utilise_En_Dernier.Waux_Pro;
        }
        #endregion //Implémentation IMoteur_Generateur

        #region Fonctionnalité: Implémentation IMoteur_Service_ECS

        //Puissance nominale d'ECS en kW
        public double Pn_Gen_Ecs { get; private set; }

        //Consommations d'énergie en ECS
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        #endregion

        #region Fonctionnalité: Implémentation IMoteur_Service_Chauffage

        //Puissance nominale de chauffage en kW
        public double Pn_Gen_Ch { get; private set; }

        //Consommations d'énergie en chauffage
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        #endregion
    }
}
