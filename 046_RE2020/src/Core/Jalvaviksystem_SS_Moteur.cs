/*
 * Models an electric space-heating heat pump whose upstream temperature is the outlet of a solar
 * collector loop, one simulation hour at a time. Initialise sizes the loop flow from Rdim, reads
 * or defaults the input matrices, checks them, and builds 5x5 COP and absorbed-power tables with
 * downstream temperatures as rows and upstream temperatures as columns, then derives the auxiliary
 * power. Init_OnNewHour moves the last heat pump outlet temperature into the previous-hour slot.
 * Run_Ch sends that temperature through pipe losses and the collector balance, interpolates the
 * tables at the loop outlet temperature, and computes supplied and consumed energy plus the heat
 * drawn from the loop, which sets next hour's outlet temperature. Data must be set before
 * Initialise, the climate outputs before Run_Ch, and Init_OnNewHour must run before Run_Ch each
 * hour.
 */
namespace RE2020.Core
{
    using System;
    using RE2020.Core.Engine;
    using System.Collections.Generic;
    
    /// <summary>
    /// One instance holds both the solar loop state and the heat pump state, and the private fields
    /// carry values from one call to the next, so hourly calls on an instance must stay in order.
    /// </summary>
    internal class Jalvaviksystem_SS_Moteur : COMETH_Objet, IMoteur_Boucle_Solaire, IMoteur_Generateur, IMoteur_Generateur_Extension, IMoteur_Extension, IMoteur_Service_Chauffage
    {
        #region Boucle solaire

        #region Constructeurs
        #endregion

        #region Describe Property

        public int Id_Parent_Production_Stockage { get; set; }

        public int[] Id_Mas { get; set; }

        public int Id_Ori { get; set; }

        /// <summary>
        /// Irradiance term of the collector balance, multiplied by Eta_0, K_theta and the wind
        /// factor; it is read at each Run_Ch as last assigned.
        /// </summary>
        public double Isr_star { get; set; }

        public IMoteur_Masque_Collection Masque_Collection { get; set; }
        #endregion

        #region Describe Methods

        #endregion

        #region DataField & Propertie

        public double p_p { get; internal set; }

        public double p_sol { get; internal set; }

        #endregion

        #region Methods

        /// <summary>
        /// Flow grows with Rdim, for example Rdim = 1 gives 2000 and Rdim = 2 gives 3000; it is set
        /// only here, and every temperature change below divides by it, so Initialise must run
        /// before any hourly call.
        /// </summary>
        private void Initialise_Boucle_Solaire()
        {
            Dv_boucle_sol = (_Data.Rdim + 1) * 1000;// en L/h
        }

        private void Init_OnNewHour_Boucle_Solaire()
        {

        }

        /// <summary>
        /// Rho_wg * C_wg is about 1.0785; multiplied by Dv_boucle_sol it is the capacity rate that
        /// turns a heat flow into a temperature change in the pipe, collector and heat pump outlet
        /// formulas.
        /// </summary>
        public const double Rho_wg = 1.039;
        public const double C_wg = 1.038;
        /// <summary>
        /// Exchange coefficient used only in the sky longwave term Qer_star.
        /// </summary>
        private const double hre = 5.5;

        /// <summary>
        /// Collector inlet and outlet temperatures and Qer_star are recomputed on every
        /// Calcul_boucle_solaire call; only Dv_boucle_sol persists from Initialise.
        /// </summary>
        private double Tentree_capteur, Tsortie_capteur, Dv_boucle_sol, Qer_star;

        private double Tsortie_boucle_sol;

        /// <summary>
        /// Returns the loop outlet temperature that Run_Ch passes to the heat pump as its upstream
        /// temperature; the loop starts from the previous hour's heat pump outlet, so the two
        /// models are coupled with a one-hour lag.
        /// </summary>
        private double Calcul_boucle_solaire()
        {
            // The pipe loss is Ue times the difference to outdoor air over twice the capacity
            // rate, so each pipe leg takes half the loss; for example with capacity rate 2157, Ue
            // 20 and a difference of 10 the drop is about 0.046.
            Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            // Sky longwave exchange counts only when the sun height is at or below 0.01. Beta is in
            // degrees and the cosine is floored at 0, so collectors tilted past vertical get none.
            if (Hauteur_soleil.Valeur > 0.01)
            {
                Qer_star = 0;
            }
            else
            {
                Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(_Data.Beta * Math.PI / 180), 0);
            }
            // Steady-state balance on the mean collector temperature (Tentree + Tsortie)/2:
            // absorbed gain net of the masked share Rat_capt_masq (a percent), wind-dependent loss
            // b1 + b2 * V_vent, and the fluid enthalpy rise; the Tsortie/2 half of the loss is
            // moved into the denominator to solve for Tsortie_capteur.
            Tsortie_capteur = (_Data.S_capteur * (1 - _Data.Rat_capt_masq / 100) * (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta * (1 - _Data.bu * V_vent.Valeur))
                + _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) * (Theta_ext.Valeur - Tentree_capteur / 2)
                + Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur) / (Dv_boucle_sol * Rho_wg * C_wg + (_Data.b1 + _Data.b2 * V_vent.Valeur) * _Data.S_capteur / 2);

            // Same half-pipe loss as at the inlet, now from the collector outlet.
            Tsortie_boucle_sol = Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            return Tsortie_boucle_sol;
        }
        #endregion

        #endregion

        #region IMoteur_Service_Chauffage

        #region Décorateurs
        /// <summary>
        /// These outputs are read through Valeur inside Calcul_boucle_solaire, so they must be
        /// assigned before the first Run_Ch.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> Hauteur_soleil { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]
        public ISortieMoteur<double> V_vent { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
        public ISortieMoteur<double> Te_ciel { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }

        #endregion

        #region Prépareur
        /// <summary>
        /// Order matters: the input matrices are read and checked first, the axis arrays and the
        /// two 5x5 computed tables are allocated next, and only then does
        /// Construire_Matrices_COP_Pabs fill them; Paux reads the finished Pabs table.
        /// </summary>
        private void Initialise_PAC()
        {
            InitialiserMatriceDepuisEntree();
            VerifierEntree();
            // Column axis, upstream temperatures in ascending order; PointInterpolationTheta
            // relies on this order.
            TableauValTempAmont = new double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };
            // Row axis, downstream temperatures in ascending order; index 1 (32.5) with column
            // index 2 (8.5) is the pivot cell.
            TableauValTempAval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            // The certified branch of Construire_Matrices_COP_Pabs copies into these arrays cell
            // by cell, so they must exist first; the default branch replaces them.
            TableauPerformance = new double[5, 5];
            TableauPabs = new double[5, 5];
            Construire_Matrices_COP_Pabs();
            double aTauxPac;
            // The certified rate is used as given, a justified one is raised by 10 percent, and
            // the default status uses 0.02; any other status throws.
            switch (_Data.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Certifiee: aTauxPac = _Data.Taux; break;
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Justifiee: aTauxPac = _Data.Taux * 1.1; break;
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Par_Defaut: aTauxPac = 0.02; break;
                default: throw new Exception(string.Format("Statut_Taux non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie) ou 2 (Par défaut).", _Data.Name));
            }
            // Auxiliary power is a fraction of full-load absorbed power at the pivot, after
            // conversion to W; for example a pivot of 2000 W with the default 0.02 gives Paux =
            // 40.
            Paux = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * aTauxPac;
        }

        /// <summary>
        /// At simulated time 0 there is no previous heat pump outlet, so the loop inlet starts from
        /// the outdoor temperature; after that the value computed in the last Run_Ch is carried
        /// forward.
        /// </summary>
        private void Init_OnNewHour_PAC()
        {
            if (Cadenceur.T_Simul.Valeur == 0)
            {
                Tsortie_PAC_h_moins_1 = Climat.Theta_ext.Valeur;
                Tcharge_PAC_h_moins_1 = 0;
            }
            else
            {
                Tsortie_PAC_h_moins_1 = Tsortie_PAC;
                Tcharge_PAC_h_moins_1 = Tcharge_PAC;
            }
        }

        /// <summary>
        /// Heat pump results per hour; the Qcons, Qfou and Phi_sout values are per unit until the
        /// Rdim scaling at the end of Calcul_puissance_fournie_PAC_CH.
        /// </summary>
        private double Tcharge_PAC, COP_pc, Pabs_pc, Paux, Qreq_act, Tsortie_PAC_h_moins_1, Tsortie_PAC, Tcharge_PAC_h_moins_1, Qcons_PAC, Qfou_PAC, Phi_sout_PAC, Waux_pro_PAC;

        /// <summary>
        /// Works on one unit of the Rdim-sized installation, then scales the results back up and
        /// computes the heat pump outlet temperature returned to the loop on the next hour.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_CH(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {
            // Demand is split over Rdim identical units; everything up to the scaling step is per
            // unit.
            Qreq_act = ipQreq / _Data.Rdim;
            // With no demand, or an upstream temperature outside -10 to 75, the machine is off and
            // consumes only Paux.
            if (Qreq_act == 0 || ipTheta_amont < Theta_min_am || ipTheta_amont > Theta_max_am)
            {
                Qcons_PAC = Paux;
                Qfou_PAC = 0;
                Tcharge_PAC = 0;
            }
            else
            {
                // Bilinear lookup at the current upstream and downstream temperatures, clamped to
                // the table edges.
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, ipTheta_amont, ipTheta_aval);
                // Available heat is Pabs times COP; supply is capped by it, and the load ratio is
                // supply over available, for example 4000 / 8000 gives Tcharge_PAC = 0.5.
                double Qdisp_pc = Pabs_pc * COP_pc;
                Qfou_PAC = Math.Min(Qreq_act, Qdisp_pc);
                Tcharge_PAC = Qfou_PAC / Qdisp_pc;
                // Whenever Pabs_pc differs from Paux, B is 1 and C equals A, so Dva_utilisee
                // reduces to Pabs_pc - Paux, the compressor power above the auxiliaries.
                double Qdiva_brut = Qdisp_pc * 1;
                double DeltaP = Pabs_pc - Paux;
                double A = Qdisp_pc / DeltaP;
                double B = (1 * DeltaP * 1) / (1 * Pabs_pc - 1 * Paux);
                double C = A * B;
                double Dva_utilisee = Qdiva_brut / C;
                // Compressor consumption scales linearly with the load ratio: Dva_utilisee *
                // Tcharge_PAC.
                double QPACcomp = Dva_utilisee * (1 - (1 - Tcharge_PAC) / 1);
                // Part-load loss peaks at a load ratio of 0.5 and is divided by the emitter
                // factor; for example Pabs 2000, Paux 40, ratio 0.5 and factor 19 give 1960 *
                // 0.125 / 19, about 12.9; an emitter type missing from the dictionary throws
                // KeyNotFoundException.
                double PertesTailles = Dva_utilisee * (0.5 * Tcharge_PAC * (1 - Tcharge_PAC)) / _listeCorrespondanceTypoEmetteurDfou0[_Data.Typo_Emetteur_Ch];
                // Continuing the example, 980 + 12.9 + 40 gives about 1032.9 consumed per unit.
                Qcons_PAC = QPACcomp + PertesTailles + Paux;
            }
            // Pmax is taken before the Rdim scaling, so it holds the per-unit supplied power.
            Pmax = Qfou_PAC;
            // Heat drawn from the loop is supplied heat minus electricity consumed, floored at 0;
            // in the example 4000 - 1032.9, about 2967 per unit.
            Phi_sout_PAC = _Data.Rdim * Math.Max(0, Qfou_PAC - Qcons_PAC);
            Qcons_PAC = _Data.Rdim * Qcons_PAC;
            Qfou_PAC = _Data.Rdim * Qfou_PAC;
            Waux_pro_PAC = 0;
            // The upstream temperature drops by the extracted heat over the capacity rate; for
            // Rdim = 1 the rate is about 2157, so 2967 gives a drop near 1.38, and this value
            // becomes next hour's loop inlet reference.
            Tsortie_PAC = ipTheta_amont - Phi_sout_PAC / (Dv_boucle_sol * Rho_wg * C_wg);
        }

        /// <summary>
        /// Rows are separated by ';' and cells by single spaces, for example "1 2;3 4" gives a 2x2
        /// array; the column count comes from the first row, so shorter later rows leave trailing
        /// cells at default, and repeated spaces give empty cells that read as 0.
        /// </summary>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                string[] ls_lignes_mat = ipMatriceTexte.Split(';');
                int li_nb_col = ls_lignes_mat[0].Trim().Split(' ').Length;
                T[,] lopRetour = new T[ls_lignes_mat.Length, li_nb_col];
                for (int i = 0; i < ls_lignes_mat.Length; i++)
                {
                    string[] ls_spli = ls_lignes_mat[i].Trim().Split(' ');
                    for (int j = 0; j < ls_spli.Length; j++)
                    {
                        lopRetour[i, j] = ConvertirChaine<T>(ls_spli[j]);
                    }
                }
                return lopRetour;
            }
            // A null or empty text yields null, which VerifierEntree then rejects.
            return null;
        }

        /// <summary>
        /// Only double and int are handled; any other T returns its default value.
        /// </summary>
        private T ConvertirChaine<T>(string ipChaine)
        {
            if (typeof(T) == typeof(double))
            {
                double ldValeur;
                // The first parse that succeeds wins, after swapping '.' for ',' and then ',' for
                // '.', so the result depends on the current culture; a string none of the three
                // reads becomes 0, which later counts as an empty cell.
                if (!double.TryParse(ipChaine, out ldValeur))
                {
                    if (!double.TryParse(ipChaine.Replace('.', ','), out ldValeur))
                    {
                        if (!double.TryParse(ipChaine.Replace(',', '.'), out ldValeur))
                        {
                            ldValeur = 0;
                        }
                    }
                }
                return (T)Convert.ChangeType(ldValeur, typeof(T));
            }
            else if (typeof(T) == typeof(int))
            {
                int liValeur;
                if (!int.TryParse(ipChaine, out liValeur))
                {
                    liValeur = 0;
                }
                return (T)Convert.ChangeType(liValeur, typeof(T));
            }
            return default;
        }

        /// <summary>
        /// Keeps only the cell at Ind_pivot_lign, Ind_pivot_coll, so those indices must be set
        /// before this is called.
        /// </summary>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            for (int i = 0; i < iopMatrice.GetLength(0); i++)
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j++)
                {
                    if (i != Ind_pivot_lign || j != Ind_pivot_coll)
                    {
                        iopMatrice[i, j] = 0;
                    }
                }
            }
        }


        /// <summary>
        /// Pivot cell position in every 5x5 table: row 1 (downstream 32.5) and column 2 (upstream
        /// 8.5); every default value is scaled from this cell.
        /// </summary>
        protected int Ind_pivot_lign, Ind_pivot_coll;
        /// <summary>
        /// Upper bound applied to the declared pivot COP after scaling, and base of the default
        /// pivot COP.
        /// </summary>
        protected const double Val_util_max = 4.7;
        /// <summary>
        /// Input matrices as read or defaulted; the public TableauPabs and TableauPerformance hold
        /// the computed tables derived from them.
        /// </summary>
        protected double[,] _TableauPabs, _TableauPerformance, _TableauCOR;
        protected void InitialiserMatriceDepuisEntree()
        {
            Ind_pivot_lign = 1;
            Ind_pivot_coll = 2;
            // Without certified or measured data only the pivot is known: Pabs is stored in W and
            // everything else is derived later from Cnn coefficients.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree_Jalvavik.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                _TableauPabs = new double[5, 5];
                if (_Data.Val_Pabs <= 0)
                {
                    throw new Exception(string.Format("La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                }
                // For example Val_Pabs = 2 stores 2000 at the pivot.
                _TableauPabs[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs * 1000;
                _TableauPerformance = new double[5, 5];
                if (_Data.Statut_Val_Pivot == E_Valeur_Declaree_Defaut_Jalvavik.Valeur_Declaree)
                {
                    if (_Data.Val_Cop <= 0)
                    {
                        throw new Exception(string.Format("La valeur Val_Cop de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                    }
                    // For example Val_Cop = 5 gives min(4.0, 4.7) = 4.0, and Val_Cop = 6 gives
                    // min(4.8, 4.7) = 4.7.
                    _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop * Cnn_COP_am_10_0, Val_util_max);
                }
                else
                {
                    // Without a declared value the pivot COP is 4.7 * 0.8 = 3.76.
                    _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max * Cnn_COP_am_10_0;
                }
                // An all-zero COR matrix satisfies VerifierEntree and is not read again on this
                // branch.
                _TableauCOR = new double[5, 5];
            }
            else
            {
                // Each matrix is parsed only while its field is null, so later Initialise calls on
                // the same instance keep the first matrices read.
                if (_TableauPabs == null)
                {
                    _TableauPabs = LireMatriceTexte<double>(_Data.Pabs);
                    // When Theta_Amont and Theta_Aval hold these two values, every cell except the
                    // pivot is cleared, so only the pivot data is used.
                    if (_Data.Theta_Amont == E_Temperatures_Amont_Jalvavik.Huit_et_demi_celsius && _Data.Theta_Aval == E_Temperatures_Aval_Jalvavik.Trente_deux_et_demi_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs);
                    }
                }
                if (_TableauPerformance == null)
                {
                    _TableauPerformance = LireMatriceTexte<double>(_Data.Performance);
                    if (_Data.Theta_Amont == E_Temperatures_Amont_Jalvavik.Huit_et_demi_celsius && _Data.Theta_Aval == E_Temperatures_Aval_Jalvavik.Trente_deux_et_demi_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance);
                    }
                }
                if (_TableauCOR == null)
                {
                    _TableauCOR = LireMatriceTexte<double>(_Data.COR);
                    if (_Data.Theta_Amont == E_Temperatures_Amont_Jalvavik.Huit_et_demi_celsius && _Data.Theta_Aval == E_Temperatures_Aval_Jalvavik.Trente_deux_et_demi_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR);
                    }
                }
            }
        }
        /// <summary>
        /// All three matrices must exist and be exactly 5x5, and the certified path also needs both
        /// temperature tags to be non-zero; any failure throws with the data name.
        /// </summary>
        protected void VerifierEntree()
        {
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
            {
                throw new Exception(string.Format("Au moins une matrice d'entrée de la PAC dans {0} n'est pas spécifiée", _Data.Name));
            }
            if (_TableauPerformance.GetLength(0) != 5)
            {
                throw new Exception(string.Format("La matrice Performance dans {0} doit comporter 5 lignes.", _Data.Name));
            }
            if (_TableauPerformance.GetLength(1) != 5)
            {
                throw new Exception(string.Format("La matrice Performance dans {0} doit comporter 5 colonnes.", _Data.Name));
            }
            if (_TableauPabs.GetLength(0) != 5)
            {
                throw new Exception(string.Format("La matrice Pabs dans {0} doit comporter 5 lignes.", _Data.Name));
            }
            if (_TableauPabs.GetLength(1) != 5)
            {
                throw new Exception(string.Format("La matrice Pabs dans {0} doit comporter 5 colonnes.", _Data.Name));
            }
            if (_TableauCOR.GetLength(0) != 5)
            {
                throw new Exception(string.Format("La matrice COR dans {0} doit comporter 5 lignes.", _Data.Name));
            }
            if (_TableauCOR.GetLength(1) != 5)
            {
                throw new Exception(string.Format("La matrice COR dans {0} doit comporter 5 colonnes.", _Data.Name));
            }
            // A zero tag would make ExtraireTemps_Amont or ExtraireTemps_Aval return null in
            // Construire_Matrices_COP_Pabs.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree_Jalvavik.Val_Perf_Certifiee_ou_Mesuree && (_Data.Theta_Amont == 0 || _Data.Theta_Aval == 0))
            {
                throw new Exception(string.Format("Une des balises Theta_Amont ou Theta_Aval dans {0} n'est pas spécifiée", _Data.Name));
            }
        }

        /// <summary>
        /// Construction des matrices de performance (valeurs de COP) et de puissance absorbée à pleine charge (Pabs)
        /// </summary>
        protected void Construire_Matrices_COP_Pabs()
        {
            double Pivot;
            double[] Val_Temp_Amont;
            double[] Val_Temp_Aval;
            //Si les coefficients gamma sont des valeurs par défaut, on utilise des valeurs pré-calculées Cnn (cf méthode de calcul EN 14511)
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree_Jalvavik.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                //Construiction de la matrice de COP
                Pivot = _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll];
                // Rows (downstream) use factors 1.1, 1, 0.8, 0.64 and 0.512, and columns
                // (upstream) use 0.7, 0.8, 1, 1.2 and 1.8; for example a pivot of 3.76 gives 3.76
                // * 1.8 * 0.512, about 3.47, at row 4, column 4.
                double[,] Perf = new double[,]
                {
                    { Pivot * Cnn_COP_am_10_moins5 * 1.1,   Pivot * Cnn_COP_am_10_0 * 1.1,   Pivot                           * 1.1, Pivot * Cnn_COP_am_10_20 * 1.1, Pivot * Cnn_COP_am_10_50 * 1.1},
                    { Pivot * Cnn_COP_am_10_moins5,         Pivot * Cnn_COP_am_10_0,         Pivot,                                Pivot * Cnn_COP_am_10_20,        Pivot * Cnn_COP_am_10_50},
                    { Pivot * Cnn_COP_am_10_moins5 * 0.8,   Pivot * Cnn_COP_am_10_0 * 0.8,   Pivot                           * 0.8, Pivot * Cnn_COP_am_10_20 * 0.8, Pivot * Cnn_COP_am_10_50 * 0.8},
                    { Pivot * Cnn_COP_am_10_moins5 * Cnn_COP_av_35_55,  Pivot * Cnn_COP_am_10_0 * Cnn_COP_av_35_55,  Pivot * Cnn_COP_av_35_55,             Pivot * Cnn_COP_am_10_20 * Cnn_COP_av_35_55, Pivot * Cnn_COP_am_10_50 * Cnn_COP_av_35_55},
                    { Pivot * Cnn_COP_am_10_moins5 * Cnn_COP_av_35_65, Pivot * Cnn_COP_am_10_0 * Cnn_COP_av_35_65, Pivot * Cnn_COP_av_35_65,             Pivot * Cnn_COP_am_10_20 * Cnn_COP_av_35_65, Pivot * Cnn_COP_am_10_50 * Cnn_COP_av_35_65}
                };
                // Replaces the array allocated in Initialise_PAC.
                TableauPerformance = Perf;
                //Construiction de la matrice de puissance absorbée
                Pivot = _TableauPabs[Ind_pivot_lign, Ind_pivot_coll];
                // The Pabs pivot is already in W on this branch, so no later conversion applies;
                // for example a pivot of 2000 gives 2000 * 0.8 * 1.09 = 1744 at row 0, column 0.
                double[,] Pui = new double[,]
                {
                    { Pivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_25,  Pivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_25,   Pivot * Cnn_Pabs_av_35_25, Pivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_25, Pivot * Cnn_Pabs_am_10_50    * Cnn_Pabs_av_35_25},
                    { Pivot * Cnn_Pabs_am_10_moins5 ,                     Pivot * Cnn_Pabs_am_10_0,                           Pivot             ,        Pivot * Cnn_Pabs_am_10_20           , Pivot * Cnn_Pabs_am_10_50},
                    { Pivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_45,   Pivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_45,    Pivot * Cnn_Pabs_av_35_45 , Pivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_45,  Pivot * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_35_45},
                    { Pivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_55,  Pivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_55,   Pivot * Cnn_Pabs_av_35_55, Pivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_55, Pivot * Cnn_Pabs_am_10_50    * Cnn_Pabs_av_35_55},
                    { Pivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_65,  Pivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_65,   Pivot * Cnn_Pabs_av_35_65, Pivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_65, Pivot * Cnn_Pabs_am_10_50    * Cnn_Pabs_av_35_65}
                };
                TableauPabs = Pui;
            }
            // Système avec matrices déjà spécifiées
            else
            {
                // The tag value n selects the first n temperatures of a fixed list starting at the
                // pivot temperature; these are the cells the input may fill.
                Val_Temp_Amont = ExtraireTemps_Amont((int)_Data.Theta_Amont);
                Val_Temp_Aval = ExtraireTemps_Aval((int)_Data.Theta_Aval);

                // Each input matrix may be non-zero only at the crossings of the selected
                // temperatures; any other non-zero cell throws.
                if (!VerifierValeursDefauts(_TableauPerformance, TableauValTempAval, TableauValTempAmont, Val_Temp_Aval, Val_Temp_Amont))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                if (!VerifierValeursDefauts(_TableauPabs, TableauValTempAval, TableauValTempAmont, Val_Temp_Aval, Val_Temp_Amont))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                if (!VerifierValeursDefauts(_TableauCOR, TableauValTempAval, TableauValTempAmont, Val_Temp_Aval, Val_Temp_Amont))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                //Calcul des matrices de calcul à partir des matrices d'entrée
                for (int i = 0; i < TableauPabs.GetLength(0); i++)
                {
                    for (int j = 0; j < TableauPabs.GetLength(1); j++)
                    {
                        // Raw copy into the arrays allocated in Initialise_PAC; the Pabs values
                        // are still in kW until the final loop.
                        TableauPabs[i, j] = _TableauPabs[i, j];
                    }
                }
                for (int i = 0; i < _TableauPerformance.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauPerformance.GetLength(1); j++)
                    {
                        TableauPerformance[i, j] = _TableauPerformance[i, j];
                    }
                }
                // A COR cell of 2 lowers that COP by 10 percent before any default is derived, so
                // derived neighbours inherit the reduction; a cell that is not 1 or 2 is allowed
                // only where the COP is 0.
                for (int i = 0; i < _TableauCOR.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauCOR.GetLength(1); j++)
                    {
                        if (_TableauCOR[i, j] == 2)
                        {
                            TableauPerformance[i, j] *= 0.9;
                        }
                        else if (_TableauCOR[i, j] != 1 && TableauPerformance[i, j] != 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice COR située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }
                }
                // Valeurs par défaut
                if (TableauPerformance[0, 2] == 0)
                {
                    // Column 2 is completed first from the pivot with the row factors, since the
                    // loop below derives every other column of a row from its column-2 value; for
                    // example a pivot of 4 gives 4.4 at row 0 if that cell is empty.
                    TableauPerformance[0, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * 1.1;
                }
                if (TableauPerformance[2, 2] == 0)
                {
                    TableauPerformance[2, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * 0.8;
                }
                if (TableauPerformance[3, 2] == 0)
                {
                    TableauPerformance[3, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_55;
                }
                if (TableauPerformance[4, 2] == 0)
                {
                    TableauPerformance[4, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_65;
                }
                // Each empty cell takes its row's column-2 value times the column factor; cells
                // given in the input stay as they are.
                for (int l = 0; l < TableauValTempAval.Length; l++)
                {
                    if (TableauPerformance[l, 0] == 0)
                        TableauPerformance[l, 0] = TableauPerformance[l, Ind_pivot_coll] * Cnn_COP_am_10_moins5;
                    if (TableauPerformance[l, 1] == 0)
                        TableauPerformance[l, 1] = TableauPerformance[l, Ind_pivot_coll] * Cnn_COP_am_10_0;
                    if (TableauPerformance[l, 3] == 0)
                        TableauPerformance[l, 3] = TableauPerformance[l, Ind_pivot_coll] * Cnn_COP_am_10_20;
                    if (TableauPerformance[l, 4] == 0)
                        TableauPerformance[l, 4] = TableauPerformance[l, Ind_pivot_coll] * Cnn_COP_am_10_50;
                }
                // Same two-step fill as for the COP table, with the Pabs row and column factors.
                if (TableauPabs[0, 2] == 0)
                {
                    TableauPabs[0, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_25;
                }
                if (TableauPabs[2, 2] == 0)
                {
                    TableauPabs[2, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_45;
                }
                if (TableauPabs[3, 2] == 0)
                {
                    TableauPabs[3, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_55;
                }
                if (TableauPabs[4, 2] == 0)
                {
                    TableauPabs[4, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_65;
                }

                for (int l = 0; l < TableauValTempAval.Length; l++)
                {
                    if (TableauPabs[l, 0] == 0)
                        TableauPabs[l, 0] = TableauPabs[l, Ind_pivot_coll] * Cnn_Pabs_am_10_moins5;
                    if (TableauPabs[l, 1] == 0)
                        TableauPabs[l, 1] = TableauPabs[l, Ind_pivot_coll] * Cnn_Pabs_am_10_0;
                    if (TableauPabs[l, 3] == 0)
                        TableauPabs[l, 3] = TableauPabs[l, Ind_pivot_coll] * Cnn_Pabs_am_10_20;
                    if (TableauPabs[l, 4] == 0)
                        TableauPabs[l, 4] = TableauPabs[l, Ind_pivot_coll] * Cnn_Pabs_am_10_50;
                }

                //Passage en W
                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont.Length; j++)
                    {
                        // Converts the whole Pabs table from kW to W, given and derived cells
                        // alike.
                        TableauPabs[i, j] *= 1000;
                    }
                }
            }
        }

        #region Constantes utilisés dans la méthode de calcul Cnn_EN14511

        #region Coefficients utilisés pour le calcul des COP

        /// <summary>
        /// Ratios to the pivot COP; the row factors 0.64 and 0.512 are products of 0.8.
        /// </summary>
        protected const double
            Cnn_COP_am_10_moins5 = 0.7,
            Cnn_COP_am_10_0 = 0.8,
            Cnn_COP_am_10_20 = 1.2,
            Cnn_COP_am_10_50 = 1.8,
            Cnn_COP_av_35_25 = 1.1,
            Cnn_COP_av_35_45 = 0.8,
            Cnn_COP_av_35_55 = 0.8 * 0.8,
            Cnn_COP_av_35_65 = 0.8 * 0.8 * 0.8;

        #endregion

        #region Coefficients utilisés pour le calcul des puissances absorbées

        /// <summary>
        /// Ratios to the pivot absorbed power, applied to rows (downstream) and columns (upstream)
        /// the same way as the COP factors.
        /// </summary>
        protected const double
            Cnn_Pabs_am_10_moins5 = 0.8,
            Cnn_Pabs_am_10_0 = 0.9,
            Cnn_Pabs_am_10_20 = 1.1,
            Cnn_Pabs_am_10_50 = 1.4,
            Cnn_Pabs_av_35_25 = 1.09,
            Cnn_Pabs_av_35_45 = 0.9,
            Cnn_Pabs_av_35_55 = 0.8235,
            Cnn_Pabs_av_35_65 = 0.7493850000000001;
        #endregion

        #endregion


        /// <summary>
        /// Extraire les temps de la température aval
        /// </summary>
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            // Values 1 to 5 return the first n downstream temperatures in a fixed order starting
            // at 32.5; any other value returns null.
            switch (etempAval)
            {
                case 1:
                    return new double[] { 32.5 };
                case 2:
                    return new double[] { 32.5, 42.5 };
                case 3:
                    return new double[] { 32.5, 42.5, 51 };
                case 4:
                    return new double[] { 32.5, 42.5, 51, 60 };
                case 5:
                    return new double[] { 32.5, 42.5, 51, 60, 23.5 };
                default:
                    return null;
            }
        }
        /// <summary>
        /// Extraire les temps amont
        /// </summary>
        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            // Values 1 to 5 return the first n upstream temperatures in a fixed order starting at
            // 8.5; any other value returns null.
            switch (etempAmont)
            {
                case 1:
                    return new double[] { 8.5 };
                case 2:
                    return new double[] { 8.5, 18.5 };
                case 3:
                    return new double[] { 8.5, 18.5, -1.5 };
                case 4:
                    return new double[] { 8.5, 18.5, -1.5, 48.5 };
                case 5:
                    return new double[] { 8.5, 18.5, -1.5, 48.5, -6.5 };
                default:
                    return null;
            }
        }

        /// <summary>
        /// Vérifier les valeurs des matrices
        /// </summary>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {

            // Sorting makes the selected lists order-free; the reference axis arrays passed in are
            // already ascending, so their sort leaves them unchanged.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            // Starts all-zero and receives only the cells at the selected temperature crossings,
            // so it equals the input only when every other cell is 0.
            double[,] Matrice_Test = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];

            for (int j = 0; j < ipTemps_Aval.Length; j += 1)
            {
                // Each selected temperature appears in its axis array, so IndexOf finds its row or
                // column.
                int index_Temp_Aval = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[j]);
                for (int k = 0; k < ipTemps_Amont.Length; k += 1)
                {
                    int index_Temp_Amont = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[k]);
                    Matrice_Test[index_Temp_Aval, index_Temp_Amont] = Matrice_Comp[index_Temp_Aval, index_Temp_Amont];
                }
            }
            // Comparaison entre la matrice de travail et la matrice de test
            bool lbEgalite = Comparer_Matrices(Matrice_Test, Matrice_Comp);

            // True when the input has no non-zero value outside the selected rows and columns.
            return lbEgalite;
        }

        /// <summary>
        /// Comparer matrices
        /// </summary>
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            // Returns false on a shape mismatch or at the first differing cell, and true
            // otherwise.
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
                return false;
            else
                for (int i = 0; i < Matrice_1.GetLength(0); i++)
                    for (int j = 0; j < Matrice_1.GetLength(1); j++)
                        if (Matrice_1[i, j] != Matrice_2[i, j])
                            return false;

            return true;
        }
        /// <summary>
        /// Finds the two axis indices that bracket a temperature and its weight C toward the second
        /// one; the axis must be ascending.
        /// </summary>
        internal class PointInterpolationTheta
        {
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                ThetaH = ipThetaH;
                // Below the axis both indices are 0 and Theta1 = ThetaH, so C = 0 and the first
                // table value is used unchanged.
                if (ipThetaH < ipTableauValTheta[0])
                {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                }
                else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    // Above the axis both indices are the last one and Theta2 = ThetaH, so C = 1
                    // and the last table value is used unchanged.
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ipThetaH;
                }
                else
                {
                    // Picks the first axis value at or above ThetaH; for example 13.5 on the
                    // upstream axis gives indices 2 and 3 (8.5 and 18.5) and C = 0.5.
                    for (int i = 1; i < ipTableauValTheta.Length; i++)
                    {
                        if (ipThetaH <= ipTableauValTheta[i])
                        {
                            I1 = i - 1;
                            I2 = i;
                            Theta1 = ipTableauValTheta[I1];
                            Theta2 = ipTableauValTheta[I2];
                            break;
                        }
                    }
                }
            }
            public double ThetaH { get; private set; }
            public int I1 { get; private set; }
            public double Theta1 { get; private set; }
            public int I2 { get; private set; }
            public double Theta2 { get; private set; }
            /// <summary>
            /// Fraction of the way from Theta1 to Theta2, 0 at the lower point and 1 at the upper
            /// one.
            /// </summary>
            public double C => (ThetaH - Theta1) / (Theta2 - Theta1);
        }
        /// <summary>
        /// Rows of the table are indexed by the downstream point and columns by the upstream point,
        /// matching how the tables are built.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            PointInterpolationTheta lPointAmont = new PointInterpolationTheta(TableauValTempAmont, ipTheta_Amont);
            PointInterpolationTheta lPointAval = new PointInterpolationTheta(TableauValTempAval, ipTheta_Aval);

            // Weighted sum of the four surrounding cells; for example upstream 13.5 and downstream
            // 37.5 both give C = 0.5, so the result is the plain average of the four cells.
            return
                (1 - lPointAmont.C) * (1 - lPointAval.C) * ipMatriceAvalAmont[lPointAval.I1, lPointAmont.I1] +
                     lPointAmont.C * (1 - lPointAval.C) * ipMatriceAvalAmont[lPointAval.I1, lPointAmont.I2] +
                     lPointAval.C * (1 - lPointAmont.C) * ipMatriceAvalAmont[lPointAval.I2, lPointAmont.I1] +
                     lPointAmont.C * lPointAval.C * ipMatriceAvalAmont[lPointAval.I2, lPointAmont.I2];
        }

        /// <summary>
        /// Axis arrays set in Initialise_PAC; the interpolation reads them as the column and row
        /// temperatures.
        /// </summary>
        public double[] TableauValTempAmont { get; private set; }
        public double[] TableauValTempAval { get; private set; }
        /// <summary>
        /// Computed tables read by the hourly interpolation; Pabs values are in W.
        /// </summary>
        public double[,] TableauPerformance { get; private set; }
        public double[,] TableauPabs { get; private set; }

        /// <summary>
        /// Divisor of the part-load loss in Calcul_puissance_fournie_PAC_CH, so a larger value
        /// means a smaller loss.
        /// </summary>
        private Dictionary<E_Type_Emetteur_Jalvavik, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<E_Type_Emetteur_Jalvavik, double>()
        {
            { E_Type_Emetteur_Jalvavik.Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte, 32 },
            { E_Type_Emetteur_Jalvavik.Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne, 19 },
            { E_Type_Emetteur_Jalvavik.VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible, 6 },
            { E_Type_Emetteur_Jalvavik.Systemes_a_air, 2 }
        };
        #endregion

        #endregion

        #region IMoteur_Generateur

        #region Constructeurs
        /// <summary>
        /// Q_Cef_Ch must exist before Run_Ch stores consumption in it.
        /// </summary>
        public Jalvaviksystem_SS_Moteur()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~Jalvaviksystem_SS_Moteur()
        {
            Q_Cef_Ch = null;
        }
        #endregion

        #region Describe Property
        public Jalvaviksystem_SS_Data _Data;

        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            // Assigning any other NORBEMEX_Data_Generateur type throws InvalidCastException.
            set { _Data = (Jalvaviksystem_SS_Data)value; }
        }
        /// <summary>
        /// Upstream temperature of the current hour, taken from the loop outlet.
        /// </summary>
        private double Tentree_PAC;

        /// <summary>
        /// Theta_min_am and Theta_max_am bound the upstream temperature for which the heat pump
        /// runs at all.
        /// </summary>
        public const double
            COP_util_max = 3.4,
            Theta_min_am = -10,
            Theta_max_am = 75;

        #region Générateur

        /// <summary>
        /// Set to electricity in Initialise and used as the key for Q_Cef_Ch.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Data.Id_Fou_Gen; } }

        public double Phi_vc { get; internal set; }

        /// <summary>
        /// Per-unit supplied power of the last hour, not scaled by Rdim.
        /// </summary>
        public double Pmax { get; internal set; }

        public double Pn_Gen_Ch { get; set; }

        public double Qprelec { get; internal set; }

        public double Qrest { get; internal set; }


        /// <summary>
        /// Par principe de programme Q_Cef_Ch = Q_cons !
        /// Consommations d'énergie pour le chauffage respectivement liée à la production Ef_...._ch
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

        public double Q_cons { get; internal set; }

        public double Q_fou { get; internal set; }

        public double Taux_Charge { get; internal set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }
        #endregion

        #region IMoteur_Generateur_Extension

        E_Id_En_Gen IMoteur_Generateur.Id_En_Gen { get { return Id_En_Gen; } }

        double IMoteur_Generateur.Q_fou { get { return Q_fou; } set { Q_fou = value; } }

        #endregion

        #endregion

        #region Describe Methods

        /// <summary>
        /// The loop flow must be set before Initialise_PAC, because Run_Ch later uses both; Data
        /// must already be assigned.
        /// </summary>
        public void Initialise()
        {
            Id_En_Gen = E_Id_En_Gen.Electricite;
            Initialise_Boucle_Solaire();
            Initialise_PAC();
        }

        /// <summary>
        /// Rolls the loop and heat pump state to the new hour before Run_Ch reads it.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Init_OnNewHour_Boucle_Solaire();
            Init_OnNewHour_PAC();
        }

        /// <summary>
        /// The loop runs first because its outlet is the heat pump upstream temperature; the heat
        /// pump results then overwrite the public outputs, and the return value is the heat
        /// supplied.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //On appelle la méthode pour calculer la température amont de la PAC (égale à la température en sortie de boucle solaire)
            Tentree_PAC = Calcul_boucle_solaire();
            //On appelle la méthode pour calculer la puissance fournie par la PAC
            Calcul_puissance_fournie_PAC_CH(aQreq, aTheta_aval, Tentree_PAC);
            // Circulator energy scales with the load ratio, so it is 0 when the machine is off.
            Waux_Pro = Waux_pro_PAC + _Data.Pcirc_prim * Tcharge_PAC;
            Q_cons = Qcons_PAC;
            // Consumption is filed under the electricity key set in Initialise.
            Q_Cef_Ch[Id_En_Gen] = Q_cons;
            Q_fou = Qfou_PAC;
            Taux_Charge = Tcharge_PAC;
            // Part of the request not covered, using the Rdim-scaled supply; 0 when demand is
            // fully met.
            Qrest = aQreq - Q_fou;
            Phi_vc = 0;

            return Q_fou;
        }

        /// <summary>
        /// No end-of-simulation work is done here.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {

        }

        #endregion

        #endregion
    }
}
