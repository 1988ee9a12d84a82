/*
 * Builds the matrices that describe two generator types, indexed by downstream temperature (rows)
 * and upstream temperature (columns): performance and full-load absorbed power, plus full-load
 * auxiliary power for the second type. Each method first fixes both temperature axes. When
 * Statut_Donnee is 1 it checks the caller's matrices and copies them; when it is 2 it seeds only
 * one pivot cell from scalar inputs. It then fills every cell that is still zero by multiplying a
 * neighbour by a fixed ratio, first along the pivot column and then across each row. That order
 * matters because each fill reads cells filled just before it. Power matrices are multiplied by
 * 1000 last; with any other Statut_Donnee every matrix stays all zero.
 */
using System;

namespace RT2012.Extensions
{
	public partial class Outils_Prepro_Generateur
	{
		/// <summary>
		/// Produces 7-row by 5-column matrices whose pivot is cell [4,2]. The ref temperature
		/// arrays and output matrices are reassigned to new arrays, so anything the caller passed
		/// in them is discarded.
		/// </summary>
		public void Create_Matrices_Pac_eau_de_boucle_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			// r1–r6 scale the performance pivot into the other rows of column 2, and r7–r10 scale
			// column 2 into the other columns of each row. r11–r16 and r17–r20 do the same two
			// jobs for absorbed power.
			double r1 = 1.2;
			double r2 = 1.4;
			double r3 = 0.8;
			double r4 = 1.6;
			double r5 = 0.6;
			double r6 = 1.8;
			double r7 = 0.9;
			double r8 = 1.1;
			double r9 = 0.8;
			double r10 = 1.2;
			double r11 = 1.1;
			double r12 = 1.2;
			double r13 = 0.9;
			double r14 = 1.3;
			double r15 = 0.8;
			double r16 = 1.4;
			double r17 = 0.95;
			double r18 = 1.05;
			double r19 = 0.9;
			double r20 = 1.1;
			// Five upstream temperatures form the columns; 18.5 at index 2 is the pivot column.
			Val_Temp_Amont = new double[]
			{
				8.5,
				13.5,
				18.5,
				23.5,
				28.5
			};
			// Seven downstream temperatures form the rows; 45.0 at index 4 is the pivot row.
			Val_Temp_Aval = new double[]
			{
				5.0,
				15.0,
				25.0,
				35.0,
				45.0,
				55.0,
				65.0
			};
			int nbTempAmont = Val_Temp_Amont.Length;
			int nbTempAval = Val_Temp_Aval.Length;
			// New arrays start at zero, and throughout this method a zero cell means "not
			// provided, derive it".
			Matrice_Performances = new double[nbTempAval, nbTempAmont];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTempAval, nbTempAmont];
			if (Statut_Donnee == 1)
			{
				// The shape checks come before the pivot reads below, so that indexing [4,2]
				// cannot go out of range on an undersized matrix.
				if (Performance.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
				}
				if (Performance.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				}
				if (Pabs.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
				}
				if (Pabs.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				}
				if (COR.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
				}
				if (COR.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");
				}
				// Every derived cell is a multiple of the pivot, so a zero pivot would leave the
				// whole matrix at zero.
				if (Pabs[4, 2] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				if (Performance[4, 2] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
				}
				// The choice codes select the temperature points that must be supplied. According
				// to the exception texts, checkValeursDefauts rejects matrices that hold nonzero
				// values outside those points.
				double[] tempsAval = extractTemps_Aval_Eau_De_Boucle_Eau_Ecs(lChoix_Temps_Aval);
				double[] tempsAmont = extractTemps_Amont_Eau_De_Boucle_Eau_Ecs(lChoix_Temps_Amont);
				if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				}
				// Copying into the new arrays keeps the later fills, COR scaling and ×1000 scaling
				// from changing the caller's Pabs and Performance arrays.
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
					{
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
					}
				}
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
					{
						Matrice_Performances[i, j] = Performance[i, j];
					}
				}
				// A COR code of 2 lowers performance by 10%, for example 3.0 becomes 2.7, and a
				// code of 1 leaves it unchanged. Any other code is rejected only when the matching
				// performance cell is nonzero. COR does not affect absorbed power here.
				for (int i = 0; i < COR.GetLength(0); i++)
				{
					for (int j = 0; j < COR.GetLength(1); j++)
					{
						if (COR[i, j] == 2.0)
						{
							Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
						}
						else if (COR[i, j] != 1.0 && Matrice_Performances[i, j] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
			}
			else if (Statut_Donnee == 2)
			{
				// In this mode only the pivot cell is seeded; every other cell is left to the
				// ratio fills below.
				if (Val_Pabs != 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
				}
				else
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				if (Statut_Val_Pivot == 1)
				{
					if (Val_Cop == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					}
					// The declared value is reduced by 20% and capped. For example, Val_Cop 4.0
					// with COP_util_max 3.0 gives min(3.2, 3.0) = 3.0.
					Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
				}
				else
				{
					// With no declared value the pivot is 80% of the cap, for example 3.0 gives
					// 2.4, and Val_Cop is ignored.
					Matrice_Performances[4, 2] = 0.8 * COP_util_max;
				}
			}
			// Fills column 2 from the pivot row, touching only cells that are still zero so that
			// supplied values win. With a pivot of 2.5, row 0 becomes 4.5, row 3 becomes 3.0 and
			// row 6 becomes 1.5.
			if (Matrice_Performances[0, 2] == 0.0)
			{
				Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * r6;
			}
			if (Matrice_Performances[1, 2] == 0.0)
			{
				Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * r4;
			}
			if (Matrice_Performances[2, 2] == 0.0)
			{
				Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * r2;
			}
			if (Matrice_Performances[3, 2] == 0.0)
			{
				Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * r1;
			}
			if (Matrice_Performances[5, 2] == 0.0)
			{
				Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * r3;
			}
			if (Matrice_Performances[6, 2] == 0.0)
			{
				Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * r5;
			}
			// This must run after the column-2 fill because each row reads [i,2]. Continuing the
			// example, row 0 with 4.5 in column 2 gets 3.6, 4.05, 4.95 and 5.4 in columns 0, 1, 3
			// and 4.
			for (int i = 0; i < nbTempAval; i++)
			{
				if (Matrice_Performances[i, 0] == 0.0)
				{
					Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * r9;
				}
				if (Matrice_Performances[i, 1] == 0.0)
				{
					Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * r7;
				}
				if (Matrice_Performances[i, 3] == 0.0)
				{
					Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * r8;
				}
				if (Matrice_Performances[i, 4] == 0.0)
				{
					Matrice_Performances[i, 4] = Matrice_Performances[i, 2] * r10;
				}
			}
			// Same column-2 fill for absorbed power, using r11–r16. A pivot of 2.0 gives 2.8 in
			// row 0 and 1.6 in row 6.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * r16;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * r14;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * r12;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * r11;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * r13;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * r15;
			}
			// Row spread for absorbed power; it depends on column 2 having just been completed.
			for (int i = 0; i < nbTempAval; i++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r19;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r17;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r18;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r20;
				}
			}
			// Scaling happens only after every cell is filled, and in mode 1 it also applies to
			// the copied supplied values. The performance matrix is not scaled.
			for (int i = 0; i < nbTempAval; i++)
			{
				for (int j = 0; j < nbTempAmont; j++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
				}
			}
		}

		/// <summary>
		/// Produces 4-row by 5-column matrices with pivot cell [2,3], plus an auxiliary power
		/// matrix built the same way.
		/// </summary>
		public void Create_Matrices_Gahp_air_eau_classique_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			// r1–r6 fill performance, r7–r13 fill absorbed power and r14–r20 fill auxiliary power.
			// Because r7 and r10–r20 are 1.0, those fills simply copy the neighbouring value.
			double r1 = 0.9;
			double r2 = 0.85;
			double r3 = 0.95;
			double r4 = 1.15;
			double r5 = 1.15;
			double r6 = 0.95;
			double r7 = 1.0;
			double r8 = 1.03;
			double r9 = 1.06;
			double r10 = 1.0;
			double r11 = 1.0;
			double r12 = 1.0;
			double r13 = 1.0;
			double r14 = 1.0;
			double r15 = 1.0;
			double r16 = 1.0;
			double r17 = 1.0;
			double r18 = 1.0;
			double r19 = 1.0;
			double r20 = 1.0;
			// Upstream columns; 7.0 at index 3 is the pivot column.
			Val_Temp_Amont = new double[]
			{
				-15.0,
				-7.0,
				2.0,
				7.0,
				20.0
			};
			// Downstream rows; 45.0 at index 2 is the pivot row.
			Val_Temp_Aval = new double[]
			{
				30.0,
				35.0,
				45.0,
				50.0
			};
			int nbTempAmont = Val_Temp_Amont.Length;
			int nbTempAval = Val_Temp_Aval.Length;
			Matrice_Performances = new double[nbTempAval, nbTempAmont];
			Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTempAval, nbTempAmont];
			Matrice_Puissance_Auxi_Pleine_Charge = new double[nbTempAval, nbTempAmont];
			// All four matrices are shape-checked before the next block reads their [2,3] pivots.
			if (Statut_Donnee == 1)
			{
				if (GUE.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (GUE.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Pabs.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Pabs.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (COR.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (COR.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Paux_pc.GetLength(0) != nbTempAval)
				{
					throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
				}
				if (Paux_pc.GetLength(1) != nbTempAmont)
				{
					throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
				}
			}
			if (Statut_Donnee == 1)
			{
				if (Pabs[2, 3] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				if (GUE[2, 3] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
				}
				if (Paux_pc[2, 3] == 0.0)
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
				}
				// These are different temperature-selection helpers from the first method's,
				// matching this machine's axes.
				double[] tempsAval = extractTemps_Aval_Air_Eau_Classique(lChoix_Temps_Aval);
				double[] tempsAmont = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);
				if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
				{
					throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				}
				if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, tempsAval, tempsAmont))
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
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
					{
						Matrice_Performances[i, j] = GUE[i, j];
					}
				}
				for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
					{
						Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
					}
				}
				// Same COR rule as for the first type: code 2 lowers performance by 10%, and other
				// codes fail only on nonzero performance cells.
				for (int i = 0; i < COR.GetLength(0); i++)
				{
					for (int j = 0; j < COR.GetLength(1); j++)
					{
						if (COR[i, j] == 2.0)
						{
							Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
						}
						else if (COR[i, j] != 1.0 && Matrice_Performances[i, j] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
				// The same COR codes also lower auxiliary power by 10%. Here the rejection test
				// looks at the auxiliary cell, so one code can pass one loop and fail the other.
				for (int i = 0; i < COR.GetLength(0); i++)
				{
					for (int j = 0; j < COR.GetLength(1); j++)
					{
						if (COR[i, j] == 2.0)
						{
							Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
						}
						else if (COR[i, j] != 1.0 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0.0)
						{
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
			}
			else if (Statut_Donnee == 2)
			{
				if (Val_Pabs != 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Val_Pabs;
				}
				else
				{
					throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				}
				if (Statut_GUE_Pivot == 1)
				{
					if (Val_GUE == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
					}
					// For example, Val_GUE 1.5 with GUE_util_max 1.1 gives min(1.2, 1.1) = 1.1.
					Matrice_Performances[2, 3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
				}
				else
				{
					Matrice_Performances[2, 3] = 0.8 * GUE_util_max;
				}
				if (Statut_Paux_Pivot == 1)
				{
					if (Val_Paux_pc == 0.0)
					{
						throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
					}
					// The auxiliary pivot is at least 4.16% of the absorbed-power pivot. For
					// example, Val_Paux_pc 0.3 with Val_Pabs 20 gives max(0.36, 0.832) = 0.832.
					Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
				}
				else
				{
					// The default auxiliary pivot has a floor of 0.5: Val_Pabs 20 gives 1.0, while
					// Val_Pabs 5 gives 0.5.
					Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(0.5, 0.05 * Val_Pabs);
				}
			}
			// Row 1 is derived before row 0 because row 0 copies row 1. A pivot of 1.0 gives 1.15
			// in rows 1 and 0 and 0.95 in row 3.
			if (Matrice_Performances[1, 3] == 0.0)
			{
				Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * r5;
			}
			if (Matrice_Performances[0, 3] == 0.0)
			{
				Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
			}
			if (Matrice_Performances[3, 3] == 0.0)
			{
				Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * r6;
			}
			// Cells chain leftwards, column 2 from 3, then 1 from 2, then 0 from 1, so this order
			// cannot be swapped. For row 2 with 1.0 in column 3 this gives 0.95, 0.8075 and
			// 0.72675.
			for (int i = 0; i < nbTempAval; i++)
			{
				if (Matrice_Performances[i, 2] == 0.0)
				{
					Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * r3;
				}
				if (Matrice_Performances[i, 1] == 0.0)
				{
					Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * r2;
				}
				if (Matrice_Performances[i, 0] == 0.0)
				{
					Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * r1;
				}
				// These two checks take effect on the first pass, before the generic rule below
				// runs for rows 0 and 1. Those rows therefore copy column 3 into column 4 instead
				// of applying r4, and later passes find the cells nonzero.
				if (Matrice_Performances[0, 4] == 0.0)
				{
					Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
				}
				if (Matrice_Performances[1, 4] == 0.0)
				{
					Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
				}
				// For every other row, column 4 is column 3 × 1.15, for example 1.0 becomes 1.15.
				if (Matrice_Performances[i, 4] == 0.0)
				{
					Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * r4;
				}
			}
			// Uses the same row order as the performance fill. Since r11–r13 are 1.0, each empty
			// cell takes the pivot's value.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * r12;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * r11;
			}
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
			{
				Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * r13;
			}
			// With 10.0 in column 3, column 2 becomes 10.6, column 1 becomes 10.918, column 0
			// copies 10.918 and column 4 copies 10.0.
			for (int i = 0; i < nbTempAval; i++)
			{
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * r9;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r8;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * r7;
				}
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * r10;
				}
			}
			// Absorbed power is scaled only after its fills; in mode 2 the auxiliary pivot
			// formulas above use Val_Pabs before this scaling.
			for (int i = 0; i < nbTempAval; i++)
			{
				for (int j = 0; j < nbTempAmont; j++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
				}
			}
			// All auxiliary ratios are 1.0, so every empty cell ends up equal to the cell it is
			// derived from.
			if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * r20;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * r19;
			}
			if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0.0)
			{
				Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * r16;
			}
			// Follows the same leftward chain and column-4 rule as absorbed power, without the
			// special copies for rows 0 and 1.
			for (int i = 0; i < nbTempAval; i++)
			{
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * r15;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * r17;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * r18;
				}
				if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0.0)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * r14;
				}
			}
			// Auxiliary power is scaled last, like absorbed power; performance stays unscaled.
			for (int i = 0; i < nbTempAval; i++)
			{
				for (int j = 0; j < nbTempAmont; j++)
				{
					Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
				}
			}
		}
	}
}
