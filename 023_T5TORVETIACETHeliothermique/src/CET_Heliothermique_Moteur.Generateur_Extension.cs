/*
 * Prepares the engine's lookup data from the assigned data object before any hourly computation.
 * Initialise derates the pivot COP by performance status and builds two temperature axes and two
 * 7×6 tables, COP and absorbed power, from fixed row and column factors around the pivot. It also
 * sets monthly operating-hour windows and the constant auxiliary power Paux. Data must be assigned
 * first, since every value comes from _Data, and Run_Ecs then reads all these arrays. The hourly
 * and termination handlers do nothing.
 */
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using System;
using System.ComponentModel.Composition;

namespace T5_TORVETIA_CET_Heliothermique
{
	public partial class CET_Heliothermique_Moteur
	{
		/// <summary>
		/// This field is filled through the Data property. It stays null until the host assigns
		/// Data, and Initialise dereferences it unconditionally.
		/// </summary>
		private CET_Heliothermique_Data _Data;

		/// <summary>
		/// Both axes must be ascending, because PointInterpolationTheta looks for the first value
		/// not below the target. Amont values index table columns and aval values index table rows.
		/// </summary>
		public double[] TableauGenereValTempAmont { get; private set; }

		public double[] TableauGenereValTempAval { get; private set; }

		/// <summary>
		/// Indexed [aval row, amont column]. Cell [4,2] is 45 °C aval and 7 °C amont, where both
		/// factors equal 1, so it holds the derated pivot.
		/// </summary>
		public double[,] TableauPerformance { get; private set; }

		public double[,] TableauPabs { get; private set; }

		/// <summary>
		/// Run_Ecs indexes both arrays by the int value of IMOIS and compares Heure_Legal
		/// inclusively. For example, index 4 allows hours 11 to 17, and entry 0 gives the window 0
		/// to 0.
		/// </summary>
		public double[] Debut_fonct { get; private set; }
		public double[] Fin_fonct { get; private set; }

		#region IVariableTempsImplémentation implementation

		/// <summary>
		/// This handler does nothing, since Run_Ecs overwrites every output on each call.
		/// </summary>
		public void Init_OnNewHour(object sender, EventArgs e)
		{

		}

		#endregion

		#region IMoteur_Generateur_Extension implementation

		public void Initialise()
		{
			// Calcul du COP selon le statut des performances
			double lCOP;
			// Certifie keeps the pivot, Justifie takes 90%, Declare takes 80% capped at
			// COP_util_max, and Defaut uses 2.0 whatever the input. For example, a pivot of 3.5
			// declared gives min(2.8, 2.5) = 2.5.
			switch (_Data.Statut_Performances)
			{
				case CET_Heliothermique_Data.E_Statut_Performances.Certifie:
					lCOP = _Data.COP_pivot;
					break;
				case CET_Heliothermique_Data.E_Statut_Performances.Justifie:
					lCOP = _Data.COP_pivot * 0.9;
					break;
				case CET_Heliothermique_Data.E_Statut_Performances.Declare:
					lCOP = Math.Min(_Data.COP_pivot * 0.8, COP_util_max);
					break;
				case CET_Heliothermique_Data.E_Statut_Performances.Defaut:
					lCOP = 2.0;
					break;
				default:
					// This branch is reached only for values outside the enum, such as an unlisted
					// integer cast to it.
					throw new Exception(String.Format("Statut_Performances non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie).", _Data.Name));
			}

			double lPabs_pivot = _Data.Pabs_pivot;

			TableauGenereValTempAmont = new double[]																	// (T5, F18)
			{ 
				-7.0, 2.0, 7.0, 20.0, 35.0, 60.0
			};

			TableauGenereValTempAval = new double[]																		// (T5, A7)
			{ 
				5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0
			};

			// Calcul des matrices de performances (colonnes au valeurs d'entrée) (T5, A18:F24)
			double l0_5 = 0.5;
			double l0_8 = 0.8;
			double l1_25 = 1.25;
			double l1_5 = 1.5;
			double l2_06 = 2.06;
			double l1_8 = 1.8;
			double l1_6 = 1.6;
			double l1_4 = 1.4;
			double l1_2 = 1.2;
			double l0_8c = 0.8;
			double l0_6 = 0.6;

			// Each cell is lCOP × a column factor rising with amont temperature (0.5 to 2.06) × a
			// row factor falling with aval temperature (1.8 to 0.6). For example, with lCOP 2.5,
			// cell [0,5] = 2.5 × 2.06 × 1.8 = 9.27.
			TableauPerformance = new double[7, 6] 
			{
				{ lCOP * l0_5 * l1_8, lCOP * l0_8 * l1_8, lCOP * l1_8, lCOP * l1_25 * l1_8, lCOP * l1_5 * l1_8, lCOP * l2_06 * l1_8},
				{ lCOP * l0_5 * l1_6, lCOP * l0_8 * l1_6, lCOP * l1_6, lCOP * l1_25 * l1_6, lCOP * l1_5 * l1_6, lCOP * l2_06 * l1_6},
				{ lCOP * l0_5 * l1_4, lCOP * l0_8 * l1_4, lCOP * l1_4, lCOP * l1_25 * l1_4, lCOP * l1_5 * l1_4, lCOP * l2_06 * l1_4},
				{ lCOP * l0_5 * l1_2, lCOP * l0_8 * l1_2, lCOP * l1_2, lCOP * l1_25 * l1_2, lCOP * l1_5 * l1_2, lCOP * l2_06 * l1_2},
				{ lCOP * l0_5, lCOP * l0_8, lCOP, lCOP * l1_25, lCOP * l1_5, lCOP * l2_06},
				{ lCOP * l0_5 * l0_8c, lCOP * l0_8 * l0_8c, lCOP * l0_8c, lCOP * l1_25 * l0_8c, lCOP * l1_5 * l0_8c, lCOP * l2_06 * l0_8c},
				{ lCOP * l0_5 * l0_6, lCOP * l0_8 * l0_6, lCOP * l0_6, lCOP * l1_25 * l0_6, lCOP * l1_5 * l0_6, lCOP * l2_06 * l0_6 }
			};

			// Calcul des matrices d'absorption (colonnes aux valeurs d'entrée) (T5, A18:F24)
			double lm0_86 = 0.86;
			double lm0_95 = 0.95;
			double lm1_13 = 1.13;
			double lm1_28 = 1.28;
			double lm1_53 = 1.53;
			double lm1_4 = 1.4;
			double lm1_3 = 1.3;
			double lm1_2 = 1.2;
			double lm1_1 = 1.1;
			double lm0_9 = 0.9;
			double lm0_8 = 0.8;

			// This table follows the same layout, with column factors 0.86 to 1.53 and row factors
			// 1.4 to 0.8 applied to Pabs_pivot in kW. For example, a 1 kW pivot gives 0.86 × 0.8 =
			// 0.688 kW at cell [6,0].
			TableauPabs = new double[7, 6]
			{
				{ lPabs_pivot * lm0_86 * lm1_4, lPabs_pivot * lm0_95 * lm1_4, lPabs_pivot * lm1_4, lPabs_pivot * lm1_13 * lm1_4, lPabs_pivot * lm1_28 * lm1_4, lPabs_pivot * lm1_53 * lm1_4},
				{ lPabs_pivot * lm0_86 * lm1_3, lPabs_pivot * lm0_95 * lm1_3, lPabs_pivot * lm1_3, lPabs_pivot * lm1_13 * lm1_3, lPabs_pivot * lm1_28 * lm1_3, lPabs_pivot * lm1_53 * lm1_3},
				{ lPabs_pivot * lm0_86 * lm1_2, lPabs_pivot * lm0_95 * lm1_2, lPabs_pivot * lm1_2, lPabs_pivot * lm1_13 * lm1_2, lPabs_pivot * lm1_28 * lm1_2, lPabs_pivot * lm1_53 * lm1_2},
				{ lPabs_pivot * lm0_86 * lm1_1, lPabs_pivot * lm0_95 * lm1_1, lPabs_pivot * lm1_1, lPabs_pivot * lm1_13 * lm1_1, lPabs_pivot * lm1_28 * lm1_1, lPabs_pivot * lm1_53 * lm1_1},
				{ lPabs_pivot * lm0_86, lPabs_pivot * lm0_95, lPabs_pivot, lPabs_pivot * lm1_13, lPabs_pivot * lm1_28, lPabs_pivot * lm1_53},
				{ lPabs_pivot * lm0_86 * lm0_9, lPabs_pivot * lm0_95 * lm0_9, lPabs_pivot * lm0_9, lPabs_pivot * lm1_13 * lm0_9, lPabs_pivot * lm1_28 * lm0_9, lPabs_pivot * lm1_53 * lm0_9},
				{ lPabs_pivot * lm0_86 * lm0_8, lPabs_pivot * lm0_95 * lm0_8, lPabs_pivot * lm0_8, lPabs_pivot * lm1_13 * lm0_8, lPabs_pivot * lm1_28 * lm0_8, lPabs_pivot * lm1_53 * lm0_8}
			};

			Debut_fonct = new double[] { 0.00, 10.00, 10.00, 10.00, 11.00, 11.00, 11.00, 11.00, 11.00, 11.00, 10.00, 10.00, 10.00 };
			Fin_fonct = new double[] { 0, 18, 18, 18, 17, 17, 17, 17, 17, 17, 18, 18, 18 };

			double lTaux;
			// Certifie keeps Taux, Justifie adds 10%, and Defaut ignores the input and uses 0.02.
			switch (_Data.Statut_Taux)
			{
				case CET_Heliothermique_Data.E_Statut_Taux.Certifie:
					lTaux = _Data.Taux;
					break;
				case CET_Heliothermique_Data.E_Statut_Taux.Justifie:
					lTaux = _Data.Taux * 1.1;
					break;
				case CET_Heliothermique_Data.E_Statut_Taux.Defaut:
					lTaux = 0.02;
					break;
				default:
					throw new Exception(String.Format("Statut_Taux non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie) ou 2 (Par défaut).", _Data.Name));
			}


			// Converts to watts. For example, 1.2 kW × 0.02 × 1000 = 24 W. Run_Ecs adds this to
			// the electric power on every call, even when nothing is delivered.
			Paux = lPabs_pivot* lTaux * 1000;

		}

		public void Termine(object sender, EventArgs e)
		{

		}
		#endregion
	}
}
