/*
 * Builds three generator tables: performance, full-load absorbed power and full-load auxiliary
 * power. Rows follow the Val_Temp_Aval axis and columns the Val_Temp_Amont axis, and each method
 * overwrites both axes through its ref parameters. With Statut_Donnee 1 a method checks the
 * caller's matrices (shape, pivot cell, out-of-range cells and COR codes) and then copies them.
 * With Statut_Donnee 2 it seeds only the pivot cell from scalar values. Both methods then fill
 * every cell still at zero by walking outward from the pivot with fixed multipliers, first along
 * the pivot column and then along each row, so non-zero cells already present are kept. Last, the
 * two power tables are multiplied by 1000 and the performance table is left as is.
 */
using System;
namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Works on a 5 by 4 grid: rows are the Val_Temp_Aval values 30 to 60 and columns the
        /// Val_Temp_Amont values 2.5 to 17.5. The pivot is [2,1], the row for 45 and the column for
        /// 7.5. The fill therefore runs both up and down the pivot column and then both left and
        /// right along each row. The three output tables are always newly allocated, even when
        /// Statut_Donnee is neither 1 nor 2; in that case they stay all zero.
        /// </summary>
        public void Create_Matrices_Gahp_eau_eau_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // These are the fill multipliers. calcul1, calcul2 and calcul3 step the performance
            // pivot column, and calcul12, calcul13 and calcul14 step along the performance rows.
            // All the others (calcul4 to calcul10, calcul15 to calcul21) are 1.0, so the power
            // tables just carry their seed values across empty cells.
            double calcul12;
            double calcul13;
            double calcul14;
            double calcul2;
            double calcul3;
            double calcul4;
            double calcul5;
            double calcul6;
            double calcul7;
            double calcul8;
            double calcul9;
            double calcul1;
            double calcul10;
            double calcul15;
            double calcul16;
            double calcul17;
            double calcul18;
            double calcul19;
            double calcul20;
            double calcul21;
            calcul1 = 1.05;
            calcul2 = 0.95;
            calcul3 = 0.95;
            calcul4 = 1.0d;
            calcul5 = 1.0d;
            calcul6 = 1.0d;
            calcul7 = 1.0d;
            calcul8 = 1.0d;
            calcul9 = 1.0d;
            calcul10 = 1.0d;
            calcul12 = 0.95;
            calcul13 = 1.05;
            calcul14 = 1.05;
            calcul15 = 1.0d;
            calcul16 = 1.0d;
            calcul17 = 1.0d;
            calcul18 = 1.0d;
            calcul19 = 1.0d;
            calcul20 = 1.0d;
            calcul21 = 1.0d;
            // The axes are fixed here and handed back through ref, replacing the caller's arrays.
            // num1 is 4 (columns) and num2 is 5 (rows), and these two sizes govern every table and
            // loop below.
            Val_Temp_Amont = new double[] { 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval = new double[] { 30.0, 35.0, 45.0, 50.0, 60.0 };
            int num1;
            num1 = Val_Temp_Amont.Length;
            int num2;
            num2 = Val_Temp_Aval.Length;
            // The tables start at zero, and the fill passes treat a zero cell as "not set". A
            // value genuinely meant to be zero cannot be kept, because it gets overwritten.
            Matrice_Performances = new double[num2, num1];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[num2, num1];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[num2, num1];
            // Shape checks run only on the copy path. The Statut_Donnee 2 path never reads Pabs,
            // GUE, Paux_pc or COR, so those matrices may have any shape there.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }
            // The pivot [2,1] must be non-zero in the three value tables because the fill chains
            // start from it. The shape checks above make the index valid before it is read.
            if (Statut_Donnee == 1)
            {
                if (Pabs[2, 1] == 0.0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées " + "à pleine charge est nulle");
                }
                if (GUE[2, 1] == 0.0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Paux_pc[2, 1] == 0.0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares " + "à pleine charge est nulle");
                }
                // The two choice codes become temperature selections here. They are used only to
                // test, against the fixed axes, each input matrix through checkValeursDefauts. A
                // false result for any of the four matrices aborts, and the message names that
                // matrix.
                var temp_aval = extractTemps_Aval_Eau_Eau(lChoix_Temps_Aval);
                var temp_amont = extractTemps_Amont_Eau_Eau(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }
                // checked applies here only to the integer loop counters. Double multiplications
                // never throw on overflow.
                checked
                {
                    // These are element-by-element copies. The shape checks guarantee that the
                    // inputs match the 5 by 4 outputs, so no index goes out of range.
                    for (int i = 0, loopTo = Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0) - 1; i <= loopTo; i++)
                    {
                        for (int j = 0, loopTo1 = Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1) - 1; j <= loopTo1; j++)
                        {
                            Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                        }
                    }
                    for (int i = 0, loopTo2 = Matrice_Performances.GetLength(0) - 1; i <= loopTo2; i++)
                    {
                        for (int j = 0, loopTo3 = Matrice_Performances.GetLength(1) - 1; j <= loopTo3; j++)
                        {
                            Matrice_Performances[i, j] = GUE[i, j];
                        }
                    }
                    for (int i = 0, loopTo4 = Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0) - 1; i <= loopTo4; i++)
                    {
                        for (int j = 0, loopTo5 = Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1) - 1; j <= loopTo5; j++)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                        }
                    }
                    // COR is read cell by cell. A code of 2 scales the performance by 0.9 (1.3
                    // becomes 1.17) and a code of 1 leaves it unchanged. Any other code is
                    // accepted only where the performance cell is zero. Because this runs before
                    // the fill, cells derived later start from the discounted value but are not
                    // discounted a second time.
                    for (int i = 0, loopTo6 = COR.GetLength(0) - 1; i <= loopTo6; i++)
                    {
                        for (int j = 0, loopTo7 = COR.GetLength(1) - 1; j <= loopTo7; j++)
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
                    // The auxiliary table gets the same COR rule, tested against its own values.
                    // So a code other than 1 or 2 next to a non-zero auxiliary value throws even
                    // when the performance cell in that position is zero.
                    for (int i = 0, loopTo8 = COR.GetLength(0) - 1; i <= loopTo8; i++)
                    {
                        for (int j = 0, loopTo9 = COR.GetLength(1) - 1; j <= loopTo9; j++)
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
            }
            else if (Statut_Donnee == 2)
            {
                // Scalar path: only the pivot [2,1] of each table is seeded. Val_Pabs must be
                // non-zero, and it is also reused below for the auxiliary lower bounds.
                if (Val_Pabs != 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées " + "à pleine charge est nulle");
                }

                // When Statut_GUE_Pivot is 1, the given value is reduced to 80% and capped at
                // GUE_util_max: Val_GUE 1.5 with a cap of 1.1 gives min(1.2, 1.1) = 1.1. Otherwise
                // the pivot is 80% of the cap, here 0.88. Val_GUE is not read on that branch.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0.0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    Matrice_Performances[2, 1] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[2, 1] = 0.8 * GUE_util_max;
                }

                // The auxiliary pivot has a floor tied to Val_Pabs. With a given value it is
                // max(1.2 × Val_Paux_pc, 0.0167 × Val_Pabs): 0.1 and 10 give max(0.12, 0.167) =
                // 0.167. Without a given value it is max(0.25, 0.02 × Val_Pabs): Val_Pabs 10 gives
                // 0.25.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0.0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances " + "d'auxiliares à pleine charge est nulle");
                    }

                    Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }

            // The pivot column is filled first. Row 1 is the pivot × 1.05, row 0 copies row 1, row
            // 3 is the pivot × 0.95 and row 4 is row 3 × 0.95. A pivot of 1.2 gives 1.26, 1.26,
            // 1.14 and 1.083. Each step reads a cell written just before it, so this order must
            // stay.
            if (Matrice_Performances[1, 1] == 0.0)
            {
                Matrice_Performances[1, 1] = Matrice_Performances[2, 1] * calcul1;
            }

            if (Matrice_Performances[0, 1] == 0.0)
            {
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            }

            if (Matrice_Performances[3, 1] == 0.0)
            {
                Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * calcul2;
            }

            if (Matrice_Performances[4, 1] == 0.0)
            {
                Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * calcul3;
            }

            checked
            {
                // The row pass needs column 1 to be complete for every row, which the steps above
                // ensure. Column 0 is column 1 × 0.95, column 2 is column 1 × 1.05 and column 3 is
                // column 2 × 1.05. For row 2 with a pivot of 1.2 that gives 1.14, 1.26 and 1.323.
                for (int i = 0, loopTo10 = num2 - 1; i <= loopTo10; i++)
                {
                    if (Matrice_Performances[i, 0] == 0.0)
                    {
                        Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * calcul12;
                    }

                    // These four copies sit inside the loop but take effect at i = 0, before the
                    // generic column 2 and column 3 steps reach rows 0 and 1. As a result those
                    // two rows stay flat across columns 1 to 3: row 0 from 1.26 becomes 1.197,
                    // 1.26, 1.26, 1.26. On later iterations the cells are already non-zero and the
                    // copies do nothing.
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

                    // These are the generic right-hand steps for the remaining rows. Column 3 must
                    // come after column 2 because it chains from it.
                    if (Matrice_Performances[i, 2] == 0.0)
                    {
                        Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * calcul13;
                    }

                    if (Matrice_Performances[i, 3] == 0.0)
                    {
                        Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * calcul14;
                    }
                }
                // Absorbed power follows the same column-then-row path, but every multiplier is
                // 1.0. Each empty cell therefore ends up equal to the nearest set value on its
                // chain, which on the scalar path is always Val_Pabs.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * calcul4;
                }

                if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * calcul15;
                }

                if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * calcul5;
                }

                if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * calcul6;
                }

                for (int i = 0, loopTo11 = num2 - 1; i <= loopTo11; i++)
                {
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * calcul16;
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * calcul17;
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * calcul18;
                    }
                }
                // Scaling comes after the fill, so copied, entered and derived cells all get the
                // same factor: a scalar Val_Pabs of 3 makes every cell 3000.
                for (int i = 0, loopTo12 = num2 - 1; i <= loopTo12; i++)
                {
                    for (int j = 0, loopTo13 = num1 - 1; j <= loopTo13; j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000d;
                    }
                }
                // Auxiliary power uses the same chain shape with multipliers of 1.0 (calcul7 to
                // calcul10 for the column, calcul19 to calcul21 for the rows), and then the same ×
                // 1000.
                if (Matrice_Puissance_Auxi_Pleine_Charge[1, 1] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[1, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * calcul7;
                }

                if (Matrice_Puissance_Auxi_Pleine_Charge[0, 1] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[0, 1] = Matrice_Puissance_Auxi_Pleine_Charge[1, 1] * calcul8;
                }

                if (Matrice_Puissance_Auxi_Pleine_Charge[3, 1] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[3, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * calcul9;
                }

                if (Matrice_Puissance_Auxi_Pleine_Charge[4, 1] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Matrice_Puissance_Auxi_Pleine_Charge[3, 1] * calcul10;
                }

                for (int i = 0, loopTo14 = num2 - 1; i <= loopTo14; i++)
                {
                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * calcul19;
                    }

                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * calcul20;
                    }

                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 3] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 3] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * calcul21;
                    }
                }
                // The auxiliary pivot was compared with Val_Pabs before either table was scaled,
                // and both tables get the same factor here, so that comparison still holds after
                // scaling.
                for (int i = 0, loopTo15 = num2 - 1; i <= loopTo15; i++)
                {
                    for (int j = 0, loopTo16 = num1 - 1; j <= loopTo16; j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000d;
                    }
                }
            }
        }
        /// <summary>
        /// Same flow as the water-water method, on a 5 by 5 grid: rows are the Val_Temp_Aval values
        /// 30 to 60 and columns the Val_Temp_Amont values -15 to 20. The pivot sits at [4,3], in
        /// the bottom row, so the column fill only climbs upward. The row fill then spreads left
        /// over three columns and right over one. The auxiliary lower bounds on the scalar path
        /// also differ from the other method.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            // calcul11, calcul10 and calcul9 climb the performance pivot column from row 4 to row
            // 1. calcul2, calcul1 and calcul12 step left along each row, and calcul3 steps right.
            // calcul4 and calcul13 to calcul20 are all 1.0.
            double calcul10;
            double calcul11;
            double calcul12;
            double calcul2;
            double calcul3;
            double calcul4;
            double calcul9;
            double calcul1;
            double calcul13;
            double calcul14;
            double calcul15;
            double calcul16;
            double calcul17;
            double calcul18;
            double calcul19;
            double calcul20;
            calcul1 = 0.9;
            calcul2 = 0.9;
            calcul3 = 1.1;
            calcul4 = 1.0d;
            calcul9 = 1.05;
            calcul10 = 1.05;
            calcul11 = 1.15;
            calcul12 = 0.8;
            calcul13 = 1.0d;
            calcul14 = 1.0d;
            calcul15 = 1.0d;
            calcul16 = 1.0d;
            calcul17 = 1.0d;
            calcul18 = 1.0d;
            calcul19 = 1.0d;
            calcul20 = 1.0d;
            // Five upstream values here, so num1 is 5 and every table is 5 by 5. The caller's axis
            // arrays are replaced as in the other method.
            Val_Temp_Amont = new double[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
            Val_Temp_Aval = new double[] { 30.0, 35.0, 45.0, 50.0, 60.0 };
            int num1;
            num1 = Val_Temp_Amont.Length;
            int num2;
            num2 = Val_Temp_Aval.Length;
            Matrice_Performances = new double[num2, num1];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[num2, num1];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[num2, num1];
            // As before, the shapes are checked only when the caller's matrices are to be copied.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(0) != num2)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + num2.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != num1)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + num1.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }
            // The pivot cell is [4,3] for this machine. The 5 by 5 shape checks above keep the
            // index in range.
            if (Statut_Donnee == 1)
            {
                if (Pabs[4, 3] == 0.0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées " + "à pleine charge est nulle");
                }
                if (GUE[4, 3] == 0.0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Paux_pc[4, 3] == 0.0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares " + "à pleine charge est nulle");
                }
                // This method uses a different pair of helpers to turn the choice codes into the
                // temperature selections passed to checkValeursDefauts.
                var temp_aval = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                var temp_amont = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, temp_aval, temp_amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }
                // checked covers only the integer loop arithmetic. The copies below rely on the
                // inputs having been validated as 5 by 5.
                checked
                {
                    for (int i = 0, loopTo = Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0) - 1; i <= loopTo; i++)
                    {
                        for (int j = 0, loopTo1 = Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1) - 1; j <= loopTo1; j++)
                        {
                            Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                        }
                    }
                    for (int i = 0, loopTo2 = Matrice_Performances.GetLength(0) - 1; i <= loopTo2; i++)
                    {
                        for (int j = 0, loopTo3 = Matrice_Performances.GetLength(1) - 1; j <= loopTo3; j++)
                        {
                            Matrice_Performances[i, j] = GUE[i, j];
                        }
                    }
                    for (int i = 0, loopTo4 = Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0) - 1; i <= loopTo4; i++)
                    {
                        for (int j = 0, loopTo5 = Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1) - 1; j <= loopTo5; j++)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                        }
                    }
                    // The COR rule is the same: 2 scales the performance by 0.9, 1 keeps it, and
                    // any other code is allowed only beside a zero cell. Running it before the
                    // fill means derived cells inherit a discounted pivot but get no second
                    // discount.
                    for (int i = 0, loopTo6 = COR.GetLength(0) - 1; i <= loopTo6; i++)
                    {
                        for (int j = 0, loopTo7 = COR.GetLength(1) - 1; j <= loopTo7; j++)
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
                    // The same COR rule is applied to the auxiliary table, checked against the
                    // auxiliary cell's own value.
                    for (int i = 0, loopTo8 = COR.GetLength(0) - 1; i <= loopTo8; i++)
                    {
                        for (int j = 0, loopTo9 = COR.GetLength(1) - 1; j <= loopTo9; j++)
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
            }
            else if (Statut_Donnee == 2)
            {
                // Scalar path: only [4,3] is seeded in each table, and Val_Pabs must be non-zero.
                if (Val_Pabs != 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées " + "à pleine charge est nulle");
                }

                // The performance pivot uses the same rule as the water-water method: with a given
                // value, min(0.8 × Val_GUE, GUE_util_max); without one, 0.8 × GUE_util_max.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0.0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    Matrice_Performances[4, 3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[4, 3] = 0.8 * GUE_util_max;
                }

                // The auxiliary bounds are higher than in the water-water method. With a given
                // value it is max(1.2 × Val_Paux_pc, 0.0416 × Val_Pabs): 0.1 and 5 give max(0.12,
                // 0.208) = 0.208. Without one it is max(0.5, 0.05 × Val_Pabs): Val_Pabs 5 gives
                // max(0.5, 0.25) = 0.5.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0.0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances " + "d'auxiliares à pleine charge est nulle");
                    }

                    Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Math.Max(0.5, 0.05 * Val_Pabs);
                }
            }

            // The pivot column is filled upward. Row 3 is the pivot × 1.15, row 2 is row 3 × 1.05,
            // row 1 is row 2 × 1.05 and row 0 copies row 1. A pivot of 1.0 gives 1.15, 1.2075,
            // 1.267875 and 1.267875. Each step reads the cell below it, so the bottom-to-top order
            // must stay.
            if (Matrice_Performances[3, 3] == 0.0)
            {
                Matrice_Performances[3, 3] = Matrice_Performances[4, 3] * calcul11;
            }

            if (Matrice_Performances[2, 3] == 0.0)
            {
                Matrice_Performances[2, 3] = Matrice_Performances[3, 3] * calcul10;
            }

            if (Matrice_Performances[1, 3] == 0.0)
            {
                Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * calcul9;
            }

            if (Matrice_Performances[0, 3] == 0.0)
            {
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
            }

            checked
            {
                // The row pass moves left from column 3 with factors 0.9, 0.9, then 0.8. Row 4
                // with a pivot of 1.0 gets 0.9, 0.81 and 0.648 in columns 2, 1 and 0. Each left
                // cell chains from the one to its right, so the order is fixed.
                for (int i = 0, loopTo10 = num2 - 1; i <= loopTo10; i++)
                {
                    if (Matrice_Performances[i, 2] == 0.0)
                    {
                        Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * calcul2;
                    }

                    if (Matrice_Performances[i, 1] == 0.0)
                    {
                        Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * calcul1;
                    }

                    if (Matrice_Performances[i, 0] == 0.0)
                    {
                        Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * calcul12;
                    }

                    // At i = 0 these copies set column 4 of rows 0 and 1 equal to column 3, before
                    // the generic × 1.1 step can reach them. Those two rows therefore stay flat on
                    // the right, while row 4 with a pivot of 1.0 gets 1.1.
                    if (Matrice_Performances[0, 4] == 0.0)
                    {
                        Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                    }

                    if (Matrice_Performances[1, 4] == 0.0)
                    {
                        Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
                    }

                    if (Matrice_Performances[i, 4] == 0.0)
                    {
                        Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * calcul3;
                    }
                }
                // Absorbed power climbs column 3 unchanged, because calcul4 and the literal
                // factors here are all 1.0. Every row's column 3 ends up equal to the pivot unless
                // the caller entered values in that column.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * calcul4;
                }

                if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * 1.0;
                }

                if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * 1.0;
                }

                if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                }

                // To the left of column 3 the absorbed power rises. Column 2 is column 3 × 1.06,
                // column 1 is column 2 × 1.03 and column 0 copies column 1. A pivot of 2 gives
                // 2.12, 2.1836 and 2.1836. Column 4 copies column 3 in every row, so the early
                // copies for rows 0 and 1 give the same result as the generic step.
                for (int i = 0, loopTo11 = num2 - 1; i <= loopTo11; i++)
                {
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.06;
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * 1.03;
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * 1.0;
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 4] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[0, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[0, 3];
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 4] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[1, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                    }

                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.0;
                    }
                }
                // × 1000 comes after the fill, as in the water-water method, and the performance
                // table is left unscaled.
                for (int i = 0, loopTo12 = num2 - 1; i <= loopTo12; i++)
                {
                    for (int j = 0, loopTo13 = num1 - 1; j <= loopTo13; j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000d;
                    }
                }
                // All auxiliary multipliers here are 1.0 (calcul13 to calcul20). Column 3 copies
                // upward from the pivot, and each row then carries its column 3 value into the
                // empty cells on both sides.
                if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[4, 3] * calcul16;
                }

                if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * calcul15;
                }

                if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * calcul14;
                }

                if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0.0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * calcul13;
                }

                // Unlike the other two tables, there is no separate copy for rows 0 and 1 of
                // column 4. With a factor of 1.0 the generic step gives the same value anyway.
                for (int i = 0, loopTo14 = num2 - 1; i <= loopTo14; i++)
                {
                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * calcul17;
                    }

                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * calcul18;
                    }

                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * calcul19;
                    }

                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0.0)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * calcul20;
                    }
                }
                // The auxiliary table gets the same final factor as the absorbed power table, so
                // their ratio from the pivot rule is unchanged.
                for (int i = 0, loopTo15 = num2 - 1; i <= loopTo15; i++)
                {
                    for (int j = 0, loopTo16 = num1 - 1; j <= loopTo16; j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000d;
                    }
                }
            }
        }
    }
}
