/*
 * Fills three rating grids (performance, full-load absorbed power and full-load auxiliary power)
 * for two generator variants. Each grid has a row per downstream temperature and a column per
 * upstream temperature, and the two variants differ in column axis, pivot cell and fill
 * coefficients. Each method first sets both temperature axes, then takes one of two inputs: when
 * Statut_Donnee is 1 it copies and validates caller matrices, and when it is 2 it seeds only the
 * pivot cell from scalar values. Every cell still zero is then derived from a neighbour by a fixed
 * chain, first up the pivot's column and then along each row. The two power grids are finally
 * multiplied by 1000 and the performance grid is not, and every rejected input surfaces as
 * InputDataException.
 */
using System;
namespace RE2020.Extensions
{
	public partial class Outils_Prepro_Generateur
	{
		/// <summary>
		/// Variant with five upstream columns from -2.5 to 17.5, with its pivot in the bottom-left
		/// cell [4,0] (downstream 60, upstream -2.5). The ref arrays are replaced before being
		/// read, so their incoming contents never matter. Any Statut_Donnee other than 1 or 2 skips
		/// both branches, and every fill step then multiplies zeros, so all three grids come back
		/// all zero without an exception.
		/// </summary>
		public void Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			// Performance coefficients: moving right from column 0 a row grows 2% and then 3% per
			// column, and moving up from the pivot it grows 10% per row (5% into the top row). All
			// absorbed-power and auxiliary coefficients are 1.0, so those two grids simply
			// propagate the pivot value.
			double coef_Perf_Col1 = 1.02;
			double coef_Perf_Col2 = 1.03;
			double coef_Perf_Col3 = 1.03;
			double coef_Perf_Col4 = 1.03;
			double coef_Pabs_Col1 = 1.0;
			double coef_Pabs_Col2 = 1.0;
			double coef_Pabs_Col3 = 1.0;
			double coef_Pabs_Col4 = 1.0;
			double coef_Perf_Lig0 = 1.05;
			double coef_Perf_Lig1 = 1.1;
			double coef_Perf_Lig2 = 1.1;
			double coef_Perf_Lig3 = 1.1;
			double coef_Pabs_Lig0 = 1.0;
			double coef_Pabs_Lig1 = 1.0;
			double coef_Pabs_Lig2 = 1.0;
			double coef_Pabs_Lig3 = 1.0;
			double coef_Paux_Lig0 = 1.0;
			double coef_Paux_Lig1 = 1.0;
			double coef_Paux_Lig3 = 1.0;
			double coef_Paux_Lig2 = 1.0;
			double coef_Paux_Col1 = 1.0;
			double coef_Paux_Col2 = 1.0;
			double coef_Paux_Col3 = 1.0;
			double coef_Paux_Col4 = 1.0;
			// The lengths of both axes set nbColonnes and nbLignes, which drive every later loop
			// and fix the required shape of each supplied matrix at 5x5.
			Val_Temp_Amont = new double[]
			{
				-2.5,
				2.5,
				7.5,
				12.5,
				17.5
			};
			Val_Temp_Aval = new double[]
			{
				30.0,
				35.0,
				45.0,
				50.0,
				60.0
			};
			int nbLignes = Val_Temp_Aval.Length;
			int nbColonnes = Val_Temp_Amont.Length;
			// Fresh grids start at zero, and every later fill step treats zero as 'not supplied',
			// so a genuine zero entry is always overwritten by a derived value.
			Matrice_Performances = new double[nbLignes, nbColonnes];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbLignes, nbColonnes];
			Matrice_Puissance_Auxi_Pleine_Charge = new double[nbLignes, nbColonnes];
			// Shape checks run before any indexing, so the [4,0] pivot reads and the copy loops
			// below cannot go out of range.
			if (Statut_Donnee == 1)
			{
				if (GUE.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (GUE.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Pabs.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Pabs.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (COR.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (COR.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Paux_pc.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Paux_pc.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
			}
			// Caller supplies full matrices. The pivot cell of each value matrix must be nonzero
			// because every fill chain starts from it; COR gets no pivot check.
			if (Statut_Donnee == 1)
			{
				if (Pabs[4, 0] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				if (GUE[4, 0] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
				}
				if (Paux_pc[4, 0] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
				}
				// The helpers return the temperature choices selected by lChoix_Temps_Aval and
				// lChoix_Temps_Amont. checkValeursDefauts compares them with the fixed axes, and a
				// false result is reported as nonzero values outside the required cells, checked
				// separately for each matrix, COR included.
				double[] temps_Aval = this.extractTemps_Aval_ECS(lChoix_Temps_Aval);
				double[] temps_Amont = this.extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);
				if (!this.checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!this.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!this.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!this.checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
				}
				// The grids are filled from copies, so the COR adjustments below change only the
				// outputs and leave the caller's arrays untouched.
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
					{
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
					}
				}
				for (int k = 0; k < Matrice_Performances.GetLength(0); k++)
				{
					for (int l = 0; l < Matrice_Performances.GetLength(1); l++)
					{
						Matrice_Performances[k, l] = GUE[k, l];
					}
				}
				for (int m = 0; m < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); m++)
				{
					for (int n = 0; n < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); n++)
					{
						Matrice_Puissance_Auxi_Pleine_Charge[m, n] = Paux_pc[m, n];
					}
				}
				// COR flags each cell: 2 lowers performance by 10% (3.0 becomes 2.7), 1 leaves it
				// as is, and any other flag is accepted only where the performance cell is zero.
				// Adjusting before the fill means cells later derived from a flagged neighbour
				// inherit the reduction, while a flagged empty cell stays 0 and is filled
				// normally.
				for (int ligne = 0; ligne < COR.GetLength(0); ligne++)
				{
					for (int colonne = 0; colonne < COR.GetLength(1); colonne++)
					{
						if (COR[ligne, colonne] == 2.0)
						{
							Matrice_Performances[ligne, colonne] = Matrice_Performances[ligne, colonne] * (1.0 - 0.1);
						}
						else if (COR[ligne, colonne] != 1.0 && Matrice_Performances[ligne, colonne] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
				// Same pass for the auxiliary grid, where flag 2 is again a 10% reduction (0.5
				// becomes 0.45). Each pass tests its own grid, so an odd flag survives both passes
				// only where the performance and auxiliary cells are both zero.
				for (int ligne = 0; ligne < COR.GetLength(0); ligne++)
				{
					for (int colonne = 0; colonne < COR.GetLength(1); colonne++)
					{
						if (COR[ligne, colonne] == 2.0)
						{
							Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] * (1.0 - 0.1);
						}
						else if (COR[ligne, colonne] != 1.0 && Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
			}
			else if (Statut_Donnee == 2)
			{
				// Only the pivot [4,0] is seeded from scalars, and the input matrices and COR are
				// not read at all. A zero Val_Pabs is rejected, while a negative one passes.
				if (Val_Pabs != 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] = Val_Pabs;
				}
				else
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				// A declared performance is derated to 80% and capped at GUE_util_max: Val_GUE 1.5
				// with GUE_util_max 1.1 gives min(1.2, 1.1) = 1.1. With no declared value the
				// pivot is 90% of GUE_util_max, and that value is not checked for zero.
				if (Statut_GUE_Pivot == 1)
				{
					if (Val_GUE == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					}
					Matrice_Performances[4, 0] = Math.Min(0.8 * Val_GUE, GUE_util_max);
				}
				else
				{
					Matrice_Performances[4, 0] = 0.9 * GUE_util_max;
				}
				// A declared auxiliary power is raised by 20% but floored at 1.67% of Val_Pabs, so
				// Val_Paux_pc 0.1 with Val_Pabs 10 gives max(0.12, 0.167) = 0.167. The default is
				// max(0.25, 2% of Val_Pabs): 0.25 for Val_Pabs 10 and 0.4 for Val_Pabs 20.
				if (Statut_Paux_Pivot == 1)
				{
					if (Val_Paux_pc == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
					}
					Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
				}
				else
				{
					Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Math.Max(0.25, 0.02 * Val_Pabs);
				}
			}
			// Column 0 fills upward from the pivot, each step reading the cell just below it, so
			// the order 3, 2, 1, 0 matters. With pivot 1.2, rows 3 to 0 become 1.32, 1.452, 1.5972
			// and 1.67706. A supplied nonzero cell is kept and becomes the base for the cells
			// above it.
			if (Matrice_Performances[3, 0] == 0.0)
			{
				Matrice_Performances[3, 0] = Matrice_Performances[4, 0] * coef_Perf_Lig3;
			}
			if (Matrice_Performances[2, 0] == 0.0)
			{
				Matrice_Performances[2, 0] = Matrice_Performances[3, 0] * coef_Perf_Lig2;
			}
			if (Matrice_Performances[1, 0] == 0.0)
			{
				Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * coef_Perf_Lig1;
			}
			if (Matrice_Performances[0, 0] == 0.0)
			{
				Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * coef_Perf_Lig0;
			}
			// [1,1] is set 2% above [1,0] (1.5972 gives 1.629144) and [0,1] copies it rather than
			// deriving from [0,0]. The loop below then copies column 1 into columns 2 to 4, so
			// both top rows are flat from column 1 on.
			if (Matrice_Performances[1, 1] == 0.0)
			{
				Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * coef_Perf_Col1;
			}
			if (Matrice_Performances[0, 1] == 0.0)
			{
				Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
			}
			for (int ligne = 0; ligne < 2; ligne++)
			{
				if (Matrice_Performances[ligne, 2] == 0.0)
				{
					Matrice_Performances[ligne, 2] = Matrice_Performances[ligne, 1];
				}
				if (Matrice_Performances[ligne, 3] == 0.0)
				{
					Matrice_Performances[ligne, 3] = Matrice_Performances[ligne, 1];
				}
				if (Matrice_Performances[ligne, 4] == 0.0)
				{
					Matrice_Performances[ligne, 4] = Matrice_Performances[ligne, 1];
				}
			}
			// Rows 2 to 4 grow left to right, 2% and then 3% per column. Starting from [4,0] =
			// 1.2, the row reads 1.2, 1.224, 1.26072, 1.2985416 and about 1.3375.
			for (int ligne = 2; ligne < nbLignes; ligne++)
			{
				if (Matrice_Performances[ligne, 1] == 0.0)
				{
					Matrice_Performances[ligne, 1] = Matrice_Performances[ligne, 0] * coef_Perf_Col1;
				}
				if (Matrice_Performances[ligne, 2] == 0.0)
				{
					Matrice_Performances[ligne, 2] = Matrice_Performances[ligne, 1] * coef_Perf_Col2;
				}
				if (Matrice_Performances[ligne, 3] == 0.0)
				{
					Matrice_Performances[ligne, 3] = Matrice_Performances[ligne, 2] * coef_Perf_Col3;
				}
				if (Matrice_Performances[ligne, 4] == 0.0)
				{
					Matrice_Performances[ligne, 4] = Matrice_Performances[ligne, 3] * coef_Perf_Col4;
				}
			}
			// With every coefficient at 1.0, this chain copies the pivot up column 0 and then
			// across each row, so an all-empty grid becomes uniform. Supplied cells act as new
			// bases for the cells they feed.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * coef_Pabs_Lig3;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] * coef_Pabs_Lig2;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * coef_Pabs_Lig1;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * coef_Pabs_Lig0;
			}
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 1] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 0] * coef_Pabs_Col1;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 2] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 1] * coef_Pabs_Col2;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 3] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 2] * coef_Pabs_Col3;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 4] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 3] * coef_Pabs_Col4;
				}
			}
			// Scaling runs after the fill and covers every cell, supplied or derived. A Val_Pabs
			// of 10 therefore ends as 10000 in every cell that was filled from it.
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				for (int colonne = 0; colonne < nbColonnes; colonne++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, colonne] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, colonne] * 1000.0;
				}
			}
			// Same unit-coefficient propagation from [4,0] as the absorbed-power grid, including
			// any COR reduction inherited from a flagged base cell.
			if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[4, 0] * coef_Paux_Lig3;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[2, 0] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Matrice_Puissance_Auxi_Pleine_Charge[3, 0] * coef_Paux_Lig2;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * coef_Paux_Lig1;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * coef_Paux_Lig0;
			}
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 1] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 1] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 0] * coef_Paux_Col1;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 2] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 2] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 1] * coef_Paux_Col2;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 3] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 3] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 2] * coef_Paux_Col3;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 4] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 4] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 3] * coef_Paux_Col4;
				}
			}
			// Same scaling as absorbed power, so a default pivot of 0.25 ends as 250.
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				for (int colonne = 0; colonne < nbColonnes; colonne++)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] * 1000.0;
				}
			}
		}

		/// <summary>
		/// Variant with four upstream columns from 2.5 to 17.5 and its pivot at [4,1] (downstream
		/// 60, upstream 7.5), so the chains run up column 1 and then out to column 0 on the left
		/// and columns 2 and 3 on the right. Apart from that, three steps differ from the first
		/// method: upstream choices come from extractTemps_Amont_Eau_Eau, COR flag 2 raises
		/// auxiliary power by 10%, and the default performance pivot is 80% of GUE_util_max. Any
		/// other Statut_Donnee again yields all-zero grids.
		/// </summary>
		public void Create_Matrices_Gahp_eau_eau_Ecs(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			// Performance coefficients: column 0 sits 5% below column 1, and columns 2 and 3 are
			// each 5% above their left neighbour. Rows grow 10% per row upward (5% into the top
			// row), and all power coefficients are 1.0.
			double coef_Perf_Col0 = 0.95;
			double coef_Perf_Col2 = 1.05;
			double coef_Perf_Col3 = 1.05;
			double coef_Pabs_Col0 = 1.0;
			double coef_Pabs_Col3 = 1.0;
			double coef_Pabs_Col2 = 1.0;
			double coef_Perf_Lig0 = 1.05;
			double coef_Perf_Lig1 = 1.1;
			double coef_Perf_Lig2 = 1.1;
			double coef_Perf_Lig3 = 1.1;
			double coef_Pabs_Lig0 = 1.0;
			double coef_Pabs_Lig1 = 1.0;
			double coef_Pabs_Lig2 = 1.0;
			double coef_Pabs_Lig3 = 1.0;
			double coef_Paux_Lig0 = 1.0;
			double coef_Paux_Lig1 = 1.0;
			double coef_Paux_Lig3 = 1.0;
			double coef_Paux_Lig2 = 1.0;
			double coef_Paux_Col0 = 1.0;
			double coef_Paux_Col2 = 1.0;
			double coef_Paux_Col3 = 1.0;
			// Only four columns, so every supplied matrix must be 5x4 and column index 4 does not
			// exist in this method.
			Val_Temp_Amont = new double[]
			{
				2.5,
				7.5,
				12.5,
				17.5
			};
			Val_Temp_Aval = new double[]
			{
				30.0,
				35.0,
				45.0,
				50.0,
				60.0
			};
			int nbLignes = Val_Temp_Aval.Length;
			int nbColonnes = Val_Temp_Amont.Length;
			Matrice_Performances = new double[nbLignes, nbColonnes];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbLignes, nbColonnes];
			Matrice_Puissance_Auxi_Pleine_Charge = new double[nbLignes, nbColonnes];
			// The shapes are checked before any pivot read, so indexing [4,1] below is always in
			// range.
			if (Statut_Donnee == 1)
			{
				if (GUE.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (GUE.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Pabs.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Pabs.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (COR.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (COR.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Paux_pc.GetLength(0) != nbLignes)
				{
					throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbLignes.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Paux_pc.GetLength(1) != nbColonnes)
				{
					throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbColonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
			}
			if (Statut_Donnee == 1)
			{
				// Pivot cells are checked for zero as in the first method, here at [4,1].
				if (Pabs[4, 1] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				if (GUE[4, 1] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
				}
				if (Paux_pc[4, 1] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
				}
				double[] temps_Aval = this.extractTemps_Aval_ECS(lChoix_Temps_Aval);
				// Upstream choices come from a different helper than in the first method, so the
				// set of cells that checkValeursDefauts requires differs too.
				double[] temps_Amont = this.extractTemps_Amont_Eau_Eau(lChoix_Temps_Amont);
				if (!this.checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!this.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!this.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!this.checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, temps_Aval, temps_Amont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
				}
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
					{
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
					}
				}
				for (int k = 0; k < Matrice_Performances.GetLength(0); k++)
				{
					for (int l = 0; l < Matrice_Performances.GetLength(1); l++)
					{
						Matrice_Performances[k, l] = GUE[k, l];
					}
				}
				for (int m = 0; m < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); m++)
				{
					for (int n = 0; n < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); n++)
					{
						Matrice_Puissance_Auxi_Pleine_Charge[m, n] = Paux_pc[m, n];
					}
				}
				for (int ligne = 0; ligne < COR.GetLength(0); ligne++)
				{
					for (int colonne = 0; colonne < COR.GetLength(1); colonne++)
					{
						if (COR[ligne, colonne] == 2.0)
						{
							Matrice_Performances[ligne, colonne] = Matrice_Performances[ligne, colonne] * (1.0 - 0.1);
						}
						else if (COR[ligne, colonne] != 1.0 && Matrice_Performances[ligne, colonne] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
				// Unlike the performance pass, flag 2 raises auxiliary power by 10% here (0.5
				// becomes 0.55); odd flags are still accepted only on zero cells.
				for (int ligne = 0; ligne < COR.GetLength(0); ligne++)
				{
					for (int colonne = 0; colonne < COR.GetLength(1); colonne++)
					{
						if (COR[ligne, colonne] == 2.0)
						{
							Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] * (1.0 + 0.1);
						}
						else if (COR[ligne, colonne] != 1.0 && Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
			}
			else if (Statut_Donnee == 2)
			{
				// Only [4,1] is seeded in this branch, and a zero Val_Pabs is rejected as before.
				if (Val_Pabs != 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
				}
				else
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				// A declared value still gives min(0.8 × Val_GUE, GUE_util_max). The default pivot
				// is 0.8 × GUE_util_max, so a GUE_util_max of 1.1 gives 0.88.
				if (Statut_GUE_Pivot == 1)
				{
					if (Val_GUE == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					}
					Matrice_Performances[4, 1] = Math.Min(0.8 * Val_GUE, GUE_util_max);
				}
				else
				{
					Matrice_Performances[4, 1] = 0.8 * GUE_util_max;
				}
				if (Statut_Paux_Pivot == 1)
				{
					if (Val_Paux_pc == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
					}
					Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
				}
				else
				{
					Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Math.Max(0.25, 0.02 * Val_Pabs);
				}
			}
			// Column 1 fills upward from the pivot: a pivot of 2.0 gives 2.2, 2.42, 2.662 and
			// 2.7951 for rows 3 to 0.
			if (Matrice_Performances[3, 1] == 0.0)
			{
				Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * coef_Perf_Lig3;
			}
			if (Matrice_Performances[2, 1] == 0.0)
			{
				Matrice_Performances[2, 1] = Matrice_Performances[3, 1] * coef_Perf_Lig2;
			}
			if (Matrice_Performances[1, 1] == 0.0)
			{
				Matrice_Performances[1, 1] = Matrice_Performances[2, 1] * coef_Perf_Lig1;
			}
			if (Matrice_Performances[0, 1] == 0.0)
			{
				Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * coef_Perf_Lig0;
			}
			// Within each row, column 0 must be filled before the cells that read it. On the first
			// pass [0,0] is set before any later step reads it.
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				// In each row, column 0 is set 5% below column 1, so 2.0 in row 4 gives 1.9.
				if (Matrice_Performances[ligne, 0] == 0.0)
				{
					Matrice_Performances[ligne, 0] = Matrice_Performances[ligne, 1] * coef_Perf_Col0;
				}
				// These four fixed cells are tested on every pass but left alone once they are
				// nonzero. Rows 0 and 1 therefore take column 1's value flat across columns 2 and
				// 3 (2.7951 in row 0), and the generic steps below skip those cells.
				if (Matrice_Performances[0, 2] == 0.0)
				{
					Matrice_Performances[0, 2] = Matrice_Performances[0, 1];
				}
				if (Matrice_Performances[1, 2] == 0.0)
				{
					Matrice_Performances[1, 2] = Matrice_Performances[1, 1];
				}
				if (Matrice_Performances[0, 3] == 0.0)
				{
					Matrice_Performances[0, 3] = Matrice_Performances[0, 1];
				}
				if (Matrice_Performances[1, 3] == 0.0)
				{
					Matrice_Performances[1, 3] = Matrice_Performances[1, 1];
				}
				// The remaining rows grow 5% per column to the right: row 4 starting from 2.0
				// gives 2.1 and then 2.205.
				if (Matrice_Performances[ligne, 2] == 0.0)
				{
					Matrice_Performances[ligne, 2] = Matrice_Performances[ligne, 1] * coef_Perf_Col2;
				}
				if (Matrice_Performances[ligne, 3] == 0.0)
				{
					Matrice_Performances[ligne, 3] = Matrice_Performances[ligne, 2] * coef_Perf_Col3;
				}
			}
			// Absorbed power spreads the [4,1] pivot up column 1 and then to columns 0, 2 and 3
			// with unit coefficients, so an empty grid becomes uniform.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * coef_Pabs_Lig3;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * coef_Pabs_Lig2;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * coef_Pabs_Lig1;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * coef_Pabs_Lig0;
			}
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 0] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 1] * coef_Pabs_Col0;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 2] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 1] * coef_Pabs_Col2;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 3] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, 2] * coef_Pabs_Col3;
				}
			}
			// Scaled by 1000 after the fill, so supplied and derived cells are scaled alike.
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				for (int colonne = 0; colonne < nbColonnes; colonne++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[ligne, colonne] = Matrice_Puissance_Absorbee_Pleine_Charge[ligne, colonne] * 1000.0;
				}
			}
			// Same unit-coefficient propagation from [4,1]; a cell derived from a flagged base
			// inherits the 10% COR raise applied above.
			if (Matrice_Puissance_Auxi_Pleine_Charge[3, 1] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[3, 1] = Matrice_Puissance_Auxi_Pleine_Charge[4, 1] * coef_Paux_Lig3;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[2, 1] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = Matrice_Puissance_Auxi_Pleine_Charge[3, 1] * coef_Paux_Lig2;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[1, 1] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[1, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * coef_Paux_Lig1;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[0, 1] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[0, 1] = Matrice_Puissance_Auxi_Pleine_Charge[1, 1] * coef_Paux_Lig0;
			}
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 0] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 0] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 1] * coef_Paux_Col0;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 2] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 2] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 1] * coef_Paux_Col2;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[ligne, 3] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, 3] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, 2] * coef_Paux_Col3;
				}
			}
			// Final scaling of the auxiliary grid by 1000, done after the fill as for absorbed
			// power.
			for (int ligne = 0; ligne < nbLignes; ligne++)
			{
				for (int colonne = 0; colonne < nbColonnes; colonne++)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] = Matrice_Puissance_Auxi_Pleine_Charge[ligne, colonne] * 1000.0;
				}
			}
		}
	}
}
