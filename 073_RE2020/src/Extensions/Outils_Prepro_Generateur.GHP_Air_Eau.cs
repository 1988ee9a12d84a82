/*
 * Builds the 5×5 full-load tables of an outdoor-air-to-water generator: one method for the _Ch
 * case and one for the _Fr case. Each method writes fixed temperature grids and three newly
 * allocated matrices (performance, absorbed power, auxiliary power) back through ref parameters,
 * indexed [downstream row, upstream column]. When Statut_Donnee_PC is 1, the caller's matrices are
 * shape-checked, screened, copied and adjusted by the certification status matrix; when it is 2,
 * only the pivot cell [1,3] is set from scalar inputs. Both paths then fill every cell still equal
 * to zero by chaining fixed ratios outward from the pivot: first down column 3, then along each
 * row. Both power matrices are then multiplied by 1000. Any other Statut_Donnee_PC value leaves
 * all three matrices at zero.
 */
using System;
using System.Linq;

namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
		/// <summary>
		///  Outil pour le pré-process des matrices, modifie les variables (par référence) Val_Temp_Amont, Val_Temp_Aval, Matrice_Performances, Matrice_Puissance_Absorbee_Pleine_Charge, Matrice_Puissance_Auxi_Pleine_Charge.
		/// </summary>
		/// <param name="Name">Nom du générateur</param>
		public void Create_Matrices_GHP_air_exterieur_eau_Ch(string Name, int Statut_Donnee_PC, int Statut_Val_GUE_Pivot, double Val_Pabs_Pivot, double Val_GUE_Pivot, double GUE_util_max, int Statut_Val_Paux_uext_Pivot, double Val_Paux_uext_Pivot,
			double[,] Pabs, double[,] GUE, double[,] Paux_uext, double[,] Statut_COR,
			ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, 
			ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
			int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{

			// Ratios for the performance fill steps further down: every derived cell is its source
			// cell times one of these. Taux_Perf_96 is also the factor applied to the scalar pivot
			// when Statut_Donnee_PC is 2.
			double Performance_PLF = 1.3, Taux_Perf_PLF = 0.78, Taux_Perf_MCH = 0.4941, Taux_Perf_MFR = 0.81, Taux_Perf_PHF = 1.37, Taux_Perf_PHC = 1.15, Taux_Perf_96 = 0.8, Taux_Perf_90 = 0.8, Taux_Perf_87 = 0.8;
			// Absorbed-power ratios for the column-3 and row fill steps. Taux_Pabs_38 is 1, so a
			// filled row 0 equals row 1 in column 3.
			double Taux_Pabs_PLC = 1.07, Taux_Pabs_MLC = 1.36, Taux_Pabs_MHC = 1.13, Taux_Pabs_PHC = 0.94, Taux_Pabs_38 = 1, Taux_Pabs_60 = 1.17, Taux_Pabs_82 = 1.12, Taux_Pabs_98 = 1.11;
			// Every auxiliary ratio is 1, so each filled auxiliary cell copies its source. The
			// pivot value therefore spreads unchanged, except from cells the caller supplied.
			double Taux_Paux_pleine_charge_PLF = 1, Taux_Paux_pleine_charge_PHF = 1, Taux_Paux_pleine_charge_PHC = 1, Taux_Paux_pleine_charge_PLC = 1, Taux_Paux_pleine_charge_38 = 1, Taux_Paux_pleine_charge_60 = 1, Taux_Paux_pleine_charge_82 = 1, Taux_Paux_pleine_charge_98 = 1;

			// The upstream temperatures define the five columns, and column 3 (7) holds the pivot.
			// Assigning through ref replaces whatever arrays the caller passed in.
			Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
			// The downstream temperatures define the five rows; the pivot sits in row 1 (32.5).
			Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
			int Nombre_Temp_Amont = Val_Temp_Amont.Length;
			int Nombre_Temp_Aval = Val_Temp_Aval.Length;
			// New arrays start at zero, and zero is what every fill step below treats as a missing
			// value. A genuine zero therefore cannot be kept in any cell.
			Matrice_Performances = new double[Nombre_Temp_Aval, Nombre_Temp_Amont];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nombre_Temp_Aval, Nombre_Temp_Amont];
			Matrice_Puissance_Auxi_Pleine_Charge = new double[Nombre_Temp_Aval, Nombre_Temp_Amont];

			// The shapes are validated before any indexing, so the [1,3] pivot reads and the copy
			// loops that follow stay within the 5×5 bounds.
			if (Statut_Donnee_PC == 1)
			{
				if (GUE.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des performances doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				if (GUE.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des performances doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				if (Pabs.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				if (Pabs.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");

				// The status matrix must match the performance grid cell for cell, because it is
				// read at the same [i, j] positions as the copied matrices.
				if (Statut_COR.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				if (Statut_COR.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");

				if (Paux_uext.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				if (Paux_uext.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
			}

			// Measured-matrix path: validate the pivots, screen the four matrices, copy them, then
			// apply the certification adjustments before any filling.
			if (Statut_Donnee_PC == 1)
			{
				// All derived cells are multiples of the pivot, so a zero pivot would leave its
				// whole chain at zero; it is rejected here instead.
				if (Pabs[1, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				if (GUE[1, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
				if (Paux_uext[1, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
				// The temperature lists returned for lChoix_Temps_Aval and lChoix_Temps_Amont are
				// passed, with the full grids, to checkValeursDefauts for each input matrix. A
				// false result aborts with an InputDataException naming the generator.
				double[] Val_Temp_Aval_Utilise = extractTemps_Aval_Air_Exterieur_Eau_Ch(lChoix_Temps_Aval);
				double[] Val_Temp_Amont_Utilise = extractTemps_Amont_Air_Exterieur_Eau_Ch(lChoix_Temps_Amont);
				if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Statut_COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Paux_uext, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

				// The copies go into the new arrays, so the later scaling and filling never modify
				// the caller's Pabs, GUE or Paux_uext.
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
				}
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
						Matrice_Performances[i, j] = GUE[i, j];
				}
				for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_uext[i, j];
				}

				// A status of 2 scales the performance cell by 0.9 and a status of 1 leaves it as
				// is. Any other status is accepted only on a zero cell, which is left for filling;
				// otherwise the method throws.
				for (int i = 0; i < Statut_COR.GetLength(0); i++)
				{
					for (int j = 0; j < Statut_COR.GetLength(1); j++)
					{
						// Example: a pivot of 3.0 under status 2 becomes 2.7, and cells later
						// chained from it inherit that reduction, such as row 2 becoming 2.16.
						if (Statut_COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
						else if (Statut_COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}

				// Under status 2 the auxiliary cell is raised by 1.1, for example 0.2 becomes
				// 0.22; absorbed power is not adjusted in this method. This loop runs after the
				// performance loop, so a bad status on a nonzero performance cell has already
				// thrown.
				for (int i = 0; i < Statut_COR.GetLength(0); i++)
				{
					for (int j = 0; j < Statut_COR.GetLength(1); j++)
					{
						if (Statut_COR[i, j] == 2) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1.1;
						else if (Statut_COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}

			}
			else if (Statut_Donnee_PC == 2)
			{
				// Scalar path: only the pivot cells are set, and every other cell stays zero, so
				// the fill steps below derive each matrix entirely from the pivot.
				if (Val_Pabs_Pivot != 0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs_Pivot;
				}
				else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

				// With a supplied value, the pivot is 0.8 times it, capped at GUE_util_max. For
				// example, a value of 4 with a cap of 3 gives min(3.2, 3) = 3.
				if (Statut_Val_GUE_Pivot == 1)
				{
					if (Val_GUE_Pivot == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					Matrice_Performances[1, 3] = Math.Min(Taux_Perf_96 * Val_GUE_Pivot, GUE_util_max); // temp 35
				}
				else
				{ // Source : hyp calcul initial 3.1
					Matrice_Performances[1, 3] = Taux_Perf_96 * GUE_util_max; // temp 35 
				}

				if (Statut_Val_Paux_uext_Pivot == 1)
				{
					if (Val_Paux_uext_Pivot == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
					// The auxiliary pivot is the larger of 1.2 times the supplied value and 0.0416
					// times the unscaled absorbed-power pivot. For example, 0.3 with a Pabs of 4
					// gives max(0.36, 0.1664) = 0.36.
					Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * Val_Paux_uext_Pivot, 0.0416 * Val_Pabs_Pivot); // temp 35
				}
				else
				{
					// Without a supplied value there is a floor of 0.5; a Pabs of 4 gives max(0.5,
					// 0.2) = 0.5, while a Pabs of 20 gives 1.0.
					Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.5, 0.05 * Val_Pabs_Pivot); // temp 35
				}
			}
			// Column 3 is filled first, in an order that matters: row 3 reads row 2 and row 4
			// reads row 3. A pivot of 3.0 gives row 2 = 2.4, row 3 = 1.92, row 0 = 3.45 and row 4
			// = 1.536. A caller-supplied cell becomes the source for whatever chains from it.
			if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Taux_Perf_96;
			if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Taux_Perf_90;
			if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Taux_Perf_PHC;
			if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Taux_Perf_87;

			// Each row is then filled from its column-3 value, and column 0 comes last because it
			// reads the freshly filled column 1. From 3.0: col 1 = 1.4823, col 2 = 2.43, col 4 =
			// 4.11, col 0 = 1.156194.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Taux_Perf_MCH;
				if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Taux_Perf_MFR;
				if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Taux_Perf_PHF;
				if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Taux_Perf_PLF;
			}

			// Absorbed-power column 3 follows the same chain order. A pivot of 2 gives row 2 =
			// 2.34, row 3 = 2.6208, row 0 = 2 and row 4 = 2.909088.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Taux_Pabs_60;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Taux_Pabs_82;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Taux_Pabs_38;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Taux_Pabs_98;

			// Row fill from column 3, with column 0 taken from column 1. From 2: col 1 = 2.72, col
			// 2 = 2.26, col 4 = 1.88, col 0 = 2.9104.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Taux_Pabs_MLC;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Taux_Pabs_MHC;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Taux_Pabs_PHC;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Taux_Pabs_PLC;
			}


			// The scaling runs after filling and applies to every cell, including caller-supplied
			// ones. The comparisons made earlier, such as 0.0416 times Val_Pabs_Pivot, therefore
			// work on the unscaled values.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				for (int j = 0; j < Nombre_Temp_Amont; j++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
				}
			}



			// Auxiliary column 3: with every ratio at 1, the empty rows simply copy the row they
			// chain from.
			if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Taux_Paux_pleine_charge_60;
			if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Taux_Paux_pleine_charge_82;
			if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Taux_Paux_pleine_charge_38;
			if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Taux_Paux_pleine_charge_98;

			// Row fill as for the other matrices; column 0 reads column 1 after it has been
			// filled.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Taux_Paux_pleine_charge_PHF;
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Taux_Paux_pleine_charge_PHC;
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Taux_Paux_pleine_charge_PLC;
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Taux_Paux_pleine_charge_PLF;
			}

			// Scaling comes last, so a pivot of 0.5 fills every empty cell with 0.5, which becomes
			// 500.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				for (int j = 0; j < Nombre_Temp_Amont; j++)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
				}
			}
		}

		/// <summary>
		/// Same flow as the _Ch method, with different temperature grids and ratios. The rows are
		/// filled leftward from column 3, and status 2 scales all three matrices by 0.9. The
		/// default auxiliary floor is 0.4.
		/// </summary>
		public void Create_Matrices_GHP_air_exterieur_eau_Fr(string Name, int Statut_Donnee_PC, int Statut_Val_GUE_Pivot, double Val_Pabs_Pivot, double Val_GUE_Pivot, double GUE_util_max, int Statut_Val_Paux_pc_Pivot, double Val_Paux_pc_Pivot,
			double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] Statut_COR,
			ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
			ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
			int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			// These name the pivot cell for the measured-path checks and the scalar auxiliary
			// pivot. Other statements in this method index the pivot as the literal [1,3], so
			// moving the pivot means changing both.
			int Row_Temp35 = 1, Col_Temp35 = 3;

			// Performance ratios: column 3 uses the *_plein_charge values and the row chain uses
			// the *_forfait_partiel values.
			double Taux_Perf_35_plein_charge = 1,
				Taux_Perf_7_plein_charge = 0.9,
				Taux_Perf_2_plein_charge = 1.08,
				Taux_Perf_m7_plein_charge = 1.07,
				Taux_Perf_m15_plein_charge = 1.06,
				Taux_Perf_25_forfait_partiel = 0.71,
				Taux_Perf_15_forfait_partiel = 1.18,
				Taux_Perf_5_forfait_partiel = 0.82,
				Taux_Perf_m5_forfait_partiel = 0.78;

			// Absorbed-power ratios; within a row, column 4 rises by 1.15, while columns 2, 1 and
			// 0 shrink step by step.
			double Taux_Pabs_7_plein_charge = 0.95,
				Taux_Pabs_2_plein_charge = 1.06,
				Taux_Pabs_m7_plein_charge = 1.05,
				Taux_Pabs_m15_plein_charge = 1.05,
				Taux_Pabs_25_forfait_partiel = 1.15,
				Taux_Pabs_15_forfait_partiel = 0.86,
				Taux_Pabs_5_forfait_partiel = 0.88,
				Taux_Pabs_m5_forfait_partiel = 0.9;

			// Auxiliary ratios. Only the column 2 and column 1 factors differ from 1, so the row
			// chain lowers columns 2, 1 and 0 relative to column 3.
			double Taux_Paux_pleine_charge_7 = 1,
				Taux_Paux_pleine_charge_2 = 1,
				Taux_Paux_pleine_charge_m7 = 1,
				Taux_Paux_pleine_charge_m15 = 1,
				Taux_Paux_pleine_charge_25 = 1,
				Taux_Paux_pleine_charge_15 = 0.92,
				Taux_Paux_pleine_charge_5 = 0.61,
				Taux_Paux_pleine_charge_m5 = 1;

			// Upstream grid for the columns; the pivot column 3 is 35.
			Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
			// Downstream grid for the rows; the pivot row 1 is 9.5.
			Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };
			int Nombre_Temp_Amont = Val_Temp_Amont.Length;
			int Nombre_Temp_Aval = Val_Temp_Aval.Length;
			// The absorbed-power sizes equal the main sizes and are used only for the Pabs shape
			// checks, fill and scaling loops.
			int Nombre_Temp_Amont_Pabs = Nombre_Temp_Amont;
			int Nombre_Temp_Aval_Pabs = Nombre_Temp_Aval;
			Matrice_Performances = new double[Nombre_Temp_Aval, Nombre_Temp_Amont];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nombre_Temp_Aval, Nombre_Temp_Amont];
			Matrice_Puissance_Auxi_Pleine_Charge = new double[Nombre_Temp_Aval, Nombre_Temp_Amont];

			// The shapes are checked before the pivot reads and the copies, so every later [i, j]
			// access is in range.
			if (Statut_Donnee_PC == 1)
			{
				if (GUE.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des performances doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (GUE.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des performances doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");
				if (Pabs.GetLength(0) != Nombre_Temp_Aval_Pabs) throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nombre_Temp_Aval_Pabs.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
				if (Pabs.GetLength(1) != Nombre_Temp_Amont_Pabs) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nombre_Temp_Amont_Pabs.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");

				if (Statut_COR.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 : COR");
				if (Statut_COR.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");

				if (Paux_pc.GetLength(0) != Nombre_Temp_Aval) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				if (Paux_pc.GetLength(1) != Nombre_Temp_Amont) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
			}

			if (Statut_Donnee_PC == 1)
			{
				// A zero pivot is rejected, because every derived cell is a multiple of it.
				if (Pabs[Row_Temp35, Col_Temp35] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				if (GUE[Row_Temp35, Col_Temp35] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
				if (Paux_pc[Row_Temp35, Col_Temp35] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
				// The chosen temperature lists come through InstancePartagee and, with the full
				// grids, feed checkValeursDefauts for each matrix; a false result throws.
				double[] Val_Temp_Aval_Utilise = InstancePartagee.extractTemps_Aval_Air_Exterieur_Eau_Fr(lChoix_Temps_Aval);
				double[] Val_Temp_Amont_Utilise = InstancePartagee.extractTemps_Amont_Air_Exterieur_Eau_Fr(lChoix_Temps_Amont);
				if (!InstancePartagee.checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				if (!InstancePartagee.checkValeursDefauts(Statut_COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				if (!InstancePartagee.checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Utilise, Val_Temp_Amont_Utilise)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

				// Copying into the new arrays keeps the caller's Pabs, GUE and Paux_pc unchanged.
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
				}
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
						Matrice_Performances[i, j] = GUE[i, j];
				}
				for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
				}

				// A status of 2 scales the performance cell by 0.9; any status other than 1 or 2
				// is allowed only on a zero cell.
				for (int i = 0; i < Statut_COR.GetLength(0); i++)
				{
					for (int j = 0; j < Statut_COR.GetLength(1); j++)
					{
						if (Statut_COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
						else if (Statut_COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}

				// Unlike the _Ch method, absorbed power is also scaled by 0.9 under status 2, for
				// example 3.0 becomes 2.7.
				for (int i = 0; i < Statut_COR.GetLength(0); i++)
				{
					for (int j = 0; j < Statut_COR.GetLength(1); j++)
					{
						if (Statut_COR[i, j] == 2) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 0.9;
						else if (Statut_COR[i, j] != 1 && Matrice_Puissance_Absorbee_Pleine_Charge[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}

				// Auxiliary power is lowered by 0.9 under status 2 here, where the _Ch method
				// raises it by 1.1.
				for (int i = 0; i < Statut_COR.GetLength(0); i++)
				{
					for (int j = 0; j < Statut_COR.GetLength(1); j++)
					{
						if (Statut_COR[i, j] == 2) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
						else if (Statut_COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}
			}
			else if (Statut_Donnee_PC == 2)
			{
				// Scalar path: only the [1,3] cells are set, and the fill steps build everything
				// else from them.
				if (Val_Pabs_Pivot != 0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs_Pivot;
				}
				else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

				// The pivot is 0.8 times the supplied value, capped at GUE_util_max; without a
				// supplied value it is 0.8 times the cap, for example a cap of 3 gives 2.4.
				if (Statut_Val_GUE_Pivot == 1)
				{
					if (Val_GUE_Pivot == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
					Matrice_Performances[1, 3] = Math.Min(0.8 * Val_GUE_Pivot, GUE_util_max);
				}
				else Matrice_Performances[1, 3] = 0.8 * GUE_util_max;

				if (Statut_Val_Paux_pc_Pivot == 1)
				{
					if (Val_Paux_pc_Pivot == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
					// Example: 0.3 with a Pabs of 4 gives max(0.36, 0.1664) = 0.36, using the
					// absorbed-power value before it is scaled by 1000.
					Matrice_Puissance_Auxi_Pleine_Charge[Row_Temp35, Col_Temp35] = Math.Max(1.2 * Val_Paux_pc_Pivot, 0.0416 * Val_Pabs_Pivot);
				}
				else
				{
					// Default floor of 0.4; a Pabs of 4 gives max(0.4, 0.2) = 0.4, while a Pabs of
					// 10 gives 0.5.
					Matrice_Puissance_Auxi_Pleine_Charge[Row_Temp35, Col_Temp35] = Math.Max(0.4, 0.05 * Val_Pabs_Pivot);
				}
			}
			// Column-3 chain, in an order that matters: rows 0 and 2 come from row 1, row 3 from
			// row 2, and row 4 from row 3. A pivot of 2.0 gives 1.8, 2.16, 2.3112 and 2.449872.
			if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Taux_Perf_7_plein_charge;
			if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Taux_Perf_2_plein_charge;
			if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Taux_Perf_m7_plein_charge;
			if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Taux_Perf_m15_plein_charge;

			// The row chain runs leftward: column 2 from 3, column 1 from 2, column 0 from 1, and
			// column 4 from 3. From 2.0: col 2 = 2.36, col 1 = 1.9352, col 0 = 1.509456, col 4 =
			// 1.42.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Taux_Perf_15_forfait_partiel;
				if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * Taux_Perf_5_forfait_partiel;
				if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Taux_Perf_m5_forfait_partiel;
				if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Taux_Perf_25_forfait_partiel;
			}

			// Absorbed-power column 3 follows the same order. A pivot of 3 gives row 0 = 2.85, row
			// 2 = 3.18, row 3 = 3.339 and row 4 = 3.50595.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Taux_Pabs_7_plein_charge;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Taux_Pabs_2_plein_charge;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Taux_Pabs_m7_plein_charge;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Taux_Pabs_m15_plein_charge;

			// Leftward row chain from column 3. From 3: col 2 = 2.58, col 1 = 2.2704, col 0 =
			// 2.04336, col 4 = 3.45.
			for (int i = 0; i < Nombre_Temp_Aval_Pabs; i++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Taux_Pabs_15_forfait_partiel;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Taux_Pabs_5_forfait_partiel;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Taux_Pabs_m5_forfait_partiel;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Taux_Pabs_25_forfait_partiel;
			}

			// Every absorbed-power cell is scaled by 1000 after filling, including caller-supplied
			// cells.
			for (int i = 0; i < Nombre_Temp_Aval_Pabs; i++)
			{
				for (int j = 0; j < Nombre_Temp_Amont_Pabs; j++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
				}
			}

			// The column-3 auxiliary ratios are all 1, so empty rows copy the row they chain from.
			if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Taux_Paux_pleine_charge_7;
			if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Taux_Paux_pleine_charge_2;
			if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Taux_Paux_pleine_charge_m7;
			if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Taux_Paux_pleine_charge_m15;

			// From 0.4 in column 3: col 2 = 0.368, col 1 = 0.22448, col 0 = 0.22448, col 4 = 0.4.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Taux_Paux_pleine_charge_15;
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Taux_Paux_pleine_charge_5;
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Taux_Paux_pleine_charge_m5;
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Taux_Paux_pleine_charge_25;
			}
			// Scaling last turns those values into 400, 368, 224.48 and so on.
			for (int i = 0; i < Nombre_Temp_Aval; i++)
			{
				for (int j = 0; j < Nombre_Temp_Amont; j++)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
				}
			}
		}
	}
}
