/*
 * Models an electric heat pump that serves space heating only, turning a heat demand for one time
 * step into the heat delivered, the electricity absorbed and the heat rejected. Initialise must
 * run first: it reads the input data into working values, builds the performance matrices for one
 * of four source types, and picks the part-load routine that matches the compressor mode. Each
 * call to Run_Ch then resets state, works either the zero-output case or the chain of full-load
 * performance, full-load absorbed and delivered power, and part-load power, and finishes by
 * scaling per-unit results by Rdim. Shared fields starting with m_ carry the values from one step
 * of the chain to the next.
 */
using System;

using COMETH.Extensions.Interfaces_Extension.Enums.Generateur;

using RentaRo_Lib;

using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Gen
{
  /// <summary>
  /// Heating-only variant of the single-service thermodynamic generator, exposed through
  /// IMoteur_Service_Chauffage so that callers reach it through Run_Ch.
  /// </summary>
  class Generateur_Thermo_Elec_Chauffage : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_Chauffage
    {
        #region Constructeur
        public Generateur_Thermo_Elec_Chauffage()
        {
            // Created once and reused: Run_Ch clears it and then refills its single entry on every
            // call.
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Elec_Chauffage()
        {
            Q_Cef_Ch = null;
        }
        #endregion

        #region Proprietes
        /// <summary>
        /// Typed view of Data; the as cast yields null when Data is of another type, so every pData
        /// access below would then throw.
        /// </summary>
        protected BRAROTO_Appoint_Thermodynamique_DS_Data pData
        {
            get { return this.Data as BRAROTO_Appoint_Thermodynamique_DS_Data; }
        }
        #endregion

        #region VariablesPrivees
        /// <summary>
        /// Defaults to Modulation_En_Charge when the part-load status is Defaut; it decides which
        /// part-load delegate Initialise installs.
        /// </summary>
        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        /// <summary>
        /// Minimum load ratio for continuous running; forced to 1 when the compressor does not
        /// modulate, so every load ratio then counts as cycling.
        /// </summary>
        private double LRcontmin { get; set; }
        private double CCP_LRcontmin { get; set; }
        /// <summary>
        /// Fixed at Deq_conventionnel (0.5); used with Dfou0 to scale the cycling penalty
        /// m_Pcompma.
        /// </summary>
        private double Deq { get; set; }
        /// <summary>
        /// Emitter-dependent divisor of the cycling penalty: 32 for radiators, 19 for floor, 6 for
        /// wall and 2 for ceiling heating, so with the same cycle a radiator gets a penalty 16
        /// times smaller than a ceiling.
        /// </summary>
        private double Dfou0 { get; set; }
        #endregion

        #region VariablesProtegees
        protected double m_Pcomp_LRcontmin = 0;
        protected double m_LR_cycl = 0;
        protected double m_CCP_LRcontmin_net = 0;
        protected double m_COP_LR_net = 0;
        protected double m_COP_pc_net = 0;
        #endregion

        /// <summary>
        /// Signature shared by both part-load routines, so the mode choice is made once in
        /// Initialise and not on every time step.
        /// </summary>
        delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle (double aRat_puiDispo);
        /// <summary>
        /// Null until Initialise runs; calling Run_Ch with a non-zero load before that throws
        /// NullReferenceException.
        /// </summary>
        D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;

        /// <summary>
        /// Reads each declared, justified or default input into working values; unknown enum values
        /// throw rather than falling back to a default.
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            Deq = Deq_conventionnel;
            // Any emitter type other than the four listed stops initialisation with an exception.
            if (pData.Typo_Emetteur_Ch == E_Emetteur.Radiateur)
                Dfou0 = 32;
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.Plancher_Chauffant)
                Dfou0 = 19;
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.Mur_Chauffant)
                Dfou0 = 6;
            else if (pData.Typo_Emetteur_Ch == E_Emetteur.Plafond_Chauffant)
                Dfou0 = 2;
            else
                throw new System.Exception("La valeur du type d'emetteur en chauffage n'est pas correctement saisie");


            if (pData.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Defaut)
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Modulation_En_Charge;
            else
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Modulation_En_Charge)
            {
                if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                }
                else if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Justifie)
                {
                    // Justified values are penalised against certified ones: a declared LRcontmin
                    // of 0.3 becomes 0.35 and a CCP of 1.0 becomes 0.9.
                    LRcontmin = pData.LRcontmin + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin * CcpLRContMin_Correction;
                }
                else if (pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Certifie)
                {
                    LRcontmin = pData.LRcontmin;
                    CCP_LRcontmin = pData.CCP_LRcontmin;
                }
                else
                    throw new System.Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");

            }
            else
            {
                // Non-modulating compressor: with LRcontmin = 1, m_LR_cycl equals m_LR and the
                // part-load formulas reduce to plain on/off cycling.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }
            if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
            {
                Taux = Taux_ChEcs_Default;
            }
            else if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Justifie)
                Taux = pData.Taux * Taux_Correction;
            else if (pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Certifie)
                Taux = pData.Taux;
            else
                throw new System.Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

            Theta_Max_Av = pData.Theta_Max_Av_Ch;
            Theta_Min_Am = pData.Theta_Min_Am_Ch;
            Lim_Theta = pData.Lim_Theta_Ch;
            if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_Air_Ext_Eau)
            {
                // The air–water branch reads its nominal point from cell [1,3] of the output
                // matrices, while the two water-source branches read cell [1,1]; the nominal
                // output is absorbed power times COP at that cell, for example 2 kW × 3.0 = 6 kW.
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ch
                    (pData.Name, (int)pData.Statut_Donnee_Ch, (int)pData.Statut_Val_Pivot_Ch,
                    pData.Val_Pabs_Ch, pData.Val_Cop_Ch, COP_util_max_air_eau_Ch, pData.Pabs_Ch, pData.Performance_Ch, pData.COR_Ch,
                    out m_Val_Theta_Amont, out m_Val_Theta_Aval, out m_Matrice_Performances, out m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Eau_Ch, (int)pData.Theta_Amont_Air_Eau_Ch);
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * m_Matrice_Performances[1, 3];

            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_ENappe_Eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ch
                    (pData.Name, (int)pData.Statut_Donnee_Ch, (int)pData.Statut_Val_Pivot_Ch,
                    pData.Val_Pabs_Ch, pData.Val_Cop_Ch, COP_util_max_eau_de_nappe_eau_Ch, pData.Pabs_Ch, pData.Performance_Ch, pData.COR_Ch,
                    out m_Val_Theta_Amont, out m_Val_Theta_Aval, out m_Matrice_Performances, out m_Matrice_Puissance_Absorbee_Pleine_Charge, (int)pData.Theta_Aval_Eau_De_Nappe_Eau_Ch, (int)pData.Theta_Amont_Eau_De_Nappe_Eau_Ch);
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1];
                Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * m_Matrice_Performances[1, 1];

            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_EGlycolee_Eau)
                {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ch
                    (pData.Name, (int)pData.Statut_Donnee_Ch, (int)pData.Statut_Val_Pivot_Ch,
                    pData.Val_Pabs_Ch, pData.Val_Cop_Ch, COP_util_max_eau_glycolee_eau_Ch, pData.Pabs_Ch, pData.Performance_Ch, pData.COR_Ch,
                    out m_Val_Theta_Amont, out m_Val_Theta_Aval, out m_Matrice_Performances, out m_Matrice_Puissance_Absorbee_Pleine_Charge, (int)pData.Theta_Aval_Eau_Glycolee_Eau_Ch, (int)pData.Theta_Amont_Eau_Glycolee_Eau_Ch);
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1];
                Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * m_Matrice_Performances[1, 1];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_Sol_Eau)
            {
                // The ground-source builder returns the nominal output and nominal absorbed power
                // directly through out parameters instead of taking them from a matrix cell.
                double dparsNom = 0;
                double dPabsNom = 0;
                int[] iNbTemp = { 1, 2 };
                double dTheta_lim = 3.8;
                Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ch
                    (pData.Name, (int)pData.Statut_Donnee_Ch, (int)pData.Statut_Val_Pivot_Ch, iNbTemp, pData.Pabs_Ch, out dPabsNom,
                    (int)pData.Theta_Aval_Sol_Eau_Ch, (int)pData.Theta_Amont_Sol_Eau_Ch, pData.Performance_Ch, out m_Matrice_Performances,
                    out m_Val_Theta_Amont, out m_Val_Theta_Aval, pData.COR_Ch, out m_Matrice_Puissance_Absorbee_Pleine_Charge, pData.Val_Pabs_Ch,
                    pData.Val_Cop_Ch, dTheta_lim, out dparsNom);
                Pn_Gen_Ch = dparsNom;
                Pabs_Nom = dPabsNom;
            }
            else
                throw new System.Exception("Titre V Appoint Thermodynamique double service: seules les technologies air extérieur - eau, eau de nappe - eau, eau glycolée - eau et sol - eau sont disponibles. Modifier le paramètre Sys_Thermo.");
            // Auxiliary power is a fraction of nominal absorbed power, for example 0.02 × 2 kW =
            // 0.04 kW; it is later scaled by aRat_puiDispo and counted in every absorbed-power
            // result.
            m_Paux = Taux * Pabs_Nom;
            // Axis sizes come from the temperature arrays the matrix builder returns, so they
            // always match the matrices built above.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;
            // Starting maximum power; Calcul_Final_Donnees_Sortie replaces it with the full-load
            // output of the last step.
            Pmax = Pn_Gen_Ch;
        }

        /// <summary>
        /// Must be called once before any Run_Ch call; it fills the working values and binds the
        /// part-load delegate, and any other compressor mode throws NotSupportedException.
        /// </summary>
        public void Initialise()
        {
            Convert_Donnees_Generateur();
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Modulation_En_Charge)
                Calcul_Performance_Charge_Non_Nulle_Partielle = new D_Calcul_Performance_Charge_Non_Nulle_Partielle(Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu);
            else if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Deux_allures)
                Calcul_Performance_Charge_Non_Nulle_Partielle = new D_Calcul_Performance_Charge_Non_Nulle_Partielle(Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret);
            else
                throw new System.NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
        }

        #region Fonctions généraux de calcul
        /// <summary>
        /// Order matters: each step reads fields the previous one writes, ending with part-load
        /// absorbed power m_Pabs_LR.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Bilinear interpolation of full-load absorbed power, using the interpolation indices and
        /// weights current when it runs; Calcul_Differencie calls Calcul_Performance_Pleine_Charge
        /// just before. The indices are 1-based, hence the -1. With weights 0.25 downstream and 0.5
        /// upstream, the four corners weigh 0.375, 0.375, 0.125 and 0.125, and the result is then
        /// scaled by the available-power ratio.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo)
        {
            double lPds_Av = (1.0 - this.m_CTheta_Av);
            double lPds_Am = (1.0 - this.m_CTheta_Am);
            this.m_Pabs_pc =
            (                                                                                               // Calcul \ud83e\udc72 Pabspc
                lPds_Av * lPds_Am * this.Matrice_Puissance_Absorbee_Pleine_Charge[this.m_I_Theta_Av_1 - 1, this.m_I_Theta_Am_1 - 1] +     // Interpolation Bilinéaire \ud83e\udc72 4 bornes (3 parties)
                lPds_Av * this.m_CTheta_Am * this.Matrice_Puissance_Absorbee_Pleine_Charge[this.m_I_Theta_Av_1 - 1, this.m_I_Theta_Am_2 - 1] +
                this.m_CTheta_Av * lPds_Am * this.Matrice_Puissance_Absorbee_Pleine_Charge[this.m_I_Theta_Av_2 - 1, this.m_I_Theta_Am_1 - 1] +
                this.m_CTheta_Av * this.m_CTheta_Am * this.Matrice_Puissance_Absorbee_Pleine_Charge[this.m_I_Theta_Av_2 - 1, this.m_I_Theta_Am_2 - 1]
            ) * aRat_puiDispo;                                                                              // EN fonction du Taux_Puissance_Absorbee_Dispo choisi par module_prepro_batiment
        }

        /// <summary>
        /// Both tests guard the divisions by m_Pfou_pc in the part-load routines; if either value
        /// is zero, only auxiliary consumption is counted.
        /// </summary>
        private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            if (this.m_Pfou_pc != 0 && this.Qreqact != 0)
                this.Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            else
                this.Calcul_Performance_Charge_Nulle(aRat_puiDispo);
        }

        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            // ---
            // Cas L=R è 0 ou bien Pfou_pc=0 : Cas particulier ...
            // ---

            // Puissance absorbée
            this.m_Pabs_LR = (this.m_Paux * aRat_puiDispo);                                                   // PabsLR

        }

        /// <summary>
        /// Shared first step of both part-load modes: compressor power excludes auxiliaries,
        /// delivered power is capped at full load, and m_LR therefore stays in (0,1]. Example: a
        /// need of 3 kW against 6 kW full load gives m_LR = 0.5.
        /// </summary>
        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            m_Pcomp_pc = m_Pabs_pc - m_Paux * aRat_puiDispo;

            // ---
            // Calcul de la puissance fournie à la charge partielle
            // (On pondère la puissance fournie pleine charge par le facteur de charge; on prend en compte la puissance
            // fournie maximale dans se registre notamment dans l'optique des émetteurs Eau Chaude Sanitaire)
            // ---
            this.m_Pfou_LR = Math.Min(this.Qreqact, this.m_Pfou_pc);

            // ---
            // Calcul du facteur de charge (L/R)
            // ---
            this.m_LR = this.m_Pfou_LR / this.m_Pfou_pc;

        }

        /// <summary>
        /// Modulating compressor: at or above LRcontmin the COP is interpolated and there is no
        /// cycling loss; below it the compressor cycles at the LRcontmin point and pays a cycling
        /// penalty.
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            // ---
            // Calcul du cycle L/R
            // ---
            this.m_LR_cycl = this.m_LR / this.LRcontmin;

            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            // Turns the gross CCP into a compressor-only ratio by removing auxiliaries; with zero
            // auxiliary power it equals CCP_LRcontmin.
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            // En fonctionnement en continu pour les perfromances dépendantes de la charge partielle, seule la puissance de compression varie en cycle
            if (this.m_LR >= this.LRcontmin)
            {
                // Facteur de charge supérieur ou égal au cycle minimal
                if (LRcontmin < 1)
                    m_COP_LR_net = this.m_COP_pc_net * (1 + (this.m_CCP_LRcontmin_net - 1) * (1 - this.m_LR) / (1 - this.LRcontmin));// Calcul \ud83e\udc72 COP_LR_net
                else
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                this.m_Pcomp_LR = this.m_Pfou_LR / m_COP_LR_net;  // Calcul \ud83e\udc72 Pcomp_LR
                this.m_Pcompma = 0;
            }
            else
            {
                // Facteur de charge inférieur au cycle minimal
                this.m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
                // Equals m_Pcomp_LRcontmin × m_LR_cycl, so compressor power falls in proportion to
                // the time spent on.
                this.m_Pcomp_LR = this.m_Pcomp_LRcontmin * (1 - (this.LRcontmin - this.m_LR) / this.LRcontmin);
                // Cycling penalty shaped as x(1 − x) in m_LR_cycl: zero at 0 and at 1, largest at
                // 0.5. Example: LR 0.2 and LRcontmin 0.4 give x = 0.5, so the penalty is
                // m_Pcomp_LRcontmin × 0.5 × 0.25 / Dfou0, or /256 of it for radiators.
                this.m_Pcompma = this.m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }

            // Absorbed part-load power is compressor power, plus scaled auxiliaries, plus the
            // cycling penalty, which is zero above LRcontmin.
            this.m_Pabs_LR = (this.m_Pcomp_LR + m_Paux * aRat_puiDispo + this.m_Pcompma);

        }

        /// <summary>
        /// Cette fonction est appelée dans les configurations où les paramètres liés à la performance en charge partielle, notamment COP_LR_net et CCP_LRcontmin_net sont déclarés indépendant de la charge partielle
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
        {
            // Always uses the cycling formulas; with LRcontmin forced to 1 for a non-modulating
            // compressor, every load below full load cycles.
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            // ---
            // Calcul du cycle L/R 
            // ---
            this.m_LR_cycl = this.m_LR / this.LRcontmin;

            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            // Facteur de charge inférieur au cycle minimal (pas d'autre condition dans les autres modes de fonctionnement)
            // Le temps de cycle entre la puissance retenue intermittente (cycle min) et la puissance partielle (m_LR) permet de traduire un cycle et pondérer en intensité ici la fonctionnement
            this.m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
            // Same proportional reduction as in the modulating branch, so at m_LR = LRcontmin the
            // compressor power equals m_Pcomp_LRcontmin and the penalty vanishes.
            this.m_Pcomp_LR = this.m_Pcomp_LRcontmin * (1 - (this.LRcontmin - this.m_LR) / this.LRcontmin);
            this.m_Pcompma = this.m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            this.m_Pabs_LR = (this.m_Pcomp_LR + m_Paux * aRat_puiDispo + this.m_Pcompma);

        }
        #endregion

        #region FonctionsFinalisation

        /// <summary>
        /// Turns the per-unit results into totals by multiplying by Rdim; load ratio and efficiency
        /// fall back to 0 instead of dividing by zero.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // ---
            // Calcul des grandeurs Taux_Charge, Q_cons, Q_fou, Eta_eff et Qrest
            // ---
            if (this.m_Pfou_pc == 0)
                this.Taux_Charge = 0;
            else
                this.Taux_Charge = this.m_Pfou_LR / this.m_Pfou_pc;

            this.Q_cons = this.Data.Rdim * this.m_Pabs_LR;

            this.Q_fou = this.Data.Rdim * this.m_Pfou_LR;

            this.Eta_eff = (this.Q_cons != 0) ? this.Q_fou / this.Q_cons : 0;

            // Unmet need after this generator, in the same total units as aQreq, ready to be
            // passed on to another generator.
            this.Qrest = this.Data.Rdim * (this.Qreqact - this.m_Pfou_LR);

            // Math.Min keeps only zero or negative values, so a positive balance of compressor
            // power minus delivered heat is reported as 0.
            this.Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim); // Correction de signe pour garder les conventions de N50 en sortie d'entree
            this.Pmax = this.m_Pfou_pc;
        }

        #endregion

        #region Implementations Interfaces
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Fixed to heating, which identifies this generator's service to its callers.
                return RT_Types_Fonctionnements_Generateur.S_Chauffage;
            }
        }
        public double Pn_Gen_Ch { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        #endregion

        #region Méthodes_proposées_par_l'interface
        /// <summary>
        /// Entry point for one time step: returns the heat delivered in total units and leaves the
        /// electricity used in Q_Cef_Ch.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            // ---
            // Initialisation des variables
            // ---
            this.Init_Variables();

            // The demand is split by Rdim into a per-unit need; the outputs are multiplied back by
            // Rdim in Calcul_Final_Donnees_Sortie.
            this.Qreqact = aQreq / this.pData.Rdim;

            // No output when there is no need or no available power, or when outside the
            // temperature limits: under LIM_T_P both limits must be broken, under LIM_T_S breaking
            // either one stops it.
            if (aQreq == 0 || aRat_puiDispo == 0
                || (this.Lim_Theta == E_Lim_T.LIM_T_P && this.Theta_amont < this.Theta_Min_Am && aTheta_aval > this.Theta_Max_Av)
                || (this.Lim_Theta == E_Lim_T.LIM_T_S && (this.Theta_amont < this.Theta_Min_Am || aTheta_aval > this.Theta_Max_Av)))
            {
                // ---
                // Cas particulier : pas de puissance en sortie (à facteur de charge nul!)
                // ---
                this.m_LR = 0;
                // Even when off, the auxiliaries still draw power in proportion to the
                // available-power ratio.
                this.m_Pabs_LR = aRat_puiDispo * this.Paux;
                this.m_Pfou_LR = 0;
            }
            else
                 // ---
                 // Cas général : calcul à L/R différencié
                 // ---
                 this.Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            // ---
            // Finalisation
            // ---
            this.Calcul_Final_Donnees_Sortie(aQreq);


            // Only the entry for this generator's energy is written, after the Clear above, so
            // values from a previous step never carry over.
            Q_Cef_Ch[Id_En_Gen] = this.m_Pabs_LR * this.Data.Rdim;
            return this.Q_fou;
        }
        #endregion

        #region Constantes_Internes
        private const double Deq_conventionnel = 0.5;
        private const double Cpa = 1006;
        /// <summary>
        /// Default continuous-running minimum and its CCP; the two Correction constants below
        /// penalise justified values relative to certified ones.
        /// </summary>
        private const double LRContMin_Elec_Default = 0.4;
        private const double CCP_LRContMin_Elec_Default = 1;
        private const double LRContMin_Correction = 0.05;
        private const double CcpLRContMin_Correction = 0.9;
        /// <summary>
        /// Upper COP bounds passed to the matrix builders, one for each water-to-water or
        /// air-to-water source type.
        /// </summary>
        private const double COP_util_max_air_eau_Ch = 3.5;
        private const double COP_util_max_eau_de_nappe_eau_Ch = 4.7;
        private const double COP_util_max_eau_glycolee_eau_Ch = 3.7;
        internal static readonly double Taux_ChEcs_Default = 0.02;
        internal static readonly double Taux_Correction = 1.1;
        #endregion
    }
}
