using System;
using RE2020.Math_GARTARA;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Objet Moteur COMETH_Conduit_Ventilation_Naturelle_Hybride
    /// ( ex fonction LibVarConduitVentilationNatHyb479 et LibFxConduitVentilationNatHyb893)
    /// </summary>
    internal class COMETH_Conduit_Ventilation_Naturelle_Hybride : COMETH_Objet, NORBEMEX_Entree_Solveur
    {
        #region Ventilation_Naturelle_Hybride base publics attributes

        /// <summary>
        /// Nombre d'installation identiques dans le groupe
        /// </summary>
        protected double m_Nid;
        /// <summary>
        /// Section du conduit (m²)
        /// </summary>
        protected double m_A_cond;
        /// <summary>
        /// Coefficient de résistance d'un m² de conduit
        /// </summary>
        protected double m_Kres;
        /// <summary>
        /// pression pour qv=qv_bouche_pref + qv_fuite_pref
        /// </summary>
        protected double m_dP_ref;
        /// <summary>
        /// Area of equivalent hole
        /// </summary>
        protected double m_A_bouche_eq;
        /// <summary>
        /// Section de la conduite à l'extracteur
        /// </summary>
        protected double m_A_section_cond;
        /// <summary>
        /// débit de fuites m3/h par m2 de conduit au niveau de dp final
        /// </summary>
        protected double m_Qv_fuites_Pref;
        /// <summary>
        /// Débit des bouches à la différence de pression de référence dp_ref
        /// </summary>
        protected double m_Qv_bouche_Pref;
        /// <summary>
        /// Tableau de dP de processus itératif
        /// </summary>
        protected double[] m_dP_bea;
        /// <summary>
        /// Tableau des debit d'air processus itératif
        /// </summary>
        protected double[] m_Qv_bea;
        /// <summary>
        /// hauteur du motif (m)
        /// </summary>
        protected double m_h_mot;
        /// <summary>
        /// rapport A_cd_max_bouche /A_cond_min bouche
        /// </summary>
        protected double m_Crdbnr;
        /// <summary>
        /// rapport entre le nombre d'appartements avec flux de repris de dependance sur le total
        /// </summary>
        protected double m_Cdep;
        /// <summary>
        /// Débit repris du ventilateur hybride
        /// </summary>
        protected double m_Qv_rep_dep_ven_hyb;
        /// <summary>
        /// Débit de fuite du ventilateur hybride
        /// </summary>
        protected double m_Qv_rep_fuite_ven_hyb;
        /// <summary>
        /// coefficient de perte de charge de la conduite d'extraction
        /// </summary>
        protected double m_Lambda_cond;
        /// <summary>
        /// somme des coefficients de perte de charge des coudes
        /// </summary>
        protected double m_X_coud;
        /// <summary>
        /// Vitesse de l'air moyenne dans le conduit
        /// </summary>
        protected double[] m_v_cond;
        /// <summary>
        /// Coefficient de pression moyen pour les vitesses d'air v_cond
        /// </summary>
        protected double[] m_C_extr;
        /// <summary>
        /// Vitesse du vent pour le calcul des pression sur les parois de la maison
        /// </summary>
        protected double m_V_vent_ref;
        /// <summary>
        /// Efficacité du ventilateur
        /// </summary>
        protected double m_Epsilon_Extr;
        /// <summary>
        /// Pression intérieure de base
        /// </summary>
        protected double m_Pib;
        #endregion

        #region Ventilation_Naturelle_Hybride Output publics attributes
        /// <summary>
        /// diamètre du conduit
        /// </summary>
        public double D_cond => m_D_cond;
        /// <summary>
        /// Section de la conduite à l'extracteur en m²
        /// </summary>
        public double A_cond_rep_ext => m_A_cond_rep_ext;
        /// <summary>
        /// Hauteur de la conduite à l'extracteur en m
        /// </summary>
        public double H_cond_rep_ext => m_H_cond_rep_ext;
        /// <summary>
        /// Vitesse de l'air dans le conduit
        /// </summary>
        public double V_cond => m_V_cond;
        /// <summary>
        /// Vitesse correspondant à la pression du vent de référence
        /// </summary>
        public double V_cond_corr => m_V_cond_corr;
        /// <summary>
        /// Vitesse inférieure limite du domaine extrapolation au dessus du domaine mesuré v_cond_lim1
        /// </summary>
        public double V_cond_lim1 => m_V_cond_lim1;
        /// <summary>
        /// Vitesse supérieure limite du domaine extrapolation V_cond_lim2
        /// </summary>
        public double V_cond_lim2 => m_V_cond_lim2;
        /// <summary>
        /// Coefficient de pression correspondant à la vitesse V_cond_lim1
        /// </summary>
        public double C_extr_lim1 => m_C_extr_lim1;
        /// <summary>
        /// Pression correspondant à la vitesse limite du domaine mesurée dP_extr_lim1
        /// </summary>
        public double dP_extr_lim1 => m_dP_extr_lim1;
        /// <summary>
        /// dP correspondant à la limite du domaine extrapolation V_cond_lim2	
        /// </summary>
        public double dP_extr_lim2 => m_dP_extr_lim2;
        /// <summary>
        /// Coefficient de pression statique de l'extracteur
        /// </summary>
        public double C_extr_sta => m_C_extr_sta;
        /// <summary>
        /// dP bouche 
        /// </summary>
        public double dP_bouche => m_dP_bouche;
        /// <summary>
        /// dP conduit
        /// </summary>
        public double dP_cond => m_dP_cond;
        /// <summary>
        /// dP coude
        /// </summary>
        public double dP_coud => m_dP_coud;
        /// <summary>
        /// dP extracteur
        /// </summary>
        public double dP_extr => m_dP_extr;
        /// <summary>
        /// dp motif
        /// </summary>
        public double dP_mot => m_dP_mot;
        /// <summary>
        /// debit repris bouches
        /// </summary>
        public double Qv_rep_bou => m_Qv_rep_bou;
        /// <summary>
        /// Débit repris dans le conduit
        /// </summary>
        public double Qv_cond => m_Qv_cond;
        /// <summary>
        /// Débit repris de fuites
        /// </summary>
        public double Qv_rep_fuites => m_Qv_rep_fuites;
        /// <summary>
        /// Débit repris dépendance
        /// </summary>
        public double Q_rep_dep => m_Q_rep_dep;
        /// <summary>
        /// Température extérieure de en Kelvin
        /// </summary>
        public double Theta_ET => m_Theta_ET;
        /// <summary>
        /// Température du conduit extérieur (en K)
        /// </summary>
        public double T_extr1 => m_T_extr1;
        /// <summary>
        /// correction sur le Débit repris à cause du vent
        /// </summary>
        public double Cvent => m_Cvent;
        #endregion

        #region public fields
        /// <summary>
        /// Initial guess for the first solve. Each later solve starts from the previous result.
        /// </summary>
        protected double m_Qv_cond = 0.1;

        /// <summary>
        /// Defaults to false, so a hybrid duct runs as natural ventilation until this is set.
        /// </summary>
        private bool m_Is_Gestion_Assistance_Mecanique;

        /// <summary>
        /// coefficient de calcul de dP_extracteur domaine extrapolé
        /// </summary>
        public double Epsilon_Extr { get => m_Epsilon_Extr; set => m_Epsilon_Extr = value; }

        /// <summary>
        /// pression mesurée sur les parois de la maison au debit correspondant à v_cond
        /// </summary>
        public double[] C_extr { get => m_C_extr; set => m_C_extr = value; }

        /// <summary>
        /// débit d'air dans le conduit
        /// </summary>
        public double[] v_cond { get => m_v_cond; set => m_v_cond = value; }

        /// <summary>
        /// coefficient de perte de charge de la conduite d'extraction
        /// </summary>
        public double Lambda_cond { get => m_Lambda_cond; set => m_Lambda_cond = value; }

        /// <summary>
        /// 	 somme des coefficients de perte de charge des coudes
        /// </summary>
        public double X_coud { get => m_X_coud; set => m_X_coud = value; }

        /// <summary>
        /// rapport entre le nombre d'appartements avec flux de repris de dependance sur le total; 
        /// </summary>
        public double Cdep { get => m_Cdep; set => m_Cdep = value; }

        /// <summary>
        /// rapport A_cd_max_bouche /A_cond_min bouche;
        /// </summary>
        public double Crdbnr { get => m_Crdbnr; set => m_Crdbnr = value; }

        /// <summary>
        /// coefficient hauteur de motif; en serie;
        /// </summary>
        public double h_mot { get => m_h_mot; set => m_h_mot = value; }

        /// <summary>
        /// Débit Repris pour assistance en position dependances
        /// </summary>
        public double Qv_rep_dep_ven_hyb { get => m_Qv_rep_dep_ven_hyb; set => m_Qv_rep_dep_ven_hyb = value; }

        /// <summary>
        /// 	 Débit Repris pour assistance en position semi étanche
        /// </summary>
        public double Qv_rep_fuite_ven_hyb { get => m_Qv_rep_fuite_ven_hyb; set => m_Qv_rep_fuite_ven_hyb = value; }

        public double[] dP_bea { get => m_dP_bea; set => m_dP_bea = value; }
        public double[] Qv_bea { get => m_Qv_bea; set => m_Qv_bea = value; }
        public double Nid { get => m_Nid; set => m_Nid = value; }
        public double A_cond { get => m_A_cond; set => m_A_cond = value; }
        public double Kres { get => m_Kres; set => m_Kres = value; }
        public double dP_ref { get => m_dP_ref; set => m_dP_ref = value; }
        public double A_bouche_eq { get => m_A_bouche_eq; set => m_A_bouche_eq = value; }
        public double A_section_cond { get => m_A_section_cond; set => m_A_section_cond = value; }
        public double Qv_fuites_Pref { get => m_Qv_fuites_Pref; set => m_Qv_fuites_Pref = value; }
        public double Qv_bouche_Pref { get => m_Qv_bouche_Pref; set => m_Qv_bouche_Pref = value; }
        public double V_vent_ref { get => m_V_vent_ref; set => m_V_vent_ref = value; }
        internal bool Is_Gestion_Assistance_Mecanique { get => m_Is_Gestion_Assistance_Mecanique; set => m_Is_Gestion_Assistance_Mecanique = value; }
        #endregion

        /// <summary>
        /// Exponent of the duct leakage law, applied to the vent pressure.
        /// </summary>
        private const double m_exp_dP = 0.667;
        private NORBEMEX_Solveur_Zero m_Solveur_Zero;

        //Attribs
        private delegate void D_Calcul_Debit_Repris();
        private delegate void D_Calcul_dP_bouche();

        /// <summary>
        /// Méthode appelée dans la fonction de calcul du débit repris de la dépendance
        /// dans le cas de VEntilation Naturelle
        /// </summary>
        D_Calcul_Debit_Repris Calcul_Debit_Repris;
        /// <summary>
        ///Méthode appelée dans la fonction de calcul de la pérte de charge bouche extraction
        /// </summary>
        D_Calcul_dP_bouche Calcul_dP_Bouche;

        protected double m_D_cond;
        protected double m_A_cond_rep_ext;
        protected double m_H_cond_rep_ext;
        protected double m_V_cond;
        protected double m_V_cond_corr;
        protected double m_V_cond_lim1;
        protected double m_V_cond_lim2;
        protected double m_C_extr_lim1;
        protected double m_dP_extr_lim1;
        protected double m_dP_extr_lim2;
        protected double m_C_extr_sta;
        protected double m_dP_bouche;
        protected double m_dP_cond;
        protected double m_dP_coud;
        protected double m_dP_extr;
        protected double m_dP_mot;
        protected double m_Qv_rep_bou;
        protected double m_Qv_rep_fuites;
        protected double m_Q_rep_dep;
        protected double m_Theta_ET;
        double m_Cdep_Cndbnr;
        double m_Cd_A_bouche_eq_Rho_Ref;
        protected double m_T_extr1;
        protected double m_Cvent;
        COMETH_Ventil_Specifique_Repris_Ven_Nat m_Ventil_Specifique_Repris_Ven_Nat;
        COMETH_Ventil_Specifique_Souffle_Ven_Nat m_Ventil_Specifique_Souffle_Ven_Nat;
        /// <summary>
        /// Must be assigned before Run, because density is read from it in every dP and flow
        /// calculation.
        /// </summary>
        public COMETH_Ventil_Specifique_Repris_Ven_Nat Ventil_Specifique_Repris_Ven_Nat
        {
            get { return m_Ventil_Specifique_Repris_Ven_Nat; }
            set { m_Ventil_Specifique_Repris_Ven_Nat = value; }
        }
        /// <summary>
        /// Must be assigned before Run, because supply flows are written to it on every step.
        /// </summary>
        public COMETH_Ventil_Specifique_Souffle_Ven_Nat Ventil_Specifique_Souffle_Ven_Nat
        {
            get { return m_Ventil_Specifique_Souffle_Ven_Nat; }
            set { m_Ventil_Specifique_Souffle_Ven_Nat = value; }
        }

        public COMETH_Conduit_Ventilation_Naturelle_Hybride(NORBEMEX_Conduit_Ventilation_Naturelle_Hybride aVentilation_Naturelle_Hybride, E_Type_Ventilation_NatHyb a_type_vent) : base()
        {
            Copy(aVentilation_Naturelle_Hybride);
            // Must follow Copy, which sets m_Cdep and m_Crdbnr.
            m_Cdep_Cndbnr = m_Cdep * m_Crdbnr;
            // Depends only on copied inputs, so it is computed once. Example: 0.68*sqrt(1/0.6) ≈
            // 0.878, times A_bouche_eq.
            m_Cd_A_bouche_eq_Rho_Ref = .68 * m_A_bouche_eq * Math.Pow(1 / .6, .5);

            switch (a_type_vent)
            {
                case E_Type_Ventilation_NatHyb.Ventilation_Naturelle:
                    Calcul_Debit_Repris = Calcul_Debit_Repris_Ventilation_Naturelle;
                    break;
                case E_Type_Ventilation_NatHyb.Ventilation_Hybride:
                    Calcul_Debit_Repris = Calcul_Debit_Repris_Ventilation_Hybride;
                    break;
                default:
                    // An unsupported ventilation or vent type fails at construction rather than
                    // during a run.
                    throw new System.NotImplementedException();
            }
            // choix du sous programme de calcul de la perte de charge dans la bouche d'extraction
            switch (aVentilation_Naturelle_Hybride.id_type_bouche)
            {
                case E_Type_Bouche_Extraction.Bouche_Fixe:
                    Calcul_dP_Bouche = Calcul_dP_Extraction_Bouche_Fixe;
                    break;
                case E_Type_Bouche_Extraction.Bouche_Autoreglable:
                    Calcul_dP_Bouche = Calcul_dP_Extraction_Bouche_Autoreglable;
                    break;
                default:
                    throw new System.NotImplementedException();
            }
            // The tolerance is 10^-4 with at most 500 iterations. The group index in the label
            // identifies this duct in solver messages.
            m_Solveur_Zero = new COMETH_Solveur_Zero_Brent(Math.Pow(10, -3 - 1), 500, -0.1, 0.1, -0.1, "Ventilation Naturelle Hybride du groupe " + aVentilation_Naturelle_Hybride.Groupe_Index);
        }

        private void Copy(NORBEMEX_Conduit_Ventilation_Naturelle_Hybride aVentilation_Naturelle_Hybride)
        {
            m_Nid = aVentilation_Naturelle_Hybride.Nid;
            m_A_cond = aVentilation_Naturelle_Hybride.A_cond;
            m_Kres = aVentilation_Naturelle_Hybride.Kres;
            m_dP_ref = aVentilation_Naturelle_Hybride.dP_ref;
            // Arrays are held by reference, so later changes to the source arrays show up here.
            m_dP_bea = aVentilation_Naturelle_Hybride.dP_bea;
            m_Qv_bea = aVentilation_Naturelle_Hybride.Qv_bea;
            m_h_mot = aVentilation_Naturelle_Hybride.h_mot;
            m_Crdbnr = aVentilation_Naturelle_Hybride.Crdbnr;
            m_Cdep = aVentilation_Naturelle_Hybride.Cdep;
            m_Qv_rep_dep_ven_hyb = aVentilation_Naturelle_Hybride.Qv_rep_dep_ven_hyb;
            m_Qv_rep_fuite_ven_hyb = aVentilation_Naturelle_Hybride.Qv_rep_fuite_ven_hyb;
            m_Lambda_cond = aVentilation_Naturelle_Hybride.Lambda_cond;
            m_X_coud = aVentilation_Naturelle_Hybride.X_coud;
            // v_cond and C_extr are also shared by reference. They must have equal length and
            // ascending v_cond.
            m_v_cond = aVentilation_Naturelle_Hybride.v_cond;
            m_C_extr = aVentilation_Naturelle_Hybride.C_extr;
            m_V_vent_ref = aVentilation_Naturelle_Hybride.V_vent_ref;
            m_Epsilon_Extr = aVentilation_Naturelle_Hybride.Epsilon_Extr;
            m_Qv_bouche_Pref = aVentilation_Naturelle_Hybride.Qv_bouche_Pref;
            m_Qv_fuites_Pref = aVentilation_Naturelle_Hybride.Qv_fuites_Pref;
            m_A_bouche_eq = aVentilation_Naturelle_Hybride.A_bouche_eq;
            m_A_section_cond = aVentilation_Naturelle_Hybride.A_section_cond;
            m_Qv_rep_dep_ven_hyb = aVentilation_Naturelle_Hybride.Qv_rep_dep_ven_hyb;
            m_Qv_rep_fuite_ven_hyb = aVentilation_Naturelle_Hybride.Qv_rep_fuite_ven_hyb;
        }

        public void Run(double aPib)
        {
            m_Pib = aPib;
            // Must run before the solve, because Function_To_Solve reads m_dP_mot and never
            // recomputes it.
            Calcul_dP_Tirage_Thermique();
            Calcul_Qv_Cond();
            // Must follow the solve, since it reads the m_dP_bouche and m_V_cond left by it.
            Calcul_Debit_Repris();
        }

        /// <summary>
        /// Calculs des indicateurs Hors Tirage Thermique
        /// </summary>
        public double Function_To_Solve(double x)
        {
            // Each evaluation overwrites m_Qv_cond and every dP field, so after solving they hold
            // the values from the solver's last evaluation.
            m_Qv_cond = x;
            Calcul_dP_Hors_Tirage_Thermique();

            // Residual of the pressure balance. It is zero when the vent, duct, bend and extractor
            // losses equal the stack pressure plus Pib.
            double m_Result = m_dP_extr  + m_dP_cond + m_dP_coud + m_dP_bouche - m_dP_mot;
            return m_Result;
        }

        /// <summary>
        /// Résolution de l'équation sur dp bouche extraction
        /// NORBEMEX_VarConduitVNH.RC_Mot + IBS_SolveurIF.SIW_PBb-IBS_SolveurIF.SIW_PBb13 = DP_bouche + DP_extr + DP_cond + DP_coud;
        /// </summary>
        public void Calcul_Qv_Cond()
        {
            // Starts from the previous time step's flow (0.1 on the first call).
            m_Solveur_Zero.xinit = m_Qv_cond;
            COMETH_SolutionSolveur Solution = m_Solveur_Zero.Solve(this);
            m_Qv_cond = Solution.Solution;
        }

        /// <summary>
        /// Calcul de la pression au niveau de la bouche en fonction du débit dans le conduit
        /// </summary>
        public void Calcul_dP_Extraction_Bouche_Fixe()
        {
            // Qv*|Qv| keeps the sign, so reverse flow gives a negative dP. Example: dP_ref 20,
            // reference sum 0.04, Qv 0.02 gives 20*0.0004/0.0016 = 5.
            m_dP_bouche = m_dP_ref * m_Qv_cond * Math.Abs(m_Qv_cond) / Math.Pow(m_Qv_bouche_Pref + m_Qv_fuites_Pref, 2);
        }

        /// <summary>
        /// Calcul de la pression au niveau de la bouche en fonction du débit dans le conduit
        /// </summary>
        public void Calcul_dP_Extraction_Bouche_Autoreglable()
        {
            // dP_bea and Qv_bea must hold at least six points (indices 0 to 5). Leakage at each
            // point follows Kres * A_cond * dP^0.667.
            var l_Qv_fuites_bea_max = m_Kres * m_A_cond * Math.Pow(dP_bea[5], m_exp_dP);
            var l_Qv_fuites_bea_min = m_Kres * m_A_cond * Math.Pow(dP_bea[0], m_exp_dP);

            // Above the last point, extrapolates quadratically from point 5 and its leakage.
            if (m_Qv_cond > m_Qv_bea[5] + l_Qv_fuites_bea_max)
            {
                // Overwrites m_Qv_fuites_Pref, so after any call the Qv_fuites_Pref property
                // returns the leakage of the segment last used, not the copied input.
                m_Qv_fuites_Pref = l_Qv_fuites_bea_max;
                m_dP_bouche = dP_bea[5] * Math.Pow((m_Qv_cond / (m_Qv_bea[5] + m_Qv_fuites_Pref)), 2);
            }
            else if (m_Qv_cond <= 0)
            {
                m_Qv_fuites_Pref = l_Qv_fuites_bea_min;
                // Squaring loses the sign, so the leading minus makes reverse flow give a negative
                // vent pressure.
                m_dP_bouche = -dP_bea[0] * Math.Pow((m_Qv_cond / (m_Qv_bea[0] + m_Qv_fuites_Pref)), 2);

            }
            else if (m_Qv_cond <= m_Qv_bea[0] + l_Qv_fuites_bea_min)
            {
                m_Qv_fuites_Pref = l_Qv_fuites_bea_min;
                m_dP_bouche = dP_bea[0] * Math.Pow((m_Qv_cond / (m_Qv_bea[0] + m_Qv_fuites_Pref)), 2);
            }
            else
            {
                var l_Qv_fuites_Pref_old = l_Qv_fuites_bea_min;
                m_Qv_fuites_Pref = m_Kres * m_A_cond * Math.Pow(dP_bea[1], m_exp_dP);
                int i = 1;
                // The first branch has already handled flows above point 5 plus its leakage, so
                // this loop stops with i at most 5 and never reads index 6.
                while (m_Qv_cond > m_Qv_bea[i] + m_Qv_fuites_Pref && i < 6)
                {
                    i++;
                    l_Qv_fuites_Pref_old = m_Qv_fuites_Pref;
                    m_Qv_fuites_Pref = m_Kres * m_A_cond * Math.Pow(dP_bea[i], m_exp_dP);
                }
                // Linear interpolation on segment i-1..i, where each end's flow includes that
                // point's leakage (l_Qv_fuites_Pref_old at i-1, m_Qv_fuites_Pref at i), so dP is
                // continuous at the table points.
                m_dP_bouche = m_dP_bea[i - 1] + (m_dP_bea[i] - m_dP_bea[i - 1]) / ((m_Qv_bea[i] + m_Qv_fuites_Pref) - (m_Qv_bea[i - 1] + l_Qv_fuites_Pref_old)) * (m_Qv_cond - m_Qv_bea[i - 1] - l_Qv_fuites_Pref_old);
            }
        }

        /// <summary>
        /// Calcul des indicateurs Hors Tirage Thermique et Equation DPextraction_DPbouche 
        /// </summary>
        public void Calcul_dP_Hors_Tirage_Thermique()
        {
            Calcul_dP_Bouche();
            Calcul_dP_Conduit_Coude();
            Calcul_dP_Extracteur();
        }

        #region perte de charge dans conduit coude extracteur en parallèle

        /// <summary>
        /// Calcul des différents dP : au niveau du conduit et des coudes
        /// </summary>
        private void Calcul_dP_Conduit_Coude()
        {
            // A_section_cond must be nonzero. All later dP terms scale with this speed.
            m_V_cond = m_Qv_cond / m_A_section_cond;

            // V*|V| keeps the flow sign in both losses, so reversed flow yields negative losses.
            m_dP_cond = 0.125 * m_Lambda_cond * m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int * m_V_cond * Math.Abs(m_V_cond);
            m_dP_coud = 0.5 * m_X_coud * m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int * m_V_cond * Math.Abs(m_V_cond);
        }

        /// <summary>
        /// Calcul perte de charge extraction tirage mécanique
        /// </summary>
        private void Calcul_dP_Extracteur()
        {
            // m_V_cond_lim2 is the value left by the last pass through the else branch, and it is
            // 0 before any such pass. So with wind, any non-negative speed takes the quadratic law
            // until the limits have been computed.
            if ((Climat.Vent.Valeur == 0 && m_V_cond > 0) || (m_V_cond >= m_V_cond_lim2 && Climat.Vent.Valeur > 0))
            {
                m_dP_extr = 1d / 4d * (m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int + Climat.Rho_ext.Valeur) * m_Epsilon_Extr * Math.Pow(m_V_cond, 2);
            }
            else
            {
                // Rescales the duct speed to the reference wind so it can be looked up in v_cond,
                // measured at V_vent_ref. Example: V_cond 2, V_vent_ref 4, wind 8 gives 1.
                m_V_cond_corr = m_V_cond * m_V_vent_ref / Climat.Vent.Valeur;

                // Last measured speed mapped back to the current wind. Beyond it, C_extr no longer
                // applies.
                m_V_cond_lim1 = m_v_cond[m_v_cond.Length - 1] * m_V_vent_ref / Climat.Vent.Valeur;
                m_C_extr_lim1 = m_C_extr[m_v_cond.Length - 1];
                m_dP_extr_lim1 = 0.5 * Climat.Rho_ext.Valeur * m_C_extr_lim1 * Math.Pow(Climat.Vent.Valeur, 2);

                var l_facteur = 2;
                // Smallest integer factor from 2 to 20 at which the quadratic law reaches the
                // pressure at lim1. It stays at 20 if never reached.
                while (1d / 4d * (m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int + Climat.Rho_ext.Valeur) * m_Epsilon_Extr * Math.Pow(l_facteur * m_V_cond_lim1, 2) < m_dP_extr_lim1 && l_facteur < 20)
                {
                    l_facteur++;
                }

                m_V_cond_lim2 = (l_facteur) * m_V_cond_lim1;

                m_dP_extr_lim2 = 1d / 4d * (m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int + Climat.Rho_ext.Valeur) * m_Epsilon_Extr * Math.Pow(m_V_cond_lim2, 2);

                double l_C_extr_sta;

                // Zero or reverse flow uses the first coefficient as a static wind-only pressure.
                if (m_V_cond <= 0)
                {
                    l_C_extr_sta = m_C_extr[0];
                    m_dP_extr = 0.5 * Climat.Rho_ext.Valeur * l_C_extr_sta * Math.Pow(Climat.Vent.Valeur, 2);
                    return;
                }

                int i;

                if (m_V_cond < m_V_cond_lim1)
                {
                    // Finds the first table segment containing V_cond_corr, clamped to the last
                    // segment. It needs v_cond ascending with at least two entries.
                    for (i = 1; m_V_cond_corr > m_v_cond[i] && i < (m_v_cond.Length - 1); i++) { }

                    l_C_extr_sta = m_C_extr[i - 1] + (m_C_extr[i] - m_C_extr[i - 1]) / (m_v_cond[i] - m_v_cond[i - 1]) * (m_V_cond_corr - m_v_cond[i - 1]);
                    m_dP_extr = 0.5 * Climat.Rho_ext.Valeur * l_C_extr_sta * Math.Pow(Climat.Vent.Valeur, 2);
                    return;
                }
                else if (m_V_cond < m_V_cond_lim2)
                {
                    // Linear blend between the measured-domain pressure at lim1 and the quadratic
                    // law at lim2, continuous at both limits.
                    m_dP_extr = m_dP_extr_lim1 + (m_V_cond - m_V_cond_lim1) / (m_V_cond_lim2 - m_V_cond_lim1) * (m_dP_extr_lim2 - m_dP_extr_lim1);
                    return;
                }
                else
                {
                    m_dP_extr = 1d / 4d * (m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int + Climat.Rho_ext.Valeur) * m_Epsilon_Extr * Math.Pow(m_V_cond, 2);
                }
            }
        }
        #endregion

        /// <summary>
        /// Calcul des indicateurs liés au tirage thermique
        /// </summary>
        private void Calcul_dP_Tirage_Thermique()
        {
            // Stack pressure plus the indoor base pressure. Example: h_mot 10, density gap 0.05
            // gives 10*9.81*0.05 ≈ 4.9 Pa, positive when outside air is denser.
            m_dP_mot = m_h_mot * 9.81 * (Climat.Rho_ext.Valeur - m_Ventil_Specifique_Repris_Ven_Nat.Rho_Int) + m_Pib;
        }

        #region Débit repris

        private void Calcul_Debit_Repris_Ventilation_Naturelle()
        {
            // calcul du débit de fuite nominal et en dépendance de v_cnd
            var l_Qa_fuite_nominal = m_Kres * m_A_cond * Math.Pow(Math.Abs(m_dP_bouche), m_exp_dP);

            // The duct speed sign selects extract or supply. The other pair is zeroed so values
            // from an earlier step do not persist.
            if (m_V_cond >= 0)
            {
                // ventilation naturelle extraction
                m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_fuite = -l_Qa_fuite_nominal * m_Nid * m_Qv_cond / (m_Cd_A_bouche_eq_Rho_Ref + l_Qa_fuite_nominal);
                // The dependency flow is taken from what remains after leakage, scaled by
                // Cdep*Crdbnr.
                m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_dep = -m_Cdep_Cndbnr * (m_Nid * m_Qv_cond + m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_fuite);

                m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_fuite = 0;
                m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_dep = 0;
            }
            else
            {
                // ventilation naturelle soufflage
                m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_fuite = 0;
                m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_dep = 0;

                m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_fuite = -l_Qa_fuite_nominal * m_Nid * m_Qv_cond / (m_Cd_A_bouche_eq_Rho_Ref + l_Qa_fuite_nominal);
                m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_dep = -m_Cdep_Cndbnr * (m_Nid * m_Qv_cond + m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_fuite);
            }
            MAJ_Debit_Volumique_Massique();
        }

        private void Calcul_Debit_Repris_Ventilation_Hybride()
        {
            // Under mechanical assistance the leakage and dependency flows are fixed inputs, not
            // derived from the pressure balance.
            if (m_Is_Gestion_Assistance_Mecanique)
            {
                m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_fuite = m_Qv_rep_fuite_ven_hyb;
                m_Ventil_Specifique_Repris_Ven_Nat.Qv_rep_dep = m_Qv_rep_dep_ven_hyb;

                m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_fuite = 0;
                m_Ventil_Specifique_Souffle_Ven_Nat.Qv_souf_dep = 0;
                MAJ_Debit_Volumique_Massique();
            }
            else
            {
                // Without assistance, hybrid ventilation behaves exactly like natural ventilation.
                Calcul_Debit_Repris_Ventilation_Naturelle();
            }
        }

        private void MAJ_Debit_Volumique_Massique()
        {
            // Volumetric flows must be computed before the mass flows derived from them.
            m_Ventil_Specifique_Repris_Ven_Nat.Calcul_Debits_Volumiques();
            m_Ventil_Specifique_Repris_Ven_Nat.Calcul_Massique_Specifique();
            m_Ventil_Specifique_Souffle_Ven_Nat.Temp_Souff = Climat.Theta_ext.Valeur;
            // Supply density from outdoor temperature. Example: 20 °C gives 350.4/293 ≈ 1.196.
            m_Ventil_Specifique_Souffle_Ven_Nat.Rho_Souff = 350.4 / (273d + m_Ventil_Specifique_Souffle_Ven_Nat.Temp_Souff);
            m_Ventil_Specifique_Souffle_Ven_Nat.W_Souff = Climat.Wesite.Valeur;
            m_Ventil_Specifique_Souffle_Ven_Nat.Set_Type_Echange_Air(E_Type_Echange_Air.Vent_Hyb);

            m_Ventil_Specifique_Souffle_Ven_Nat.Set_Type_Echange_Air(E_Type_Echange_Air.Vent_Hyb);
            m_Ventil_Specifique_Souffle_Ven_Nat.Calcul_Debits_Volumiques();
            m_Ventil_Specifique_Souffle_Ven_Nat.Calcul_Massique_Specifique();
        }
        #endregion
    }
}
