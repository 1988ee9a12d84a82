/*
 * Builds the full-load performance and absorbed-power matrices for a water-loop heat pump, with
 * one method for heating and one for hot water. Each matrix is indexed [downstream temperature
 * index, upstream temperature index] over a fixed temperature grid that the method writes back
 * through the ref arrays. Depending on Statut_Donnee, the matrices start either as validated
 * copies of user tables, where cells flagged 2 in COR are reduced by 10 %, or as a single pivot
 * cell. Every cell still at zero is then filled by fixed ratios, first down column 2 and then
 * across each row from column 2. The power matrix is finally multiplied by 1000, and throughout,
 * zero marks a missing value.
 */
using System;
using System.Linq;
using System.Xml.Linq;

namespace RE2020.Extensions
{
	public partial class Outils_Prepro_Generateur
	{
		/// <summary>
		/// Heating variant: 5 downstream by 5 upstream cells, with the pivot at [1, 2], i.e.
		/// downstream 32.5 and upstream 18.5. Pabs, Performance and COR are read only when
		/// Statut_Donnee is 1. With any Statut_Donnee other than 1 or 2, both matrices stay all
		/// zero, because every fill multiplies a zero pivot.
		/// </summary>
		public void Create_Matrices_Pac_eau_de_boucle_eau_Ch(
			string Name,
			int Statut_Donnee,
			int Statut_Val_Pivot,
			double Val_Pabs,
			double Val_Cop,
			double COP_util_max,
			double[,] Pabs,
			double[,] Performance,
			double[,] COR,
			ref double[] Val_Temp_Amont,
			ref double[] Val_Temp_Aval,
			ref double[,] Matrice_Performances,
			ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
			int lChoix_Temps_Aval,
			int lChoix_Temps_Amont)
		{
			// Ratios for the performance fill: 1.1, 0.8, 0.8 and 0.8 build column 2 outward from
			// the pivot row, and 0.8, 0.9, 1.1 and 1.2 give columns 0, 1, 3 and 4 from column 2.
			// Match each factor to its use below by value rather than by name.
			var performance_ponderation_norm_3 = 0.8;
			var perfo_ponderation_norm_0_2 = 0.8;
			var perfo_ponderation_norm_1_2 = 1.1;
			var perfo_ponderation_norm_4_2 = 0.8;
			var perfo_ponderation_norm_2_2 = 0.9;

			var perfo_ponderation_norm_3_2 = 1.1;
			var perfo_ponderation_norm_0_3 = 0.8;
			var perfo_ponderation_norm_1_3 = 1.2;
			var perfo_ponderation_norm_2_3 = 0.9;

			// Ratios for the absorbed-power fill: 1.09, 0.9 (taken from
			// perfo_ponderation_norm_2_3), 0.915 and 0.91 for column 2, then 0.9, 0.95, 1.05 and
			// 1.1 for columns 0, 1, 3 and 4.
			var lPac_puissance_ponderation_norm_3 = 0.915;
			var lPac_puissance_ponderation_norm_2 = 1.09;
			var lPac_puissance_ponderation_norm_3_2 = 0.91;
			var lPac_puissance_ponderation_norm_4_2 = 0.95;

			var lPac_puissance_ponderation_norm_0_2 = 1.05;
			var lPac_puissance_ponderation_norm_1_2 = 0.9;
			var lPac_puissance_ponderation_norm_4_1 = 1.1;

			// The grids are replaced whatever the caller passed. The upstream array sets the
			// second dimension (lLineCount) and the downstream array the first (lColCount), so
			// cell [i, j] pairs Val_Temp_Aval[i] with Val_Temp_Amont[j].
			Val_Temp_Amont = new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
			Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

			int lLineCount = Val_Temp_Amont.Length;
			int lColCount = Val_Temp_Aval.Length;

			// Fresh arrays start at zero, which the fill steps below read as a missing value.
			Matrice_Performances = new double[lColCount, lLineCount];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[lColCount, lLineCount];

			// Mode 1: full user tables. Dimensions are checked before any indexing, so a
			// wrong-sized table raises InputDataException rather than an index error; a null table
			// would fail at the first GetLength.
			if (Statut_Donnee == 1)
			{
				if (Performance.GetLength(0) != lColCount)
					throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + lColCount + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Performance.GetLength(1) != lLineCount)
					throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + lLineCount + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(0) != lColCount)
					throw new InputDataException("La matrice des puissances absorbées doit avoir " + lColCount + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(1) != lLineCount)
					throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lLineCount + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(0) != lColCount)
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lColCount + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(1) != lLineCount)
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLineCount + " colonnes pour cette machine. Cf. Méthode Section 10.21");

				// The pivot must be non-zero because every filled cell is a multiple of it; a zero
				// pivot would make the fill produce only zeros.
				if (Pabs[1, 2] == 0)
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				if (Performance[1, 2] == 0)
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

				// The temperature sets chosen by lChoix_Temps_Aval and lChoix_Temps_Amont are used
				// only to validate the three tables, and a false result from checkValeursDefauts
				// rejects the table.
				double[] lExtractedTempAval = extractTemps_Aval_Eau_De_Boucle_Eau_Ch(lChoix_Temps_Aval);
				double[] lExtractedTempAmont = extractTemps_Amont_Eau_De_Boucle_Eau_Ch(lChoix_Temps_Amont);

				if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lExtractedTempAval, lExtractedTempAmont))
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lExtractedTempAval, lExtractedTempAmont))
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lExtractedTempAval, lExtractedTempAmont))
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

				// Pabs is copied unchanged; COR does not affect absorbed power.
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
				}
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
						Matrice_Performances[i, j] = Performance[i, j];
				}
				// COR 1 keeps a cell and COR 2 lowers it by 10 % (4.0 becomes 3.6). Any other COR
				// value, such as an empty cell read as 0, is accepted only when the performance
				// cell is also 0. This runs before the fill, so reduced values in column 2 carry
				// into the cells extrapolated from them.
				for (int irow = 0; irow < COR.GetLength(0); irow++)
				{
					for (int icol = 0; icol < COR.GetLength(1); icol++)
					{
						if (COR[irow, icol] == 2)
							Matrice_Performances[irow, icol] = Matrice_Performances[irow, icol] * 0.9;
						else if (COR[irow, icol] != 1) // Pour prendre en compte les cases vides ('double.empty')
						{
							if (Matrice_Performances[irow, icol] != 0)
								throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
			}
			else if (Statut_Donnee == 2)
			{
				// Mode 2: only the pivot is supplied, and the input tables are not read. Val_Pabs
				// becomes the pivot absorbed power before the final scaling by 1000.
				if (Val_Pabs != 0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Val_Pabs;
				}
				else
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

				// With Statut_Val_Pivot 1, the declared COP is cut by 20 % and capped: Val_Cop 4
				// with COP_util_max 3 gives min(3.2, 3) = 3. Otherwise the pivot is 0.8 ×
				// COP_util_max, so a zero COP_util_max leaves the whole performance matrix at
				// zero.
				if (Statut_Val_Pivot == 1)
				{
					if (Val_Cop == 0)
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					Matrice_Performances[1, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
				}
				else
					Matrice_Performances[1, 2] = 0.8 * COP_util_max;
			}

			// Column 2 is filled outward from the pivot, and the order matters because rows 3 and
			// 4 chain from the rows just filled. Pivot 3 gives 3.3, 3, 2.4, 1.92 and 1.536 for
			// rows 0 to 4. Only zero cells are written, so user values survive.
			if (Matrice_Performances[0, 2] == 0)
				Matrice_Performances[0, 2] = Matrice_Performances[1, 2] * perfo_ponderation_norm_1_2;
			if (Matrice_Performances[2, 2] == 0)
				Matrice_Performances[2, 2] = Matrice_Performances[1, 2] * performance_ponderation_norm_3;
			if (Matrice_Performances[3, 2] == 0)
				Matrice_Performances[3, 2] = Matrice_Performances[2, 2] * perfo_ponderation_norm_0_2;
			if (Matrice_Performances[4, 2] == 0)
				Matrice_Performances[4, 2] = Matrice_Performances[3, 2] * perfo_ponderation_norm_4_2;

			// Each row then fills its other columns from its own column 2, which must already be
			// final. Row 0 with 3.3 gives 2.64, 2.97, 3.63 and 3.96 in columns 0, 1, 3 and 4.
			for (int i = 0; i < lColCount; i++)
			{
				if (Matrice_Performances[i, 0] == 0)
					Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * perfo_ponderation_norm_0_3;
				if (Matrice_Performances[i, 1] == 0)
					Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * perfo_ponderation_norm_2_2;
				if (Matrice_Performances[i, 3] == 0)
					Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * perfo_ponderation_norm_3_2;
				if (Matrice_Performances[i, 4] == 0)
					Matrice_Performances[i, 4] = Matrice_Performances[i, 2] * perfo_ponderation_norm_1_3;
			}


			// Same scheme for absorbed power: pivot 2 gives column 2 values 2.18, 2, 1.8, 1.647
			// and about 1.499 for rows 0 to 4, again chained through rows 2 and 3.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] * lPac_puissance_ponderation_norm_2;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] * perfo_ponderation_norm_2_3;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] * lPac_puissance_ponderation_norm_3;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * lPac_puissance_ponderation_norm_3_2;

			// Across each row, columns 0, 1, 3 and 4 take 0.9, 0.95, 1.05 and 1.1 times column 2,
			// overwriting only zero cells.
			for (int i = 0; i < lColCount; i++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lPac_puissance_ponderation_norm_1_2;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lPac_puissance_ponderation_norm_4_2;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lPac_puissance_ponderation_norm_0_2;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lPac_puissance_ponderation_norm_4_1;
			}

			// Scaling comes last and covers user-supplied and filled cells alike, so the fill
			// ratios above work on unscaled values; pivot 2 ends as 2000.
			for (int i = 0; i < lColCount; i++)
			{
				for (int j = 0; j < lLineCount; j++)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
			}
		}

		/// <summary>
		/// Hot-water variant: 7 downstream by 5 upstream cells, with the pivot at [4, 2], i.e.
		/// downstream 45 and upstream 18.5. Validation, COR handling and the Statut_Donnee modes
		/// match the heating variant. It differs in the grid, the pivot cell and the fill ratios,
		/// which here derive each row of column 2 directly from the pivot instead of chaining.
		/// </summary>
		public void Create_Matrices_Pac_eau_de_boucle_eau_Ecs(
			string Name,
			int Statut_Donnee,
			int Statut_Val_Pivot,
			double Val_Pabs,
			double Val_Cop,
			double COP_util_max,
			double[,] Pabs,
			double[,] Performance,
			double[,] COR,
			 ref double[] Val_Temp_Amont,
			 ref double[] Val_Temp_Aval,
			 ref double[,] Matrice_Performances,
			ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
			int lChoix_Temps_Aval,
			int lChoix_Temps_Amont
			)
		{
			// Performance ratios: 1.8, 1.6, 1.4, 1.2, 0.8 and 0.6 fill rows 0, 1, 2, 3, 5 and 6 of
			// column 2, and 0.8, 0.9, 1.1 and 1.2 fill columns 0, 1, 3 and 4. Absorbed-power
			// ratios: 1.4, 1.3, 1.2, 1.1, 0.9 and 0.8 down column 2, and 0.9, 0.95, 1.05 and 1.1
			// across.
			var perfo_ponderation_norm_1_2 = 1.2;
			var perfo_ponderation_norm_4_2 = 1.4;
			var perfo_ponderation_norm_0_4 = 0.8;
			var perfo_ponderation_norm_5_2 = 1.6;
			var perfo_ponderation_norm_6_2 = 0.6;
			var perfo_ponderation_norm_0_2 = 1.8;
			var perfo_ponderation_norm_1_2_1 = 0.9;
			var perfo_ponderation_norm_1_2_2 = 1.1;
			var perfo_ponderation_norm_0_3 = 0.8;
			var perfo_ponderation_norm_1_3 = 1.2;
			var perfo_ponderation_norm_1_2_3 = 1.1;
			var perfo_ponderation_norm_0_4_4 = 1.2;
			var perfo_ponderation_norm_0_5 = 0.9;
			var perfo_ponderation_norm_1_3_3 = 1.3;
			var perfo_ponderation_norm_1_2_4 = 0.8;
			var perfo_ponderation_norm_1_4 = 1.4;
			var pac_ponderation_norm_0_0 = 0.95;
			var pac_ponderation_norm_0_1 = 1.05;
			var pac_ponderation_norm_0_2 = 0.9;
			var pac_ponderation_norm_0_3 = 1.1;
			// The downstream grid has seven entries here, so both matrices and all three input
			// tables must be 7 by 5.
			Val_Temp_Amont = new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
			Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

			int lLineCount = Val_Temp_Amont.Length;
			int lColCount = Val_Temp_Aval.Length;

			Matrice_Performances = new double[lColCount, lLineCount];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[lColCount, lLineCount];

			if (Statut_Donnee == 1)
			{
				if (Performance.GetLength(0) != lColCount)
					throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + lColCount + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Performance.GetLength(1) != lLineCount)
					throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + lLineCount + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(0) != lColCount)
					throw new InputDataException("La matrice des puissances absorbées doit avoir " + lColCount + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(1) != lLineCount)
					throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lLineCount + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(0) != lColCount)
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lColCount + " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(1) != lLineCount)
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLineCount + " colonnes pour cette machine. Cf. Méthode Section 10.21");

				// Dimensions were checked above, so the pivot [4, 2] is in range. It must be
				// non-zero because all filled cells scale from it.
				if (Pabs[4, 2] == 0)
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				if (Performance[4, 2] == 0)
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

				// Temperature selection uses the hot-water extractors, and the result serves only
				// to validate the tables.
				double[] lExtractedTempAval = extractTemps_Aval_Eau_De_Boucle_Eau_Ecs(lChoix_Temps_Aval);
				double[] lExtractedTempAmont = extractTemps_Amont_Eau_De_Boucle_Eau_Ecs(lChoix_Temps_Amont);

				if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lExtractedTempAval, lExtractedTempAmont))
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lExtractedTempAval, lExtractedTempAmont))
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lExtractedTempAval, lExtractedTempAmont))
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
				}

				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
						Matrice_Performances[i, j] = Performance[i, j];
				}
				// Same COR rule as heating: 2 lowers the cell by 10 %, 1 keeps it, and anything
				// else requires a zero cell.
				for (int irow = 0; irow < COR.GetLength(0); irow++)
				{
					for (int icol = 0; icol < COR.GetLength(1); icol++)
					{
						if (COR[irow, icol] == 2)
							Matrice_Performances[irow, icol] = Matrice_Performances[irow, icol] * 0.9;
						else if (COR[irow, icol] != 1) // Pour prendre en compte les cases vides ('double.empty')
						{
							if (Matrice_Performances[irow, icol] != 0)
								throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}

			}
			else if (Statut_Donnee == 2)
			{
				// Mode 2 writes the pivot at [4, 2], and a Val_Pabs of 0 is rejected.
				if (Val_Pabs != 0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
				}
				else
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

				// Same capping as heating: Val_Cop 5 with COP_util_max 3.5 gives min(4, 3.5) =
				// 3.5.
				if (Statut_Val_Pivot == 1)
				{
					if (Val_Cop == 0)
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
				}
				else
					Matrice_Performances[4, 2] = 0.8 * COP_util_max;
			}


			// Matrice des performances
			if (Matrice_Performances[0, 2] == 0)
				Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * perfo_ponderation_norm_0_2;
			// Like row 0 above, each row of column 2 is taken from the pivot itself, not from a
			// neighbour, so these steps do not depend on one another. Pivot 2.5 gives 4.5, 4, 3.5,
			// 3, 2 and 1.5 for rows 0, 1, 2, 3, 5 and 6.
			if (Matrice_Performances[1, 2] == 0)
				Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * perfo_ponderation_norm_5_2;
			if (Matrice_Performances[2, 2] == 0)
				Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * perfo_ponderation_norm_4_2;
			if (Matrice_Performances[3, 2] == 0)
				Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * perfo_ponderation_norm_1_2;
			if (Matrice_Performances[5, 2] == 0)
				Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * perfo_ponderation_norm_0_4;
			if (Matrice_Performances[6, 2] == 0)
				Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * perfo_ponderation_norm_6_2;

			// Rows fill their other columns only once column 2 is complete. Row 0 at 4.5 gives
			// 3.6, 4.05, 4.95 and 5.4 in columns 0, 1, 3 and 4.
			for (int i = 0; i < lColCount; i++)
			{
				if (Matrice_Performances[i, 0] == 0)
					Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * perfo_ponderation_norm_0_3;
				if (Matrice_Performances[i, 1] == 0)
					Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * perfo_ponderation_norm_1_2_1;
				if (Matrice_Performances[i, 3] == 0)
					Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * perfo_ponderation_norm_1_2_2;
				if (Matrice_Performances[i, 4] == 0)
					Matrice_Performances[i, 4] = Matrice_Performances[i, 2] * perfo_ponderation_norm_1_3;
			}

			// Absorbed power column 2 likewise scales each row straight from the pivot: pivot 2
			// gives 2.8, 2.6, 2.4, 2.2, 1.8 and 1.6 for rows 0, 1, 2, 3, 5 and 6.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * perfo_ponderation_norm_1_4;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * perfo_ponderation_norm_1_3_3;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * perfo_ponderation_norm_0_4_4;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * perfo_ponderation_norm_1_2_3;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * perfo_ponderation_norm_0_5;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0)
				Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * perfo_ponderation_norm_1_2_4;

			// The power ratios across each row match heating: 0.9, 0.95, 1.05 and 1.1 for columns
			// 0, 1, 3 and 4.
			for (int i = 0; i < lColCount; i++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * pac_ponderation_norm_0_2;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * pac_ponderation_norm_0_0;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * pac_ponderation_norm_0_1;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * pac_ponderation_norm_0_3;
			}

			// The final scaling by 1000 comes after the fill, as in heating, and covers every
			// cell.
			for (int i = 0; i < lColCount; i++)
			{
				for (int j = 0; j < lLineCount; j++)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
			}
		}
	}
}
