/*
 * Computes, for one hour, the gas used and the heat delivered by a gas-fired thermodynamic
 * generator that serves heating only. Initialise must run first. It turns the input data into
 * emitter, burner and auxiliary parameters, builds the full-load performance and gas matrices
 * through the shared preprocessing tool, and picks the part-load routine that matches the burner
 * mode. Each Run_Ch call then either takes a zero-output path or runs the inherited bilinear
 * interpolation and the part-load calculation. Both paths write shared fields such as m_Pfou_pc,
 * m_Pfou_LR and m_Pgaz_LR, and Calcul_Final_Donnees_Sortie turns these into the published outputs
 * and the booked gas consumption.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Générateur principal thermodynamique à gaz (mono poste) pour le chauffage
    /// </summary>
    [Export(typeof(IMoteur_Generateur))]
    [Export(typeof(IMoteur_Service_Chauffage))]
    [PartCreationPolicy(CreationPolicy.NonShared)]
    internal class Generateur_Thermo_Gaz_Chauffage_base : Generateur_Thermo_Gaz_MonoPoste_base, IMoteur_Service_Chauffage
    {
        #region Constantes
        /// <summary>
        /// Conventional Deq, used as the starting value and again in the default-data branch of the
        /// continuous mode.
        /// </summary>
        private const double Deq_conventionnel = 0.5;
        private const double Cpa = 1006.0;

        /// <summary>
        /// Default continuous-operation threshold and its part-load coefficient, applied when the
        /// other continuous-mode data are at default status.
        /// </summary>
        private const double LRContMin_Gaz_Default = 0.65;
        private const double CCP_LRContMin_Gaz_Default = 0.75;
        /// <summary>
        /// Penalties for justified data: the threshold is raised by 0.05 and the coefficient is
        /// multiplied by 0.9, so a declared 0.60 / 0.80 becomes 0.65 / 0.72.
        /// </summary>
        private const double LRContMin_Correction = 0.05;
        private const double CcpLRContMin_Correction = 0.9;

        internal static readonly double Taux_ChEcs_Default = 0.02;
        internal static readonly double Taux_Correction = 1.1;

        private const double GUE_util_max_air_eau_Ch = 3.5;
        /// <summary>
        /// GUE caps passed to the matrix builder, one per heat-pump system type handled in
        /// Convert_Donnees_Generateur.
        /// </summary>
        private const double GUE_util_max_eau_de_nappe_eau_Ch = 4.7;
        private const double GUE_util_max_eau_glycolee_eau_Ch = 3.7;
        #endregion

        #region Variables internes
        /// <summary>
        /// Part-load intermediates written by the part-load routines and kept between calls only as
        /// the last computed values.
        /// </summary>
        protected double m_Pgaz_LRcontmin;
        protected double m_LR_rel;
        protected double m_CCP_LRcontmin_net;
        protected double m_GUE_LR_net;
        protected double m_GUE_pc_net;
        /// <summary>
        /// Part-load routine chosen once by Initialise from the burner mode. It is null until
        /// Initialise runs.
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;
        #endregion

        #region Propriétés de la classe
        /// <summary>
        /// Casts Data to the heating data type. If Data is of another type the cast yields null,
        /// and any member access on pData then throws NullReferenceException.
        /// </summary>
        protected T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data pData => Data as T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data;
        #endregion

        /// <summary>
        /// Created once per instance and emptied at the start of every Run_Ch, so it only ever
        /// holds the last call's consumption.
        /// </summary>
        public Generateur_Thermo_Gaz_Chauffage_base() => Q_Cef_Ch = new RT_Consommations_Energies();

        ~Generateur_Thermo_Gaz_Chauffage_base() => Q_Cef_Ch = null;

        #region Propriétés internes
        private E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get; set; }

        private E_Presence_Echangeur Echangeur_Eau_Ch_Fumee { get; set; }

        private E_Fonctionnement_Bruleur Type_cycle { get; set; }

        private double Rdt_comb { get; set; }

        private double Pertes_40deg { get; set; }

        private double Paux0 { get; set; }

        private double LRcontmin { get; set; }

        private double CCP_LRcontmin { get; set; }

        private double Deq { get; set; }

        private double Dfou0 { get; set; }
        #endregion

        #region Méthodes
        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            Deq = Deq_conventionnel;
            // Dfou0 depends on the emitter's inertia, from 32 for heavy built-in floors down to 2
            // for air systems. Any other emitter value stops the conversion with an exception.
            if (pData.Typo_Emetteur_Ch == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                Dfou0 = 32.00;
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                Dfou0 = 19.0;
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                Dfou0 = 6.0;
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.systemes_a_air)
                Dfou0 = 2.0;
            else
                throw new Exception("La valeur du type d'emetteur en chauffage n'est pas correctement saisie");

            // Default burner status forces on/off cycling, which later makes Initialise pick the
            // cycling part-load routine.
            if (pData.Statut_Bruleur_Ch == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur;
            else
                Fonctionnement_Bruleur = pData.Fonctionnement_Bruleur_Ch;

            if (pData.Statut_Echangeur == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                Echangeur_Eau_Ch_Fumee = E_Presence_Echangeur.Sans_Echangeur;
            else
                Echangeur_Eau_Ch_Fumee = pData.Echangeur_Eau_Ch_Fumee;

            // Limits read later by Run_Ch to decide whether the generator runs at all.
            Theta_Max_Av = pData.Theta_Max_Av_Ch;
            Theta_Min_Am = pData.Theta_Min_Am_Ch;
            Lim_Theta = pData.Lim_Theta_Ch;

            if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_glycolee_eau)
            {
                // The glycol-water system is passed the glycol-water GUE cap (3.7).
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ch,
                    (int)pData.Statut_Val_Pivot_Ch, pData.Val_Pabs_Ch, pData.Val_GUE_Ch, GUE_util_max_eau_glycolee_eau_Ch, (int)pData.Statut_Paux_Pivot_Ch, pData.Val_Paux_pc_Ch,
                    pData.Pconsgaz_Ch, pData.Performance_Ch, pData.ValPaux_Ch, pData.COR_Ch,
                    ref m_Val_Theta_Amont, ref m_Val_Theta_Aval, ref m_Matrice_Performances, ref m_Matrice_Pconsommation_gaz_Pleine_Charge,
                    ref m_Matrice_Auxiliaires, (int)pData.Theta_Aval_Eau_Glycolee_Eau_Ch, (int)pData.Theta_Amont_Eau_Glycolee_Eau_Ch);

                // The nominal point is row 2, column 0 of the gas matrix. Nominal output is gas ×
                // performance there, so 10 kW of gas at a performance of 1.5 gives Pn_Gen_Ch = 15
                // kW.
                Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 0];
                Pn_Gen_Ch = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 0] * m_Matrice_Performances[2, 0];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_de_nappe_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ch(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ch,
                    (int)pData.Statut_Val_Pivot_Ch, pData.Val_Pabs_Ch, pData.Val_GUE_Ch, GUE_util_max_eau_de_nappe_eau_Ch, (int)pData.Statut_Paux_Pivot_Ch, pData.Val_Paux_pc_Ch,
                    pData.Pconsgaz_Ch, pData.Performance_Ch, pData.ValPaux_Ch, pData.COR_Ch,
                    ref m_Val_Theta_Amont, ref m_Val_Theta_Aval, ref m_Matrice_Performances, ref m_Matrice_Pconsommation_gaz_Pleine_Charge,
                    ref m_Matrice_Auxiliaires, (int)pData.Theta_Aval_Eau_Eau_Ch, (int)pData.Theta_Amont_Eau_Eau_Ch);

                // The groundwater system takes its nominal point from column 1 instead of column 0
                // of the same row.
                Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1];
                Pn_Gen_Ch = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1] * m_Matrice_Performances[2, 1];
            }

            // Axis lengths used by the base-class bracketing search.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;
            Pmax = Pn_Gen_Ch;
            // Auxiliary power is a fraction of nominal gas consumption: Taux 0.02 with 10 kW
            // nominal gives m_Paux = 0.2 kW.
            m_Paux = Taux * Pconsogaz_Nom;

            // Only the continuous mode reads the status-dependent threshold, auxiliary, loss and
            // combustion values below.
            if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
            {
                if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Gaz_Default;
                    CCP_LRcontmin = CCP_LRContMin_Gaz_Default;
                    Paux0 = pData.Paux0;
                    Deq = Deq_conventionnel;
                    Pertes_40deg = pData.Pertes_40deg;
                    if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur)
                        Rdt_comb = 0.8;
                    else
                        Rdt_comb = 0.9200000000000002;
                    // Default standby auxiliaries grow with nominal output and replace the Paux0
                    // read above: 30 up to 20 kW, 600 from 400 kW, linear between. For example, Pn
                    // = 210 gives 30 + 190 × 570 / 380 = 315.
                    if (Pn_Gen_Ch <= 20.0)
                        Paux0 = 30.0;
                    else if (Pn_Gen_Ch < 400.0)
                        Paux0 = 30.0 + (Pn_Gen_Ch - 20.0) * 570.0 / 380.0;
                    else
                        Paux0 = 600.0;
                }
                else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified data are penalised: threshold up, coefficient down, auxiliaries
                    // and losses up by 10 %, Deq raised to 0.7 and combustion efficiency scaled
                    // down.
                    LRcontmin = pData.LRcontmin_Ch + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch * CcpLRContMin_Correction;
                    Paux0 = 1.1 * pData.Paux0;
                    Deq = 0.7;
                    Pertes_40deg = 1.1 * pData.Pertes_40deg;
                    if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur)
                        Rdt_comb = CcpLRContMin_Correction * pData.Rdt_Comp;
                    else
                        Rdt_comb = 0.95 * pData.Rdt_Comp;
                }
                else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    // Certified data are used exactly as declared, with the conventional Deq.
                    LRcontmin = pData.LRcontmin_Ch;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch;
                    Paux0 = pData.Paux0;
                    Deq = 0.5;
                    Pertes_40deg = pData.Pertes_40deg;
                    Rdt_comb = pData.Rdt_Comp;

                }
                else
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
            }
            else
            {
                // In pure on/off cycling the continuous-operation threshold is full load, so
                // m_LR_rel equals m_LR. Paux0, Deq, Pertes_40deg and Rdt_comb keep their previous
                // values; Rdt_comb therefore starts at 0, and the standby loss term is then omitted.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }
        }

        // ---------------------------------
        // INITIALISATION
        // ---------------------------------
        public void Initialise()
        {
            // Must complete before any Run_Ch, since the part-load delegate is assigned only here.
            Convert_Donnees_Generateur();
            if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            }
            else if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                // Any burner mode other than the two handled above throws, leaving the delegate
                // null.
                throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }
        }

        /// <summary>
        /// Order matters: GUE first, then full-load gas, then full-load output as gas × GUE. The
        /// part-load step needs all three values.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Same bilinear weights as the GUE blend, applied to the gas matrix with 1-based indices
        /// shifted to 0-based, then scaled by the available-power ratio. For example, with
        /// CTheta_Av 0.25 and CTheta_Am 0.5 the weights are 0.375, 0.375, 0.125 and 0.125.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo) =>
            m_Pconsogaz_pc = ((1 - m_CTheta_Av) * (1 - m_CTheta_Am) * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                + (1 - m_CTheta_Av) * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                + m_CTheta_Av * (1 - m_CTheta_Am) * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]) * aRat_puiDispo;

        private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            // A zero full-load output or zero demand goes to the zero-load path. This also keeps
            // Init from dividing by m_Pfou_pc = 0.
            if (m_Pfou_pc != 0.0 && Qreqact != 0.0)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            }
            else
            {
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
            }
        }

        /// <summary>
        /// With no load, only the auxiliaries consume gas.
        /// </summary>
        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo) =>
            m_Pgaz_LR = m_Paux * aRat_puiDispo;

        /// <summary>
        /// Splits full-load gas into its compressor share by removing the auxiliaries, caps
        /// delivery at demand and sets the load ratio. For example, Qreqact 6 and m_Pfou_pc 15 give
        /// m_LR = 0.4.
        /// </summary>
        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            m_Pcomp_pc = m_Pconsogaz_pc - m_Paux * aRat_puiDispo;
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // The load ratio measured against the continuous threshold: 0.4 / 0.65 ≈ 0.615.
            m_LR_rel = m_LR / LRcontmin;
            m_GUE_pc_net = m_Pfou_pc / m_Pcomp_pc;
            // Converts the gross part-load coefficient into one that applies to the compressor
            // share only, since the auxiliaries are charged separately.
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pconsogaz_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            // At or above the threshold, gas follows delivery with efficiency GUE_pc × CCP_net.
            // When the threshold is full load, that coefficient is not applied.
            if (m_LR >= LRcontmin)
            {
                if (LRcontmin < 1.0)
                {
                    m_GUE_LR_net = m_GUE_pc_net * m_CCP_LRcontmin_net;
                }
                else
                {
                    m_GUE_LR_net = m_GUE_pc_net;
                }

                m_Pgaz_LR = m_Pfou_LR / m_GUE_LR_net;
                m_Pgazma = 0.0;
            }
            else
            {
                // Below the threshold, gas at the threshold is scaled down by m_LR_rel. Cycling
                // losses add a term Deq·LR_rel·(1−LR_rel)/Dfou0, which peaks at LR_rel 0.5, and a
                // standby term that falls to zero at LR_rel 1.
                m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc_net * m_CCP_LRcontmin_net);
                m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_rel;

                m_Pgazma = (m_Pgaz_LRcontmin * Deq * m_LR_rel * (1.0 - m_LR_rel)) / Dfou0 + (Pertes_40deg / Rdt_comb) * (1.0 - m_LR_rel);
            }

            // Total part-load consumption: burner gas, then auxiliaries, then cycling losses.
            m_Pconsogaz_LR = m_Pgaz_LR + m_Paux * aRat_puiDispo + m_Pgazma;
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_rel = m_LR / LRcontmin;

            m_GUE_pc_net = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pconsogaz_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc_net * m_CCP_LRcontmin_net);
            // Algebraically this equals m_Pgaz_LRcontmin × m_LR_rel, the same scaling as the
            // continuous mode below its threshold.
            m_Pgaz_LR = m_Pgaz_LRcontmin * (1.0 - (LRcontmin - m_LR) / LRcontmin);
            // The standby term is dropped when Rdt_comb is 0, which is its value whenever the
            // continuous branch of the conversion was not taken.
            m_Pgazma = m_Pgaz_LRcontmin * Deq * m_LR_rel * (1.0 - m_LR_rel) / Dfou0 + (Rdt_comb != 0.0 ? Pertes_40deg / Rdt_comb : 0.0) * (1.0 - m_LR_rel);

            m_Pconsogaz_LR = m_Pgaz_LR + m_Paux * aRat_puiDispo + m_Pgazma;
        }

        /// <summary>
        /// Turns per-unit results into outputs scaled by Rdim. Pmax becomes the current full-load
        /// output, which is 0 on the zero-output path because Init_Variables clears m_Pfou_pc.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // Guards the load-ratio division when the full-load output is zero.
            if (m_Pfou_pc == 0.0)
            {
                Taux_Charge = 0.0;
            }
            else
            {
                Taux_Charge = m_Pfou_LR / m_Pfou_pc;
            }

            Q_cons = Data.Rdim * m_Pgaz_LR;
            Q_fou = Data.Rdim * m_Pfou_LR;
            Eta_eff = Q_fou / Q_cons;
            // Since Qreqact = aQreq / Rdim, this equals aQreq − Q_fou. With Rdim 2, aQreq 20 and
            // m_Pfou_LR 6, Qrest = 8.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
            Phi_Rejet = Math.Min(0.0, (m_Pgaz_LR - m_Pfou_LR) * Data.Rdim);
            Pmax = m_Pfou_pc;
        }

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Chauffage;
        #endregion

        #region Interface IMoteur_Service_Chauffage
        public double Pn_Gen_Ch { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        /// <summary>
        /// Theta_amont must be set before the call. Demand is divided by Rdim so that all internal
        /// powers are per unit.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            Init_Variables();
            Qreqact = aQreq / pData.Rdim;
            // Zero demand or zero available power stops the generator. With the "and" limit it
            // stops only when both temperature limits are breached; with the "or" limit, either
            // breach is enough.
            if ((aQreq == 0.0) || (aRat_puiDispo == 0.0) ||
                ((Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin) && (Theta_amont < Theta_Min_Am) && (aTheta_aval > Theta_Max_Av)) ||
                ((Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin) && ((Theta_amont < Theta_Min_Am) || (aTheta_aval > Theta_Max_Av))))
            {
                m_LR = 0.0;
                // When stopped, only the scaled auxiliaries consume gas.
                m_Pgaz_LR = aRat_puiDispo * Paux;
                m_Pfou_LR = 0.0;
            }
            else
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }
            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas consumption is booked under Id_En_Gen, which the base class fixes as gas.
            Q_Cef_Ch[Id_En_Gen] = m_Pgaz_LR * Data.Rdim;
            // Returns the delivered energy, already scaled by Rdim.
            return Q_fou;
        }
        #endregion
    }
}
