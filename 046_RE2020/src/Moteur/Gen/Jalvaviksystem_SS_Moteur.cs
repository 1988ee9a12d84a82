/*
 * Models a solar collector loop feeding a heat pump, as a generator engine exported through MEF
 * for the Jalvaviksystem_SS_Data input type. Initialise derives the loop flow, builds the 5×5 COP
 * and absorbed-power matrices (either from one declared pivot value or from text matrices), and
 * fixes the standby power Paux. Init_OnNewHour carries the previous hour's heat pump outlet
 * temperature forward. Run_Ch then computes the loop outlet temperature and uses it as the
 * upstream temperature for a bilinear lookup in those matrices, giving delivered power,
 * consumption, load ratio and auxiliaries. Data must be set before Initialise, and Init_OnNewHour
 * must run each hour before Run_Ch.
 */
using COMETH;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.Jalvavik;
using RE2020.Extensions.PlugOut;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

using COMETH.Moteur;


namespace RE2020.Moteur.Gen
{
	/// <summary>
	/// MEF exports this engine as IMoteur_Generateur_Extension; the DataType metadata names the
	/// input class that the Data setter casts to.
	/// </summary>
	[Export(typeof(IMoteur_Generateur_Extension))]
	[ExportMetadata("DataType", "RE2020.Entree.Gen.Jalvaviksystem_SS_Data")]
	public class Jalvaviksystem_SS_Moteur : COMETH_Objet, IMoteur_Boucle_Solaire, IMoteur_Generateur, IMoteur_Generateur_Extension
	{
		public int Id_Parent_Production_Stockage { get; set; }
		public int[] Id_Mas { get; set; }
		public int Id_Ori { get; set; }
		/// <summary>
		/// Irradiance factor read by Calcul_boucle_solaire in the collector gain term; it is
		/// assigned from outside this class.
		/// </summary>
		public double Isr_star { get; set; }
		public IMoteur_Masque_Collection Masque_Collection { get; set; }
		public double p_p { get; internal set; }
		public double p_sol { get; internal set; }

		#region Fonctions et variables liées au moteur boucle solaire

		/// <summary>
		/// Their product with Dv_boucle_sol forms the capacity flow that divides every loss term in
		/// the loop and the heat extracted in the heat pump outlet formula.
		/// </summary>
		public const double Rho_wg = 1.039;
		public const double C_wg = 1.038;

		private double Tentree_capteur;
		private double Tsortie_capteur;
		private double Dv_boucle_sol;
		/// <summary>
		/// Coefficient for the night-time exchange with the sky; it only contributes when the sun
		/// is at or below the horizon threshold.
		/// </summary>
		private const double hre = 5.5;
		private double Qer_star;
		private double Tsortie_boucle_sol;

		/// <summary>
		/// Initialisation pour le moteur boucle solaire
		/// </summary>
		private void Initialise_Boucle_Solaire()
		{
			// Loop flow grows with Rdim: Rdim = 2 gives 3000, and Rdim = 0 still gives 1000, so
			// the capacity-flow divisor is nonzero for any non-negative Rdim.
			Dv_boucle_sol = (_Data.Rdim + 1) * 1000;
		}

		/// <summary>
		/// Init_OnNewHour pour la boucle solaire
		/// </summary>
		private void Init_OnNewHour_Boucle_Solaire()
		{

		}

		/// <summary>
		/// Three steps: the collector inlet is the previous hour's heat pump outlet less a pipe
		/// loss, the collector outlet comes from an energy balance, and the loop outlet applies the
		/// same pipe loss again. It reads Tsortie_PAC_h_moins_1, so Init_OnNewHour_PAC must have
		/// run for the current hour.
		/// </summary>
		private double Calcul_boucle_solaire()
		{
			// Loss form Ue·(T − Text)/(2·capacity flow). With T = 20, Text = 0, Ue = 100 and Dv =
			// 3000, the divisor is about 6470.9, so the inlet drops by about 0.31 to about 19.69.
			Tentree_capteur = Tsortie_PAC_h_moins_1 -
							  _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) /
							  (2.0 * Dv_boucle_sol * Rho_wg * C_wg);

			// A sun height above 0.01 counts as daytime, with no sky term; otherwise the collector
			// exchanges with the sky temperature, and a negative cos(Beta) is clipped to zero so
			// it cannot add gain.
			if (Hauteur_soleil.Valeur > 0.01)
			{
				Qer_star = 0.0;
			}
			else
			{
				Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) *
						   Math.Max(Math.Cos(_Data.Beta), 0.0);
			}

			// Balance solved for the outlet: the outdoor exchange is taken against the mean of
			// inlet and outlet, so the outlet half of it moves into the denominator as (b1 +
			// b2·V)·S/2. Rat_capt_masq is a percentage: 20 leaves 0.8 of the area for radiative
			// and solar gains, which bu·V_vent reduces with wind.
			Tsortie_capteur = (_Data.S_capteur * (1.0 - _Data.Rat_capt_masq / 100.0) *
							   (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta *
							    (1.0 - _Data.bu * V_vent.Valeur)) +
							   _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) *
							   (Theta_ext.Valeur - Tentree_capteur / 2.0) +
							   Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur) /
							  (Dv_boucle_sol * Rho_wg * C_wg +
							   (_Data.b1 + _Data.b2 * V_vent.Valeur) *
							   _Data.S_capteur / 2.0);

			// Same pipe-loss form as the inlet, applied to the collector outlet; the result
			// becomes the heat pump upstream temperature in Run_Ch.
			Tsortie_boucle_sol = (Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) /
							      (2.0 * Dv_boucle_sol * Rho_wg * C_wg));

			return Tsortie_boucle_sol;
		}

		#region Definition sorties climatiques
		/// <summary>
		/// Climate outputs tagged by RT_SortieClimat; the loop calculation reads their current
		/// Valeur.
		/// </summary>
		[RT_SortieClimat(RT_Types_SortiesClimat.Alt)]
		public ISortieMoteur<double> Hauteur_soleil { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.VVent)]
		public ISortieMoteur<double> V_vent { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.Ciel)]
		public ISortieMoteur<double> Te_ciel { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.Temp)]
		public ISortieMoteur<double> Theta_ext { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.TEAU)]
		public ISortieMoteur<double> Teau { get; set; }
		#endregion

		#endregion

		#region Fonctions et variables liées au moteur PAC

		public const double COP_util_max = 3.4;
		/// <summary>
		/// Upstream range for operation: outside −10 to 75 the heat pump delivers nothing and only
		/// Paux is consumed.
		/// </summary>
		public const double Theta_min_am = -10.0;
		public const double Theta_max_am = 75.0;

		private double Tcharge_PAC;
		private double COP_pc;
		private double Pabs_pc;
		private double Paux;
		private double Qreq_act;
		/// <summary>
		/// Previous hour's outlet, seeded with the outdoor temperature at the first step and then
		/// copied from Tsortie_PAC each hour.
		/// </summary>
		private double Tsortie_PAC_h_moins_1;
		private double Tsortie_PAC;
		private double Tcharge_PAC_h_moins_1;
		private double Qcons_PAC;
		private double Qfou_PAC;
		private double Phi_sout_PAC;
		private double Waux_pro_PAC;

		/// <summary>
		/// Divisor per emitter type in the part-load auxiliary term; a Typo_Emetteur_Ch not listed
		/// here makes the dictionary lookup throw KeyNotFoundException.
		/// </summary>
		private readonly Dictionary<E_Type_Emetteur, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<E_Type_Emetteur, double>()
		{
			{ E_Type_Emetteur.Plancher_procheSurface,32 },
			{ E_Type_Emetteur.Plancher_Dalle, 19},
			{ E_Type_Emetteur.Radiateur_sup50, 6 },
			{ E_Type_Emetteur.Radiateur_inf45, 2 }
		};

		/// <summary>
		/// Protected et non privé pour les scripts de test
		/// </summary>
		protected int Ind_pivot_lign;
		/// <summary>
		/// Pivot cell row 1, column 2: downstream 32.5 and upstream 8.5 in the temperature grids;
		/// set at the start of InitialiserMatriceDepuisEntree.
		/// </summary>
		protected int Ind_pivot_coll;
		/// <summary>
		/// Caps the declared COP after the 0.8 factor, and times 0.8 (3.76) gives the pivot COP
		/// when no value is declared.
		/// </summary>
		protected const double Val_util_max = 4.7;
		/// <summary>
		/// The "am" factors scale along the upstream columns from the pivot column, and the "av"
		/// factors scale along the downstream rows from the pivot row.
		/// </summary>
		protected const double Cnn_COP_am_10_moins5 = 0.7;
		protected const double Cnn_COP_am_10_0 = 0.8;
		protected const double Cnn_COP_am_10_20 = 1.2;
		protected const double Cnn_COP_am_10_50 = 1.8;
		protected const double Cnn_COP_av_35_25 = 1.1;
		protected const double Cnn_COP_av_35_45 = 0.8;
		protected const double Cnn_COP_av_35_55 = 0.6400000000000001;    //= 0.8x0.8
		protected const double Cnn_COP_av_35_65 = 0.5120000000000001;   //= 0.8x0.8x0.8
		protected const double Cnn_Pabs_am_10_moins5 = 0.8;
		protected const double Cnn_Pabs_am_10_0 = 0.9;
		protected const double Cnn_Pabs_am_10_20 = 1.1;
		protected const double Cnn_Pabs_am_10_50 = 1.4;
		protected const double Cnn_Pabs_av_35_25 = 1.09;
		protected const double Cnn_Pabs_av_35_45 = 0.9;
		protected const double Cnn_Pabs_av_35_55 = 0.8235;
		protected const double Cnn_Pabs_av_35_65 = 0.7493850000000001;
		/// <summary>
		/// Raw input matrices; Construire_Matrices_COP_Pabs turns them into the public
		/// TableauPerformance and TableauPabs that the interpolation reads.
		/// </summary>
		protected double[,] _TableauPabs = null;
		protected double[,] _TableauPerformance = null;
		protected double[,] _TableauCOR = null;

		/// <summary>
		/// Assigned through the Data property; every initialisation step reads it.
		/// </summary>
		public Jalvaviksystem_SS_Data _Data;

		/// <summary>
		/// Initialisation pour le moteur PAC
		/// </summary>
		private void Initialise_PAC()
		{

			// Order matters: the matrices are read first, then their dimensions are checked before
			// Construire_Matrices_COP_Pabs indexes them as 5×5, and Paux is taken from the
			// finished Pabs pivot.
			InitialiserMatriceDepuisEntree();

			VerifierEntree();

			// Grids in ascending order, as PointInterpolationTheta requires; the rows of the
			// matrices follow the downstream grid and the columns follow the upstream grid.
			TableauValTempAmont = new[] {-6.5, -1.5, 8.5, 18.5, 48.5};
			TableauValTempAval = new[] {23.5, 32.5, 42.5, 51, 60.0};
			// Allocated here because the matrix branch of Construire_Matrices_COP_Pabs copies into
			// these arrays; the single-value branch replaces them.
			TableauPerformance = new double[5, 5];
			TableauPabs = new double[5, 5];
			Construire_Matrices_COP_Pabs();
			double valTaux;
			// A justified rate is raised by 10% (0.03 becomes 0.033), and the default rate is 0.02
			// whatever Taux holds.
			switch (_Data.Statut_Taux)
			{
				case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
					valTaux = _Data.Taux;
					break;
				case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
					valTaux = _Data.Taux * 1.1;
					break;
				case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_defaut:
					valTaux = 0.02;
					break;
				default:
					throw new Exception(
						string.Format(
							"Statut_Taux non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie) ou 2 (Par défaut).",
							_Data.Name));
			}

			// The pivot Pabs is already in W in both branches, so Val_Pabs = 2 gives a pivot of
			// 2000 and, at the default rate, Paux = 40.
			Paux = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * valTaux;
		}

		/// <summary>
		/// Init_OnNewHour pour la PAC
		/// </summary>
		private void Init_OnNewHour_PAC()
		{
			// At simulation time zero there is no previous hour, so the loop starts from the
			// outdoor temperature with zero load.
			if (Cadenceur.T_Simul.Valeur == 0)
			{
				Tsortie_PAC_h_moins_1 = Climat.Theta_ext.Valeur;
				Tcharge_PAC_h_moins_1 = 0.0;
			}
			else
			{
				Tsortie_PAC_h_moins_1 = Tsortie_PAC;
				Tcharge_PAC_h_moins_1 = Tcharge_PAC;
			}
		}

		/// <summary>
		/// Ré-implémentation du calcul Q_fou = f(Rdim, Q_req, T_amont_evap, T_aval_cond, Type_Emetteur) pour matrices sous forme de tableaux de nombres réels
		/// </summary>
		private void Calcul_puissance_fournie_PAC_CH(double ipQreq, double ipTheta_aval, double ipTheta_amont)
		{
			// This local shadows the field of the same name; only the this.Tcharge_PAC assignment
			// further down writes the field.
			double Tcharge_PAC;
			double Qdouble;

			double COP_pc_calc;
			double Pabs_aux_calc;
			double Pa_util;
			double a1;
			double b1;
			double c1;
			double b2;
			double b2denom;
			double numZ;
			double rendmkw;
			double Pmax2;

			// Demand is handled per Rdim here, and consumption, delivered power and extracted heat
			// are multiplied back by Rdim at the end.
			Qreq_act = ipQreq / _Data.Rdim;

			// Runs only for nonzero demand with the upstream temperature inside [−10, 75];
			// otherwise it takes the standby branch.
			if (Qreq_act != 0 && !(ipTheta_amont < Theta_min_am) &&
			    !(ipTheta_amont > Theta_max_am))
			{
				COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, ipTheta_amont, ipTheta_aval);
				Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, ipTheta_amont, ipTheta_aval);

				// Full-load deliverable power: with a COP of 3.76 and Pabs of 2000, capacity is
				// 7520.
				COP_pc_calc = Pabs_pc * COP_pc;

				// Delivery is capped at capacity, and Qdouble is the share used: a demand of 3760
				// gives Pa_util = 3760 and Qdouble = 0.5.
				Pa_util = Math.Min(Qreq_act, COP_pc_calc);
				Qdouble = Pa_util / COP_pc_calc;

				// The chain reduces to rendmkw = Pabs_pc − Paux and Pmax2 = rendmkw·Qdouble. With
				// Pabs 2000 and Paux 40, rendmkw = 1960 and Pmax2 = 980. If Pabs_pc equals Paux,
				// b1 is zero and the results become NaN.
				a1 = COP_pc_calc * 1.0;
				b1 = Pabs_pc - Paux;
				c1 = COP_pc_calc / b1;
				b2 = 1.0 * b1 * 1.0;
				b2denom = 1.0 * Pabs_pc - 1.0 * Paux;
				numZ = c1 * (b2 / b2denom);
				rendmkw = a1 / numZ;
				Pmax2 = rendmkw * (1.0 - (1.0 - Qdouble) / 1.0);

				// Part-load auxiliary term, zero at Qdouble 0 and 1 and largest at 0.5:
				// 1960·0.5·0.5·0.5 divided by 2 (Radiateur_inf45) gives 122.5.
				double rendud = _listeCorrespondanceTypoEmetteurDfou0[_Data.Typo_Emetteur_Ch];
				double Waux_Pa_util = rendmkw * (0.5 * Qdouble * (1.0 - Qdouble)) / rendud;
			
				// The total absorbed power adds the standby power: 980 + 122.5 + 40 = 1142.5.
				Pabs_aux_calc = Pmax2 + Waux_Pa_util + Paux;
				Tcharge_PAC = Pa_util / Pabs_aux_calc;
			}
			else
			{
				// Standby case: nothing is delivered, yet Paux is still consumed and reported.
				Tcharge_PAC = 0.0;
				Qdouble = 0.0;
				Pabs_aux_calc = Paux;
				Pa_util = 0.0;
			}

			Qcons_PAC = _Data.Rdim * Pabs_aux_calc;
			Qfou_PAC = _Data.Rdim * Pa_util;
			// The stored load ratio is the capacity share Qdouble; Run_Ch reports it as
			// Taux_Charge and scales the circulator power with it.
			this.Tcharge_PAC = Qdouble;
			// Per-Rdim delivered power, not multiplied by Rdim.
			Pmax = Pa_util;

			// Heat taken from the loop, never negative: 3760 − 1142.5 = 2617.5 per Rdim.
			Phi_sout_PAC = _Data.Rdim * Math.Max(0, Pa_util - Pabs_aux_calc);
			Waux_pro_PAC = 0.0;
			// With Rdim = 1 the capacity flow is about 2157, so 2617.5 lowers an upstream of 8.5
			// to about 7.29. Next hour's Init_OnNewHour_PAC carries this value into the collector
			// inlet.
			Tsortie_PAC = ipTheta_amont - Phi_sout_PAC / (Dv_boucle_sol * Rho_wg * C_wg);
		}

		#region Fonctions de lecture de matrices

		/// <summary>
		/// Rows are split on ';' and cells on single spaces; the first row fixes the column count.
		/// "1 2;3 4" gives a 2×2 array, a shorter row leaves zeros, a longer row throws, and a null
		/// or empty text returns null, which VerifierEntree rejects.
		/// </summary>
		private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
		{
			T[,] matAValeurs;

			if (!string.IsNullOrEmpty(ipMatriceTexte))
			{
				var lignes = ipMatriceTexte.Split(';');
				var nombreColonnes = lignes[0].Trim().Split(' ').Length;
				matAValeurs = new T[lignes.Length, nombreColonnes];

				for (var indLigne = 0; indLigne < lignes.Length; ++indLigne)
				{
					var ligneEnCours = lignes[indLigne];
					var colonnes = ligneEnCours.Trim().Split(' ');

					for (var indCol = 0; indCol < colonnes.Length; ++indCol)
					{
						matAValeurs[indLigne, indCol] = ConvertirChaine<T>(colonnes[indCol]);
					}
				}
			}
			else
			{
				matAValeurs = null;
			}

			return matAValeurs;
		}

		/// <summary>
		/// A double is tried in the current culture, then with '.' swapped to ',', then with ','
		/// swapped to '.'; text that fails all three becomes 0. Types other than double or int give
		/// default(T).
		/// </summary>
		private T ConvertirChaine<T>(string ipChaine)
		{
			T convertedValue;

			if (typeof(T) == typeof(double))
			{
				double valDouble;

				if (!double.TryParse(ipChaine, out valDouble))
				{
					if (!double.TryParse(ipChaine.Replace('.', ','), out valDouble))
					{
						if (!double.TryParse(ipChaine.Replace(',', '.'), out valDouble))
						{
							valDouble = 0.0;
						}
					}
				}

				convertedValue = (T) (object) valDouble;
			}
			else if (typeof(T) == typeof(int))
			{
				int valInt;

				if (!int.TryParse(ipChaine, out valInt))
				{
					valInt = 0;
				}

				convertedValue = (T) (object) valInt;
			}
			else
			{
				convertedValue = default(T);
			}

			return convertedValue;
		}

		#endregion

		#region Fonctions d'initialisation des matrices

		/// <summary>
		/// Clears every cell except the pivot; it reads the pivot fields, so they must already be
		/// set.
		/// </summary>
		private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
		{
			for (int indLigneCourant = 0;
			     indLigneCourant < iopMatrice.GetLength(0);
			     ++indLigneCourant)
			{
				for (int indColCourant = 0;
				     indColCourant < iopMatrice.GetLength(1);
				     ++indColCourant)
				{
					if (indLigneCourant != Ind_pivot_lign || indColCourant != Ind_pivot_coll)
					{
						iopMatrice[indLigneCourant, indColCourant] = 0.0;
					}
				}
			}
		}

		/// <summary>
		/// protected et non privé pour les scripts de test
		/// </summary>
		protected void InitialiserMatriceDepuisEntree()
		{
			Ind_pivot_lign = 1;
			Ind_pivot_coll = 2;

			// Single-value input: 5×5 arrays holding only the pivot cell, and a COR matrix that
			// stays all zero so the later checks pass.
			if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Valeur)
			{
				_TableauPabs = new double[5, 5];

				if (_Data.Val_Pabs <= 0.0)
				{
					throw new Exception(
						string.Format(
							"La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle",
							_Data.Name));
				}

				// Val_Pabs is multiplied by 1000 here, so 2.5 is stored as 2500.
				_TableauPabs[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs * 1000;

				_TableauPerformance = new double[5, 5];

				if (_Data.Statut_Val_Pivot == E_Valeur_Declaree_Defaut.Valeur)
				{
					if (_Data.Val_Cop <= 0.0)
					{
						throw new Exception(
							string.Format(
								"La valeur Val_Cop de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle",
								_Data.Name));
					}

					// Declared COP is reduced by 0.8 and capped: 5 gives 4.0, while 6.5 would give
					// 5.2 and is capped at 4.7.
					_TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] =
						Math.Min(_Data.Val_Cop * Cnn_COP_am_10_0, Val_util_max);
				}
				else
				{
					_TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max * Cnn_COP_am_10_0;
				}

				_TableauCOR = new double[5, 5];
			}
			else
			{
				// A matrix already assigned is kept and not parsed again.
				if (_TableauPabs == null)
				{
					_TableauPabs = LireMatriceTexte<double>(_Data.Pabs);

					// When both temperature settings are PAC_25_35, only the pivot cell of the
					// parsed matrix is kept.
					if (_Data.Theta_Amont == E_Temperatures_Amont.PAC_25_35 &&
					    _Data.Theta_Aval == E_Temperatures_Aval.PAC_25_35)
						MettreMatriceAZeroSaufPivot(ref _TableauPabs);
				}

				if (_TableauPerformance == null)
				{
					_TableauPerformance = LireMatriceTexte<double>(_Data.Performance);

					if (_Data.Theta_Amont == E_Temperatures_Amont.PAC_25_35 &&
					    _Data.Theta_Aval == E_Temperatures_Aval.PAC_25_35)
						MettreMatriceAZeroSaufPivot(ref _TableauPerformance);
				}

				if (_TableauCOR == null)
				{
					_TableauCOR = LireMatriceTexte<double>(_Data.COR);

					if (_Data.Theta_Amont == E_Temperatures_Amont.PAC_25_35 &&
					    _Data.Theta_Aval == E_Temperatures_Aval.PAC_25_35)
						MettreMatriceAZeroSaufPivot(ref _TableauCOR);
				}
			}
		}

		/// <summary>
		/// protected et non privé pour les scripts de test
		/// </summary>
		protected void VerifierEntree()
		{
			// All three matrices must be present and 5×5 before any code indexes them by the pivot
			// or the grid positions.
			if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
				throw new Exception(
					string.Format(
						"Au moins une matrice d'entrée de la PAC dans {0} n'est pas spécifiée",
						_Data.Name));
			if (_TableauPerformance.GetLength(0) != 5)
				throw new Exception(
					string.Format("La matrice Performance dans {0} doit comporter 5 lignes.",
						_Data.Name));
			if (_TableauPerformance.GetLength(1) != 5)
				throw new Exception(
					string.Format("La matrice Performance dans {0} doit comporter 5 colonnes.",
						_Data.Name));
			if (_TableauPabs.GetLength(0) != 5)
				throw new Exception(
					string.Format("La matrice Pabs dans {0} doit comporter 5 lignes.",
						_Data.Name));
			if (_TableauPabs.GetLength(1) != 5)
				throw new Exception(
					string.Format("La matrice Pabs dans {0} doit comporter 5 colonnes.",
						_Data.Name));
			if (_TableauCOR.GetLength(0) != 5)
				throw new Exception(
					string.Format("La matrice COR dans {0} doit comporter 5 lignes.", _Data.Name));
			if (_TableauCOR.GetLength(1) != 5)
				throw new Exception(
					string.Format("La matrice COR dans {0} doit comporter 5 colonnes.",
						_Data.Name));

			if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Valeur_certifiee_ou_mesuree &&
			    (_Data.Theta_Amont == E_Temperatures_Amont.NonSpecifiee ||
			     _Data.Theta_Aval == E_Temperatures_Aval.NonSpecifiee))
				throw new Exception(
					string.Format(
						"Une des balises Theta_Amont ou Theta_Aval dans {0} n'est pas spécifiée",
						_Data.Name));
		}

		/// <summary>
		/// Single-value branch: each cell is the pivot times its row factor and its column factor,
		/// so the pivot row and pivot column use one factor each. With a pivot of 3.76, cell [0,0]
		/// is 3.76·0.7·1.1 = 2.8952.
		/// </summary>
		protected void Construire_Matrices_COP_Pabs()
		{
			if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Valeur)
			{
				var valDeclPivot = _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll];

				TableauPerformance = new[,]
				{
					{
						valDeclPivot * Cnn_COP_am_10_moins5 * Cnn_COP_av_35_25,
						valDeclPivot * Cnn_COP_am_10_0 * Cnn_COP_av_35_25,
						valDeclPivot * Cnn_COP_av_35_25,
						valDeclPivot * Cnn_COP_am_10_20 * Cnn_COP_av_35_25,
						valDeclPivot * Cnn_COP_am_10_50 * Cnn_COP_av_35_25
					},
					{
						valDeclPivot * Cnn_COP_am_10_moins5,
						valDeclPivot * Cnn_COP_am_10_0,
						valDeclPivot,
						valDeclPivot * Cnn_COP_am_10_20,
						valDeclPivot * Cnn_COP_am_10_50
					},
					{
						valDeclPivot * Cnn_COP_am_10_moins5 * Cnn_COP_av_35_45,
						valDeclPivot * Cnn_COP_am_10_0 * Cnn_COP_av_35_45,
						valDeclPivot * Cnn_COP_av_35_45,
						valDeclPivot * Cnn_COP_am_10_20 * Cnn_COP_av_35_45,
						valDeclPivot * Cnn_COP_am_10_50 * Cnn_COP_av_35_45
					},
					{
						valDeclPivot * Cnn_COP_am_10_moins5 * Cnn_COP_av_35_55,
						valDeclPivot * Cnn_COP_am_10_0 * Cnn_COP_av_35_55,
						valDeclPivot * Cnn_COP_av_35_55,
						valDeclPivot * Cnn_COP_am_10_20 * Cnn_COP_av_35_55,
						valDeclPivot * Cnn_COP_am_10_50 * Cnn_COP_av_35_55
					},
					{
						valDeclPivot * Cnn_COP_am_10_moins5 * Cnn_COP_av_35_65,
						valDeclPivot * Cnn_COP_am_10_0 * Cnn_COP_av_35_65,
						valDeclPivot * Cnn_COP_av_35_65,
						valDeclPivot * Cnn_COP_am_10_20 * Cnn_COP_av_35_65,
						valDeclPivot * Cnn_COP_am_10_50 * Cnn_COP_av_35_65
					}
				};

				var valPabsDeclPivot = _TableauPabs[Ind_pivot_lign, Ind_pivot_coll];
				TableauPabs = new[,]
				{
					{
						valPabsDeclPivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_25,
						valPabsDeclPivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_25,
						valPabsDeclPivot * Cnn_Pabs_av_35_25,
						valPabsDeclPivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_25,
						valPabsDeclPivot * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_35_25
					},
					{
						valPabsDeclPivot * Cnn_Pabs_am_10_moins5,
						valPabsDeclPivot * Cnn_Pabs_am_10_0,
						valPabsDeclPivot,
						valPabsDeclPivot * Cnn_Pabs_am_10_20,
						valPabsDeclPivot * Cnn_Pabs_am_10_50
					},
					{
						valPabsDeclPivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_45,
						valPabsDeclPivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_45,
						valPabsDeclPivot * Cnn_Pabs_av_35_45,
						valPabsDeclPivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_45,
						valPabsDeclPivot * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_35_45
					},
					{
						valPabsDeclPivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_55,
						valPabsDeclPivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_55,
						valPabsDeclPivot * Cnn_Pabs_av_35_55,
						valPabsDeclPivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_55,
						valPabsDeclPivot * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_35_55
					},
					{
						valPabsDeclPivot * Cnn_Pabs_am_10_moins5 * Cnn_Pabs_av_35_65,
						valPabsDeclPivot * Cnn_Pabs_am_10_0 * Cnn_Pabs_av_35_65,
						valPabsDeclPivot * Cnn_Pabs_av_35_65,
						valPabsDeclPivot * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_35_65,
						valPabsDeclPivot * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_35_65
					}
				};
			}
			else
			{
				// The temperature enums, cast to int, select the grid cells that may hold data; a
				// value outside 1–5 gives null, and the sort in VerifierValeursDefauts then
				// throws.
				var tempsAmont = ExtraireTemps_Amont((int) _Data.Theta_Amont);
				var tempsAval = ExtraireTemps_Aval((int) _Data.Theta_Aval);

				//premier lot de verifs pour vérifier bien toutes les valeurs sont à zéro sauf celle du pivot
				if (!VerifierValeursDefauts(_TableauPerformance, TableauValTempAval, TableauValTempAmont,
					tempsAval, tempsAmont))
				{
					throw new
						Exception(string.Format(
							"Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}",
							_Data.Name));
				}

				if (!VerifierValeursDefauts(_TableauPabs, TableauValTempAval, TableauValTempAmont,
					tempsAval, tempsAmont))
				{
					throw new Exception(
						string.Format(
							"Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}",
							_Data.Name));
				}

				if (!VerifierValeursDefauts(_TableauCOR, TableauValTempAval, TableauValTempAmont, tempsAval,
					tempsAmont))
				{
					throw new Exception(
						string.Format(
							"Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}",
							_Data.Name));
				}

				//deuxième lot pour construire matrices Performance, Pabs et COR avec les valeurs d'entrée à la bonne place
				int indLignePerf;
				int indColonnePerf;
				int indLignePabs;
				int indColonnePabs;
				int indLigneCOR;
				int indColonneCOR;
				// The raw matrices are copied into the arrays allocated in Initialise_PAC before
				// any gaps are filled.
				for (indLigneCOR = 0; indLigneCOR < TableauPabs.GetLength(0);
				     ++indLigneCOR)
				for (indColonneCOR = 0; indColonneCOR < TableauPabs.GetLength(1);
				     ++indColonneCOR)
				{
					TableauPabs[indLigneCOR, indColonneCOR] =
						_TableauPabs[indLigneCOR, indColonneCOR];
				}

				for (indLignePerf = 0; indLignePerf < _TableauPerformance.GetLength(0);
				     ++indLignePerf)
				for (indColonnePerf = 0; indColonnePerf < _TableauPerformance.GetLength(1);
				     ++indColonnePerf)
				{
					TableauPerformance[indLignePerf, indColonnePerf] =
						_TableauPerformance[indLignePerf, indColonnePerf];
				}

				// A COR of 2 lowers that COP cell by 10% (4.0 becomes 3.6); a COR of 1 leaves it
				// unchanged; any other COR is accepted only where the COP cell is zero.
				for (indLigneCOR = 0; indLigneCOR < _TableauCOR.GetLength(0); ++indLigneCOR)
				for (indColonneCOR = 0; indColonneCOR < _TableauCOR.GetLength(1); ++indColonneCOR)
				{
					if (_TableauCOR[indLigneCOR, indColonneCOR] == 2.0)
						TableauPerformance[indLigneCOR, indColonneCOR] =
							TableauPerformance[indLigneCOR, indColonneCOR] * 0.9;
					else if (_TableauCOR[indLigneCOR, indColonneCOR] != 1.0 &&
					         TableauPerformance[indLigneCOR, indColonneCOR] != 0.0)
						throw new Exception(
							string.Format(
								"La valeur de la matrice COR située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}",
								indLigneCOR,
								indColonneCOR, _Data.Name));
				}

				//Remplir les 0 dans les matrices Performance (COP), Pabs et COR (hors-entrée), par des multiplication par des coefficients valeurs pour l'autre matrice
				//dans le cas où les coefficients ne sont pas dans les données, utilisation de coefficients génériques
				//Performance (COP)
				//AVAL = 35
				if (TableauPerformance[0, 2] == 0.0)
					TableauPerformance[0, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] *
					                           Cnn_COP_av_35_25;
				// Empty pivot-column cells are filled from the pivot before the row loop, because
				// the row loop scales from column 2. With pivot 4, an empty [3,2] becomes 2.56,
				// and an empty [3,0] then becomes 1.792.
				if (TableauPerformance[2, 2] == 0.0)
					TableauPerformance[2, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] *
					                           Cnn_COP_av_35_45;
				if (TableauPerformance[3, 2] == 0.0)
					TableauPerformance[3, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] *
					                           Cnn_COP_av_35_55;
				if (TableauPerformance[4, 2] == 0.0)
					TableauPerformance[4, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] *
					                           Cnn_COP_av_35_65;

				//AMONT = 10

				for (var iTempAval = 0; iTempAval < TableauValTempAval.Length; iTempAval++)
				{
					// Each empty cell in a row takes that row's pivot-column value times the
					// column factor; a cell that was entered is kept.
					if (TableauPerformance[iTempAval, 0] == 0.0)
						TableauPerformance[iTempAval, 0] =
							TableauPerformance[iTempAval, Ind_pivot_coll] * Cnn_COP_am_10_moins5;
					if (TableauPerformance[iTempAval, 1] == 0.0)
						TableauPerformance[iTempAval, 1] =
							TableauPerformance[iTempAval, Ind_pivot_coll] * Cnn_COP_am_10_0;
					if (TableauPerformance[iTempAval, 3] == 0.0)
						TableauPerformance[iTempAval, 3] =
							TableauPerformance[iTempAval, Ind_pivot_coll] * Cnn_COP_am_10_20;
					if (TableauPerformance[iTempAval, 4] == 0.0)
						TableauPerformance[iTempAval, 4] =
							TableauPerformance[iTempAval, Ind_pivot_coll] * Cnn_COP_am_10_50;
				}

				//Pabs

				//AVAL = 35
				if (TableauPabs[0, 2] == 0.0)
					TableauPabs[0, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_25;
				// Pabs gaps are filled with the same scheme, using the Pabs factors on the input
				// still in kW.
				if (TableauPabs[2, 2] == 0.0)
					TableauPabs[2, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_45;
				if (TableauPabs[3, 2] == 0.0)
					TableauPabs[3, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_55;
				if (TableauPabs[4, 2] == 0.0)
					TableauPabs[4, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_65;

				//AMONT = 10
				for (var iTempAval = 0; iTempAval < TableauValTempAval.Length; iTempAval++)
				{
					if (TableauPabs[iTempAval, 0] == 0.0)
						TableauPabs[iTempAval, 0] =
							TableauPabs[iTempAval, Ind_pivot_coll] * Cnn_Pabs_am_10_moins5;
					if (TableauPabs[iTempAval, 1] == 0.0)
						TableauPabs[iTempAval, 1] =
							TableauPabs[iTempAval, Ind_pivot_coll] * Cnn_Pabs_am_10_0;
					if (TableauPabs[iTempAval, 3] == 0.0)
						TableauPabs[iTempAval, 3] =
							TableauPabs[iTempAval, Ind_pivot_coll] * Cnn_Pabs_am_10_20;
					if (TableauPabs[iTempAval, 4] == 0.0)
						TableauPabs[iTempAval, 4] =
							TableauPabs[iTempAval, Ind_pivot_coll] * Cnn_Pabs_am_10_50;
				}

				//Multiplication des valeurs de la matrice des puissances absorbées par 1000 (convert kW to W)
				for (indLignePabs = 0; indLignePabs < TableauValTempAval.Length; ++indLignePabs)
				{
					// Conversion to W comes after the gaps are filled, so the factors act on kW
					// values; the single-value branch converted at input instead.
					for (indColonnePabs = 0;
					     indColonnePabs < TableauValTempAmont.Length;
					     ++indColonnePabs)
					{
						TableauPabs[indLignePabs, indColonnePabs] *= 1000;
					}
				}
			}
		}

		/// <summary>
		/// Codes 1 to 5 add downstream temperatures one at a time, and any other code gives null.
		/// The order is unsorted because the caller sorts it.
		/// </summary>
		public double[] ExtraireTemps_Aval(int etempAval)
		{
			if (etempAval == 1)
				return new[] {32.5};
			if (etempAval == 2)
				return new[] {32.5, 42.5};
			if (etempAval == 3)
				return new[] {32.5, 42.5, 51};
			if (etempAval == 4)
				return new[] {32.5, 42.5, 51, 60};
			
			if (etempAval != 5)
				return null;
			return new[] { 32.5, 42.5, 51, 60, 23.5 };
		}

		/// <summary>
		/// Upstream counterpart with the same 1-to-5 scheme and null otherwise.
		/// </summary>
		public double[] ExtraireTemps_Amont(int etempAmont)
		{
			if (etempAmont == 1)
				return new[] {8.5};
			if (etempAmont == 2)
				return new[] {8.5, 18.5};
			if (etempAmont == 3)
				return new[] {8.5, 18.5, -1.5};
			if (etempAmont == 4)
				return new[] {8.5, 18.5, -1.5, 48.5};

			if (etempAmont != 5)
				return null;
			
			return new[] {8.5, 18.5, -1.5, 48.5, -6.5};
		}

		/// <summary>
		/// All four arrays are sorted in place, including the grids, which are already ascending
		/// and so stay unchanged. Only the allowed cells are copied into a zeroed matrix, so the
		/// comparison succeeds only if every other cell is exactly 0. Lookups use exact double
		/// matches, so the temperatures must appear in the grids.
		/// </summary>
		public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
		{
			Array.Sort<double>(ipVal_Temp_Aval);
			Array.Sort<double>(ipVal_Temp_Amont);

			Array.Sort<double>(ipTemps_Aval);
			Array.Sort<double>(ipTemps_Amont);

			var Matrice_Temps = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];

			for (int i = 0; i < ipTemps_Aval.Length; i++)
			{
				var indice_Temp_Aval = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
				for (int j = 0; j < ipTemps_Amont.Length; j++)
				{
					var indice_Temp_Amont = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
					Matrice_Temps[indice_Temp_Aval, indice_Temp_Amont] = Matrice_Comp[indice_Temp_Aval, indice_Temp_Amont];
				}
			}

			var Flag_verif = Comparer_Matrices(Matrice_Temps, Matrice_Comp);

			return Flag_verif;
		}

		/// <summary>
		/// Exact comparison: any difference in size or in any cell returns false.
		/// </summary>
		private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
		{
			if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
			{
				return false;
			}

			for (int i = 0; i < Matrice_1.GetLength(0); i++)
			{
				for (int j = 0; j < Matrice_1.GetLength(1); j++)
				{
					if (Matrice_1[i, j] != Matrice_2[i, j])
					{
						return false;
					}
				}
			}
			return true;
		}

		#endregion

		#region Pour interpolation
		/// <summary>
		/// Brackets a value in an ascending grid. Below the first point, both indices are 0 and C =
		/// 0; above the last, both are the last index and C = 1; so values outside the grid clamp
		/// to the edge cell.
		/// </summary>
		internal class PointInterpolationTheta
		{
			public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
			{
				ThetaH = ipThetaH;

				if (ipThetaH < ipTableauValTheta[0])
				{
					I1 = 0;
					I2 = 0;
					Theta1 = ThetaH;
					Theta2 = ipTableauValTheta[0];

				} else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
				{
					I1 = ipTableauValTheta.Length - 1;
					I2 = ipTableauValTheta.Length - 1;
					Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
					Theta2 = ThetaH;

				} else
				{
					// The first grid point at or above the value closes the bracket: 3.5 on the
					// upstream grid gives indices 1 and 2 (−1.5 and 8.5).
					for (int indTheta = 1; indTheta < ipTableauValTheta.Length; indTheta++)
					{
						if (ipThetaH <= ipTableauValTheta[indTheta])
						{
							I1 = indTheta - 1;
							I2 = indTheta;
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
			/// Position within the bracket: (3.5 + 1.5)/10 = 0.5.
			/// </summary>
			public double C
			{
				get { return (ThetaH - Theta1)/(Theta2 - Theta1); }
			}

		}

		/// <summary>
		/// Bilinear interpolation, with rows indexed by the downstream temperature and columns by
		/// the upstream one. Upstream 3.5 (C = 0.5) and downstream 32.5 (C = 1 on row 1) with the
		/// default pivot 3.76 give 0.5·3.008 + 0.5·3.76 = 3.384.
		/// </summary>
		private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
		{
			double valeurInterpoleeSurLignes = 0.0;

			PointInterpolationTheta ptH_Theta_Amont = new PointInterpolationTheta(TableauValTempAmont, ipTheta_Amont);
			PointInterpolationTheta ptH_Theta_Aval = new PointInterpolationTheta(TableauValTempAval, ipTheta_Aval);

			valeurInterpoleeSurLignes = ((1.0 - ptH_Theta_Amont.C) * (1.0 - ptH_Theta_Aval.C) *
			                                            ipMatriceAvalAmont[ptH_Theta_Aval.I1, ptH_Theta_Amont.I1]) +
			                                           (ptH_Theta_Amont.C * (1.0 - ptH_Theta_Aval.C) *
			                                            ipMatriceAvalAmont[ptH_Theta_Aval.I1, ptH_Theta_Amont.I2]) +
			                                           (ptH_Theta_Aval.C * (1.0 - ptH_Theta_Amont.C) *
			                                            ipMatriceAvalAmont[ptH_Theta_Aval.I2, ptH_Theta_Amont.I1]) +
			                                           (ptH_Theta_Amont.C * ptH_Theta_Aval.C *
			                                            ipMatriceAvalAmont[ptH_Theta_Aval.I2, ptH_Theta_Amont.I2]);

			return valeurInterpoleeSurLignes;
		}

		#endregion

		/// <summary>
		/// Set in Initialise_PAC; the interpolation and the default-value checks read them.
		/// </summary>
		public double[] TableauValTempAmont { get; private set; }
		public double[] TableauValTempAval { get; private set; }

		public double[,] TableauPerformance { get; private set; }

		public double[,] TableauPabs { get; private set; }

		#endregion

		#region Implémentation interfaces moteurs

		/// <summary>
		/// Solar loop outlet from the current Run_Ch, passed to the heat pump as its upstream
		/// temperature.
		/// </summary>
		private double Tentree_PAC;

		#endregion

		#region Implémentation de l'interface IMoteur_Generateurs

		/// <summary>
		/// The setter casts, so a data object of any other type throws InvalidCastException.
		/// </summary>
		public NORBEMEX_Data_Generateur Data
		{
			get => _Data;
			set => _Data = (Jalvaviksystem_SS_Data) value;
		}

		/// <summary>
		/// Reads _Data, so it needs Data to be set first.
		/// </summary>
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get => _Data.Id_Fou_Gen;
		}

		public E_Id_En_Gen Id_En_Gen { get; internal set; }

		public double Phi_vc { get; internal set; }

		/// <summary>
		/// Per-Rdim delivered power from the latest Run_Ch.
		/// </summary>
		public double Pmax { get; internal set; }

		public double Pn_Gen_Ch { get; set; }

		public double Qprelec { get; internal set; }
		public double Qrest { get; internal set; }

		public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

		public double Q_cons { get; internal set; }

		public double Q_fou { get; internal set; }

		public double Taux_Charge { get; internal set; }

		public double Theta_amb { get; set; }

		public double Waux_Pro { get; internal set; }

		#endregion

		/// <summary>
		/// Q_Cef_Ch is created here so that Run_Ch can index it by energy id.
		/// </summary>
		public Jalvaviksystem_SS_Moteur()
		{
			Q_Cef_Ch = new RT_Consommations_Energies();
		}

		~Jalvaviksystem_SS_Moteur()
		{
			Q_Cef_Ch = null;
		}

		#region Implémentation de l'interafce IMoteurs

		/// <summary>
		/// Requires Data; sets the energy id that Run_Ch uses to file consumption, then prepares
		/// the loop flow and the matrices.
		/// </summary>
		public void Initialise()
		{
			Id_En_Gen = E_Id_En_Gen.Jalvavik;
			Initialise_Boucle_Solaire();
			Initialise_PAC();
		}

		/// <summary>
		/// Hourly event handler; the loop part does nothing, and the heat pump part carries the
		/// previous hour's state forward.
		/// </summary>
		public void Init_OnNewHour(object sender, EventArgs e)
		{
			Init_OnNewHour_Boucle_Solaire();
			Init_OnNewHour_PAC();
		}

		#endregion

		#region Implémentation de l'interface générateur

		/// <summary>
		/// Runs the loop first, because its outlet becomes the heat pump's upstream temperature,
		/// then copies the heat pump results into the interface outputs.
		/// </summary>
		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{

			Tentree_PAC = Calcul_boucle_solaire();
			Calcul_puissance_fournie_PAC_CH(
				aQreq,
				aTheta_aval, //in °C
				Tentree_PAC); //in °C

			// Circulator power scaled by the load ratio: Pcirc_prim = 50 at ratio 0.5 adds 25.
			Waux_Pro = Waux_pro_PAC + _Data.Pcirc_prim * Tcharge_PAC;
			Q_cons = Qcons_PAC;
			// Consumption is filed under the Jalvavik energy id set in Initialise.
			Q_Cef_Ch[Id_En_Gen] = Q_cons;
			Q_fou = Qfou_PAC;
			Taux_Charge = Tcharge_PAC;

			// Unmet demand: with a demand of 10000 and a capacity of 7520 at Rdim = 1, the
			// remainder is 2480.
			Qrest = aQreq - Q_fou;

			Phi_vc = 0;
			return Q_fou;
		}

		/// <summary>
		/// Explicit implementations that forward to the public Q_fou and Id_En_Gen set in Run_Ch
		/// and Initialise, so callers through IMoteur_Generateur read the same values.
		/// </summary>
		double IMoteur_Generateur.Q_fou { get => Q_fou; set => Q_fou = value; }

		E_Id_En_Gen IMoteur_Generateur.Id_En_Gen { get => Id_En_Gen; }


		#endregion

		#region Implémentation de l'interface IMoteur_Extension_Generateur
		/// <summary>
		/// No end-of-run work is needed; the handler returns at once.
		/// </summary>
		public void Termine(object sender, EventArgs e)
		{
			return;
		}

		#endregion
	}
}
