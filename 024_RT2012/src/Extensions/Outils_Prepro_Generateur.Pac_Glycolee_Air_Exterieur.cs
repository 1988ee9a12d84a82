/*
 * Builds two grids of the same shape for each of three configurations: a performance grid and a
 * full-load absorbed-power grid, each with one row per Val_Temp_Aval value and one column per
 * Val_Temp_Amont value. Each method first fixes its own temperature axes. It then seeds the grids
 * in one of two ways: from the caller's tables when Statut_Donnee is 1, after size, pivot and
 * checkValeursDefauts tests and a 0.9 factor on cells marked 2 in COR; or from a single pivot pair
 * when Statut_Donnee is 2. Every cell still at 0 is then derived with fixed multipliers, first
 * down the pivot's column and then across each row from that column. Last, every power cell is
 * multiplied by 1000. The three methods follow the same sequence and differ in grid size, pivot
 * cell, multipliers and helper routing.
 */
using System;
using System.Linq;

namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Works on a 5×5 grid whose pivot sits at row 1, column 1 (Val_Temp_Aval 32.5,
        /// Val_Temp_Amont -1.5). The axes and both matrices are replaced outright, so whatever the
        /// caller passes in through ref is discarded. With Statut_Donnee 2, the Pabs, Performance
        /// and COR tables and both lChoix arguments are never read.
        /// </summary>
        public void Create_Matrices_Pac_eau_glycolee_eau_Ch(string Name , int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Multipliers used only by the default fill further down. Each one scales either the
            // pivot or a reference cell of the same grid that has already been filled.
            double coPMaxTauxAc75TempBasse = 0.8;
            double inclinationPuissanceAtempBasse = 0.8;
            double coPMaxTauxAc100TempBasse = 1.1;
            double coefCorrectifCOPparPelAtempBasse = 0.8;
            const double coPMaxTauxAc75TempDefaut = 1.1;
            const double coPMaxTauxAc100TempDefaut = 1.2;
            const double coefCorrectifCOPparPelAtempDefaut = 0.9;
            const double coefCorrectifCOPparPel100AtempDefaut = 1.3;
            const double coefCorrectifPabsParPelAtempDefaut = 0.9;
            const double coefCorrectifCOP75parPel100AtempDefaut = 0.915;
            const double coefCorrectifCOPparPel75AtempBasse = 1.09;
            const double coefCorrectifPabsParPel75AtempBasse = 0.91;
            const double coefCorrectifPabsComparPeloTempBasse = 1.1;
            const double coefCorrectifPabsComparPelxTempBasse = 0.95;
            const double coefCorrectifPabsDparPelxTempBasse = 1.15;
            const double coefCorrectifPabsCparPelxTempDefaut = 0.9;

            // The axes are fixed for this method and handed back through ref. Matrix rows index
            // Val_Temp_Aval and columns index Val_Temp_Amont.
            Val_Temp_Amont = new double[] { -6.5, -1.5, 3.5, 8.5, 13.5 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            // NbreML_effNLEAC counts columns and NbreL_effNLEAC counts rows, 5 each here. Every
            // size check below compares the caller's tables against these two counts.
            int NbreML_effNLEAC = Val_Temp_Amont.Length;
            int NbreL_effNLEAC = Val_Temp_Aval.Length;
            // The new arrays start at 0, and the fill steps treat a 0 cell as "not given". Because
            // these are ref parameters, the caller's variables already hold the new axes and these
            // zero grids if any check below throws.
            Matrice_Performances = new double[NbreL_effNLEAC, NbreML_effNLEAC];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbreL_effNLEAC, NbreML_effNLEAC];

            if (Statut_Donnee == 1)
            {
                // Sizes must match exactly, and they are checked before any indexing. This means
                // the pivot reads and the copy loops cannot run past the end of a smaller table,
                // and a larger table is rejected outright.
                if (Performance.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des performances doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des performances doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des puissances absorbées doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot is the cell every default is derived from. If it were 0, every derived
                // cell would also end up 0.
                if (Pabs[1, 1] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }


                if (Performance[1, 1] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }


                // The requested temperature subsets come from the two lChoix arguments. They are
                // passed, together with the full axes, to checkValeursDefauts for each of the
                // three tables, and a false result for any table throws with that table's name.
                double[] Val_Temp_Aval_demande = extractTemps_Aval_Eau_Glycolee_Eau(lChoix_Temps_Aval);
                double[] Val_Temp_Amont_demande = extractTemps_Amont_Eau_Glycolee_Eau(lChoix_Temps_Amont);

                // Vérification des valeurs IG (défaut non nuls)
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                // Element-by-element copies into the new arrays, so the caller's Pabs and
                // Performance are only read. The COR pass below edits the copy alone.
                for (int row = 0; row < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); row++)
                {
                    for (int col = 0; col < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); col++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[row, col] = Pabs[row, col];
                    }
                }

                for (int row = 0; row < Matrice_Performances.GetLength(0); row++)
                {
                    for (int col = 0; col < Matrice_Performances.GetLength(1); col++)
                    {
                        Matrice_Performances[row, col] = Performance[row, col];
                    }
                }

                // This pass runs after the copy, so it sees the caller's values. A cell marked 2
                // keeps 90% of its value (3.0 becomes 2.7), a mark of 1 leaves the cell as it is,
                // and any other mark is accepted only where the performance cell is 0. Only the
                // performance grid is reduced; a reduced pivot passes its reduction on to every
                // default derived from it.
                for (int row = 0; row < COR.GetLength(0); row++)
                {
                    for (int col = 0; col < COR.GetLength(1); col++)
                    {
                        if (COR[row, col] == 2)
                        {
                            Matrice_Performances[row, col] *= 0.9;
                        }
                        else if ((COR[row, col] != 1) && (Matrice_Performances[row, col] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {

                // Statut_Donnee 2 supplies only the two pivot cells. Every other cell comes from
                // the default fill.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Val_Pabs;
                }
                else
                {
                    // A zero power pivot is rejected in this branch whatever Statut_Val_Pivot
                    // says.
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // With Statut_Val_Pivot 1, the given value is cut to 80% and capped: Val_Cop 4
                // with COP_util_max 3 gives min(3.2, 3) = 3. Any other Statut_Val_Pivot ignores
                // Val_Cop and uses 80% of COP_util_max, so a COP_util_max of 3 gives 2.4.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    else
                    {
                        Matrice_Performances[1, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
                    }
                }
                else
                {
                    Matrice_Performances[1, 1] = 0.8 * COP_util_max;
                }
            }

            // on complète ensuite la matrice avec les valeurs par défaut de la méthode

            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * coPMaxTauxAc100TempBasse;
            // Together with the row-0 line above, these lines fill column 1 first, because the row
            // pass reads column 1 for every row. Rows 3 and 4 are chained from the row above, so
            // their order matters. Pivot 3.0 gives [0,1] 3.3, [2,1] 2.4, [3,1] 1.92 and [4,1]
            // 1.536.
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[1, 1] * coPMaxTauxAc75TempBasse;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * inclinationPuissanceAtempBasse;
            if (Matrice_Performances[4, 1] == 0) Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * coefCorrectifCOPparPelAtempBasse;

            // Each row spreads from its column-1 cell to columns 0, 2, 3 and 4 with factors 0.9,
            // 1.1, 1.2 and 1.3. For row 1 with pivot 3.0 that gives 2.7, 3.3, 3.6 and 3.9. Cells
            // the caller supplied as non-zero are kept.
            for (int i = 0; i < NbreL_effNLEAC; i++)
            {
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * coefCorrectifCOPparPelAtempDefaut;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * coPMaxTauxAc75TempDefaut;
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 1] * coPMaxTauxAc100TempDefaut;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 1] * coefCorrectifCOPparPel100AtempDefaut;
            }


            // The power grid follows the same pattern with its own factors: column 1 from the
            // pivot, with rows 3 and 4 chained from the row above. Pivot 2 gives [0,1] 2.18, [2,1]
            // 1.8, [3,1] 1.647 and [4,1] about 1.4988.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * coefCorrectifCOPparPel75AtempBasse;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * coefCorrectifPabsParPelAtempDefaut;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * coefCorrectifCOP75parPel100AtempDefaut;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * coefCorrectifPabsParPel75AtempBasse;

            // Across each row, columns 0, 2, 3 and 4 take 0.95, 0.9, 1.1 and 1.15 times the row's
            // column-1 cell.
            for (int i = 0; i < NbreL_effNLEAC; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * coefCorrectifPabsComparPelxTempBasse;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * coefCorrectifPabsCparPelxTempDefaut;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * coefCorrectifPabsComparPeloTempBasse;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * coefCorrectifPabsDparPelxTempBasse;
            }

            // The factor of 1000 applies to every power cell, whether supplied by the caller or
            // derived; a pivot of 2 ends as 2000. The performance grid is not scaled.
            for (int i = 0; i < NbreL_effNLEAC; i++)
            {
                for (int j = 0; j < NbreML_effNLEAC; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        /// <summary>
        /// The same sequence on a 7×5 grid, with seven Val_Temp_Aval rows and five Val_Temp_Amont
        /// columns. The pivot sits at row 4, column 2 (Val_Temp_Aval 45, Val_Temp_Amont 7). Every
        /// default in the pivot column is taken straight from the pivot, with no chaining between
        /// rows.
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Multipliers for the default fill. Several names also appear in the other methods
            // with different values, so each factor applies only to this grid.
            double coefCorrectifCOPparPel100AtempBasse = 0.8;
            double coefCorrectifCOPparPelAtempDefaut = 1.25;
            double coPMaxTauxAc50TempBasse = 0.5;
            double coPMaxTauxAc100TempBasse = 1.5;
            double coefCorrectifCOPparPel100AtempDefaut = 1.2;
            double coefCorrectifCOPparPelAtempTempDefaut = 1.4;
            double coefCorrectifCOPparPel25AtempDefaut = 0.8;
            double coefCorrectifCOPparPel25AtempBasse = 1.6;
            double coPMaxTauxAc50TempDefaut = 0.6;
            double coPMaxTauxAc100TempDefaut = 1.8;
            double coefCorrectifPabsCparPelxTempBasse = 1.1;
            double coefCorrectifPabsDparPelxTempBasse = 1.2;
            double coefCorrectifPabsParPelxTempBasse = 0.9;
            double coefCorrectifPabsDparPelxTempBasse2 = 1.3;
            double coefCorrectifPabsCparPelxTempDefaut = 0.8; 
            double coefCorrectifPabsDparPelxTempDefaut = 1.4; 
            double coefCorrectifPabsCparPelxTempDefaut2 = 0.95;
            double coefCorrectifPabsDparPelxTempDefaut2 = 1.13;
            double coefCorrectifPabsCparPelxTempDefaut3 = 0.86;
            double coefCorrectifPabsDparPelxTempDefaut3 = 1.28;

            // Here the row and column counts differ, so the row size checks expect 7 and the
            // column size checks expect 5.
            Val_Temp_Amont = new double[] { -7, 2, 7, 20, 35 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
            int NbreML_effNLEAC = Val_Temp_Amont.Length;
            int NbreL_effNLEAC = Val_Temp_Aval.Length;
            Matrice_Performances = new double[NbreL_effNLEAC, NbreML_effNLEAC];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbreL_effNLEAC, NbreML_effNLEAC];

            if (Statut_Donnee == 1)
            {
                // Exact sizes are checked before the pivot at [4,2] is read, so that read always
                // falls inside the table.
                if (Performance.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des performances doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des performances doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des puissances absorbées doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs[4, 2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }



                if (Performance[4, 2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }


                // The subsets come from the Air_Eau_Ecs extractors. As in the first method, all
                // three input tables go through checkValeursDefauts against the same subsets
                // before anything is copied.
                double[] Val_Temp_Aval_demande = extractTemps_Aval_Air_Eau_Ecs(lChoix_Temps_Aval);
                double[] Val_Temp_Amont_demande = extractTemps_Amont_Air_Eau_Ecs(lChoix_Temps_Amont);

                // Vérification des valeurs IG (défaut non nuls)
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                for (int row = 0; row < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); row++)
                {
                    for (int col = 0; col < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); col++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[row, col] = Pabs[row, col];
                    }
                }

                for (int row = 0; row < Matrice_Performances.GetLength(0); row++)
                {
                    for (int col = 0; col < Matrice_Performances.GetLength(1); col++)
                    {
                        Matrice_Performances[row, col] = Performance[row, col];
                    }
                }

                // The same certification pass: a mark of 2 keeps 90% of the cell, a mark of 1
                // leaves it as it is, and any other mark is rejected unless the cell is 0.
                for (int row = 0; row < COR.GetLength(0); row++)
                {
                    for (int col = 0; col < COR.GetLength(1); col++)
                    {
                        if (COR[row, col] == 2)
                        {
                            Matrice_Performances[row, col] *= 0.9;
                        }
                        else if ((COR[row, col] != 1) && (Matrice_Performances[row, col] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {

                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // The same pivot rule as in the first method, with COP_util_max serving as both
                // the cap and the base of the fallback value.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    else
                    {
                        Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
                    }
                }
                else
                {
                    Matrice_Performances[4, 2] = 0.8 * COP_util_max;
                }
            }

            // on complète ensuite la matrice avec les valeurs par défaut de la méthode

            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * coPMaxTauxAc100TempDefaut;
            // Together with the row-0 line above, these lines fill column 2 of every row except
            // the pivot row, directly from the pivot. The factors are 1.8, 1.6, 1.4 and 1.2 for
            // rows 0–3 and 0.8 and 0.6 for rows 5–6. Pivot 2.5 gives 4.5, 4.0, 3.5, 3.0, 2.0 and
            // 1.5.
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * coefCorrectifCOPparPel25AtempBasse;
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * coefCorrectifCOPparPelAtempTempDefaut;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * coefCorrectifCOPparPel100AtempDefaut;
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * coefCorrectifCOPparPel25AtempDefaut;
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * coPMaxTauxAc50TempDefaut;

            // Columns 0, 1, 3 and 4 of each row take 0.5, 0.8, 1.25 and 1.5 times column 2. Row 4
            // with pivot 2.5 gets 1.25, 2.0, 3.125 and 3.75.
            for (int i = 0; i < NbreL_effNLEAC; i++)
            {
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * coPMaxTauxAc50TempBasse;
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * coefCorrectifCOPparPel100AtempBasse;
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * coefCorrectifCOPparPelAtempDefaut;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 2] * coPMaxTauxAc100TempBasse;
            }

            // Power column 2 is filled from the pivot with factors 1.4, 1.3, 1.2 and 1.1 for rows
            // 0–3 and 0.9 and 0.8 for rows 5–6. Pivot 3 gives 4.2, 3.9, 3.6, 3.3, 2.7 and 2.4.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * coefCorrectifPabsDparPelxTempDefaut;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * coefCorrectifPabsDparPelxTempBasse2; 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * coefCorrectifPabsDparPelxTempBasse; 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * coefCorrectifPabsCparPelxTempBasse; 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * coefCorrectifPabsParPelxTempBasse; 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * coefCorrectifPabsCparPelxTempDefaut;

            // Across each row, columns 0, 1, 3 and 4 take 0.86, 0.95, 1.13 and 1.28 times the
            // row's column-2 cell.
            for (int i = 0; i < NbreL_effNLEAC; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * coefCorrectifPabsCparPelxTempDefaut3; 
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * coefCorrectifPabsCparPelxTempDefaut2; 
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * coefCorrectifPabsDparPelxTempDefaut2; 
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * coefCorrectifPabsDparPelxTempDefaut3; 
            }

            // Every power cell is multiplied by 1000 last; pivot 3 ends as 3000 and its row-0
            // default of 4.2 ends as 4200.
            for (int i = 0; i < NbreL_effNLEAC; i++)
            {
                for (int j = 0; j < NbreML_effNLEAC; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        /// <summary>
        /// The same sequence on a 5×5 grid with the pivot at row 1, column 3 (Val_Temp_Aval 9.5,
        /// Val_Temp_Amont 35). The temperature choices arrive as Theta_Aval_Air_Eau_Fr and
        /// Theta_Amont_Air_Eau_Fr, and the extract and check helpers are reached through
        /// InstancePartagee. The pivot cap comes from a local constant rather than from
        /// COP_util_max.
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_eau_Fr(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int Theta_Aval_Air_Eau_Fr, int Theta_Amont_Air_Eau_Fr)
        {
            // Multipliers for the default fill. tauxAcPMaxTempDefaut (2.5) also serves as both the
            // cap and the fallback base of the pivot under Statut_Donnee 2.
            double tauxAcPMaxTempDefaut = 2.5;
            double tauxAc115PMaxTempDefaut = 1.15;
            double coPcorrectifParPelxAtemp12d = 0.9;
            double tauxAc75PMaxTempDefaut = 1.2;
            double tauxAc75PMaxTempDefaut2 = 1.4;
            double inclinationCOPTauxAcCdUtilMinTempDefaut = 1.6;
            double tauxAc55PMaxTempDefaut = 0.8;

            double tauxAc120PMaxTempDefaut = 1.075;
            double tauxAc135PMaxTempDefaut = 1.225;
            double coefCorrectifCOPparPel65AtempDefaut = 1.1;
            double coefCorrectifCOPparPel5AtempDefaut = 1.2;
            double inclinationCOPTauxAcCdUtilMinTempDefaut2 = 1.3;
            double tauxAc90PMaxTempDefaut = 0.9;

            double tauxAcPMaxTempDefaut2 = 1.055;
            double tauxAc125PMaxTempDefaut2 = 1.11;
            double coefCorrectifCOPparPel135TauxAc115AtempDefaut2 = 1.165;
            double coefCorrectifCOPparPel65AtempDefaut2 = 0.945;

            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };
            int NbreML_effNLEAC = Val_Temp_Amont.Length;
            int NbreL_effNLEAC = Val_Temp_Aval.Length;

            // Copies of the two counts, used as the bounds of the fill and scaling loops. They
            // always equal the row and column counts above.
            int NbreML_effNAC = NbreML_effNLEAC;
            int Nbre_ligne_effNAC = NbreL_effNLEAC;
            Matrice_Performances = new double[NbreL_effNLEAC, NbreML_effNLEAC];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbreL_effNLEAC, NbreML_effNLEAC];


            if (Statut_Donnee == 1)
            {
                // The size checks sit in their own block ahead of the pivot block. They still run
                // before any indexing, because both blocks test Statut_Donnee 1 one after the
                // other.
                if (Performance.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des performances doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des performances doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");
                if (Pabs.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des puissances absorbées doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
                if (Pabs.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
                if (COR.GetLength(0) != NbreL_effNLEAC) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {NbreL_effNLEAC} lignes pour cette machine. Cf. Méthode Section 10.21 : COR");
                if (COR.GetLength(1) != NbreML_effNLEAC) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {NbreML_effNLEAC} colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");

            }


            if (Statut_Donnee == 1)
            {

                // Both pivots are tested here before the tables are copied.
                if (Pabs[1, 3] == 0)
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                }

                if (Performance[1, 3] == 0)
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                }


                // The subsets are obtained through InstancePartagee rather than this instance.
                // They are then passed, with the full axes, to
                // InstancePartagee.checkValeursDefauts for each table.
                double[] Val_Temp_Aval_demande = InstancePartagee.extractTemps_Aval_Air_Eau_Fr(Theta_Aval_Air_Eau_Fr);
                double[] Val_Temp_Amont_demande = InstancePartagee.extractTemps_Amont_Air_Eau_Fr(Theta_Amont_Air_Eau_Fr);

                // Vérification des valeurs IG (défaut non nuls)
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_demande, Val_Temp_Amont_demande))
                {
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                for (int row = 0; row < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); row++)
                {
                    for (int col = 0; col < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); col++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[row, col] = Pabs[row, col];
                    }
                }

                for (int row = 0; row < Matrice_Performances.GetLength(0); row++)
                {
                    for (int col = 0; col < Matrice_Performances.GetLength(1); col++)
                    {
                        Matrice_Performances[row, col] = Performance[row, col];
                    }
                }

                // The same certification pass as in the other methods; here the error text names
                // COR.
                for (int row = 0; row < COR.GetLength(0); row++)
                {
                    for (int col = 0; col < COR.GetLength(1); col++)
                    {
                        if (COR[row, col] == 2)
                        {
                            Matrice_Performances[row, col] *= 0.9;
                        }
                        else if ((COR[row, col] != 1) && (Matrice_Performances[row, col] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 : COR");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {

                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // Here both the cap and the fallback come from tauxAcPMaxTempDefaut. Val_Cop 4
                // gives min(3.2, 2.5) = 2.5 and Val_Cop 2 gives 1.6. Without Statut_Val_Pivot 1,
                // the pivot is 0.8 × 2.5 = 2.0.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    else
                    {
                        Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, tauxAcPMaxTempDefaut);
                    }
                }
                else
                {
                    Matrice_Performances[1, 3] = 0.8 * tauxAcPMaxTempDefaut;
                }
            }


            // on complète ensuite la matrice avec les valeurs par défaut de la méthode

            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * coPcorrectifParPelxAtemp12d;
            // Together with the row-0 line above, these lines fill column 3 straight from the
            // pivot: 0.9 for row 0, then 1.075, 1.15 and 1.225 for rows 2–4. Pivot 2.0 gives 1.8,
            // 2.15, 2.3 and 2.45.
            if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * tauxAc120PMaxTempDefaut;
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * tauxAc115PMaxTempDefaut;
            if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[1, 3] * tauxAc135PMaxTempDefaut;
            // Each row spreads from column 3. Every line reads only column 3, so the order of the
            // four lines does not matter. The factors are 1.6, 1.4, 1.2 and 0.8 for columns 0, 1,
            // 2 and 4, so row 1 with 2.0 gets 3.2, 2.8, 2.4 and 1.6.
            for (int i = 0; i < Nbre_ligne_effNAC; i++)
            {
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * tauxAc75PMaxTempDefaut2;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * tauxAc75PMaxTempDefaut;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * tauxAc55PMaxTempDefaut;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * inclinationCOPTauxAcCdUtilMinTempDefaut;
            }

            // Power column 3 is filled from the pivot with factors 0.945, 1.055, 1.11 and 1.165
            // for rows 0, 2, 3 and 4. Pivot 4 gives 3.78, 4.22, 4.44 and 4.66.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coefCorrectifCOPparPel65AtempDefaut2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * tauxAcPMaxTempDefaut2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * tauxAc125PMaxTempDefaut2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coefCorrectifCOPparPel135TauxAc115AtempDefaut2;
            // Across each row, columns 0, 1, 2 and 4 take 1.3, 1.2, 1.1 and 0.9 times the row's
            // column-3 cell.
            for (int i = 0; i < Nbre_ligne_effNAC; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coefCorrectifCOPparPel5AtempDefaut;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coefCorrectifCOPparPel65AtempDefaut;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * tauxAc90PMaxTempDefaut;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * inclinationCOPTauxAcCdUtilMinTempDefaut2;
            }

            // Every power cell, whether supplied or derived, is multiplied by 1000 last; pivot 4
            // becomes 4000.
            for (int row = 0; row < Nbre_ligne_effNAC; row++)
            {
                for (int col = 0; col < NbreML_effNAC; col++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, col] *= 1000;
                }
            }
        }
    }
}
