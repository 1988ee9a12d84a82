/*
 * Builds three matrices over a fixed grid of upstream and downstream temperatures: performance,
 * full-load absorbed power and full-load auxiliary power. It comes in two variants, one with a
 * four-row grid and one with a five-row grid that adds a 60 row. With Statut_Donnee 1, each method
 * imports full input matrices and checks their size, a non-zero pivot at [2,3], and zeros outside
 * the valid temperatures; a COR value of 2 then cuts performance and auxiliary power by 10%. With
 * Statut_Donnee 2, only the pivot cells are built, from scalar inputs. Every cell still at zero is
 * then filled from the pivot with fixed multipliers, and both power matrices are multiplied by
 * 1000. The two methods share no state and can be called in any order.
 */
using System;


namespace RE2020
{
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Produces the four-row (30, 35, 45, 50) variant. With Statut_Donnee 1 only the matrix
        /// inputs are read; with 2 only the scalar inputs are read and the matrix inputs are never
        /// touched. With any other value, the outputs stay all zero, because every fill step
        /// multiplies a zero. Errors are reported as InputDataException, naming the generator where
        /// the message includes Name.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_classique_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Performance multipliers. Each one is applied only to a cell that is still zero after
            // import, so a value the user entered is never overwritten.
            double Plqrmax = 0.9;
            double Plqrmax_45 = 0.85;
            double Plqrmax_35 = 0.95;
            double Plqrmax_Moins_15 = 1.15;
            double Plqrmax_2 = 1.15;
            double Plqrmax_7 = 0.95;
            // Absorbed-power multipliers. Several equal 1, so the matching cells just copy their
            // neighbour.
            double Pabsmax_7 = 1.03;
            double Pabsmax_2 = 1.06;
            double Pabsmax_20 = 1;
            double Pabsmax_Moins_15 = 1;
            double Pabsmax_35 = 1;
            double Pabsmax_Moins_15_min = 1;
            double Pabsmax_7_min = 1;
            // Every auxiliary-power multiplier equals 1, so each missing auxiliary cell takes the
            // value of the cell it is derived from, and in effect the pivot spreads across the
            // grid.
            double Paux_pc_20 = 1;
            double Paux_pc_7 = 1;
            double Paux_pc_Moins_15 = 1;
            double Paux_pc_2 = 1;
            double Paux_pc_35 = 1;
            double Paux_pc7_min = 1;




            // Columns follow the upstream temperatures and rows follow the downstream
            // temperatures. Cell [2,3] (downstream 45, upstream 7) is the pivot that all filling
            // starts from. The caller's arrays are replaced, not filled in.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[] { 30, 35, 45, 50 };


            // The grid is 4 rows by 5 columns. The input matrices must match exactly when they are
            // imported.
            int nbcol = Val_Temp_Amont.Length;
            int nblig = Val_Temp_Aval.Length;

            // Fresh arrays start at zero. A zero cell means "not given" to the completion steps
            // below, so a real measured zero would be replaced as well.
            Matrice_Performances = new double[nblig, nbcol];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nblig, nbcol];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nblig, nbcol];

            // Runs before any indexing, so the pivot reads at [2,3] that follow can't go out of
            // range.
            if (Statut_Donnee == 1)
            {
                #region Check matrices dimensions

                if (GUE.GetLength(0) != nblig) throw new InputDataException("La matrice des performances doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != nbcol) throw new InputDataException("La matrice des performances doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");


                if (Pabs.GetLength(0) != nblig) throw new InputDataException("La matrice des puissances absorbées doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != nbcol) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (COR.GetLength(0) != nblig) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != nbcol) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Paux_pc.GetLength(0) != nblig) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != nbcol) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");


                #endregion Check matrices dimensions
            }

            if (Statut_Donnee == 1)
            {
                #region checks

                // A zero pivot would leave the derived cells at zero, because every filled value
                // is a product that starts from the pivot.
                if (Pabs[2, 3] == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 3] == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 3] == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // The helpers turn the choice indices into the temperatures the user declared
                // valid. checkValeursDefauts compares the full axes with these lists.
                double[] Val_Temp_Aval_valid = extractTemps_Aval_Air_Eau_Classique(lChoix_Temps_Aval);
                double[] Val_Temp_Amont_valid = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);

                // checkValeursDefauts returns false when a matrix has non-zero entries outside the
                // valid temperatures. Each of the four matrices gets its own message.
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                #endregion checks

                #region Importation donnees

                // Copies the inputs cell by cell into the new output arrays. The COR adjustments
                // below then change only these copies, never the caller's matrices.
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

                #endregion Importation donnees

                #region Gestion COR_Matrice_Performance

                // COR 2 scales performance by 0.9, and COR 1 leaves it as entered. Any other COR
                // value is accepted only where the performance cell is zero, so unused cells may
                // carry COR 0. This runs before the fill, so cells derived from a reduced cell
                // inherit the 10% cut; for example, a pivot of 1.2 with COR 2 becomes 1.08, and
                // its neighbours are filled from 1.08.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if ((COR[i, j] != 1.0) && (Matrice_Performances[i, j] != 0.0)) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                } // Fin Boucle sur i
                #endregion Gestion COR_Matrice_Performance

                #region Gestion COR_Matrice_Paux

                // Applies the same COR rule to auxiliary power. The absorbed-power matrix gets no
                // COR adjustment.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if ((COR[i, j] != 1.0) && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0.0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                } // Fin Boucle sur i

                #endregion Gestion COR_Matrice_Paux
            }
            else if (Statut_Donnee == 2)
            {
                #region reduction_modele
                // Absorbed-power pivot is taken directly from Val_Pabs, which must be non-zero.
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Val_Pabs;
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // With a declared value, the pivot is the smaller of 0.8·Val_GUE and GUE_util_max;
                // for example, Val_GUE 1.5 and a cap of 1.3 give min(1.2, 1.3) = 1.2. Without one,
                // the pivot is 0.8·GUE_util_max, and Val_GUE is not read.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                    Matrice_Performances[2, 3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else Matrice_Performances[2, 3] = 0.8 * GUE_util_max;

                // With a declared value, the pivot is the larger of 1.2·Val_Paux_pc and
                // 0.0416·Val_Pabs; for example, 0.5 and 20 give max(0.6, 0.832) = 0.832. Without
                // one, the pivot is max(0.5, 0.05·Val_Pabs); for example, Val_Pabs 20 gives 1.0.
                // These are in the same units as Val_Pabs, before the ×1000 below.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                }
                else Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(0.5, 0.05 * Val_Pabs);

                #endregion reduction_modele
            }

            #region Comp_Matrice_Performance

            // Column 3 is filled outward from the pivot first, because every row loop below starts
            // from its own column-3 cell. With pivot 1.2: [1,3] = 1.38, [0,3] = 1.38, [3,3] =
            // 1.14.
            if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * Plqrmax_2;
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Plqrmax_7;

            // Within a row, the fills are chained: column 2 from column 3, column 1 from column 2,
            // then column 0 from column 1. Reordering them would multiply zeros. Row 2 with pivot
            // 1.2 gives 1.14, 0.969 and 0.8721.
            for (int i = 0; i < nblig; i++)
            {
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Plqrmax_35;
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * Plqrmax_45;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Plqrmax;

                // These two lines don't depend on i and take effect on the first pass. Because
                // they run before the general rule, rows 0 and 1 copy column 3 into column 4
                // instead of scaling it by 1.15.
                if (Matrice_Performances[0, 4] == 0) Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                if (Matrice_Performances[1, 4] == 0) Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
                // The other rows get 1.15 times column 3; for example, row 2 with pivot 1.2 gives
                // 1.38.
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Plqrmax_Moins_15;
            }
            #endregion Comp_Matrice_Performance

            #region Comp_Matrice_Pabs

            // Column 3 of absorbed power copies the pivot (all these factors equal 1), unless the
            // user gave the cell.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pabsmax_Moins_15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pabsmax_Moins_15_min;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pabsmax_35;

            // Per row, column 2 is 1.06 times column 3, column 1 is 1.03 times column 2, and
            // column 0 and column 4 copy their neighbours. With Val_Pabs 20, the row reads 21.836,
            // 21.836, 21.2, 20, 20.
            for (int i = 0; i < nblig; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pabsmax_2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pabsmax_7;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pabsmax_7_min;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pabsmax_20;
            }

            // The ×1000 comes after the fill, so the multipliers act on the values as entered. The
            // example row becomes 21836 … 20000.
            for (int i = 0; i < nblig; i++)
            {
                for (int j = 0; j < nbcol; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                }
            }
            #endregion Comp_Matrice_Pabs

            #region Comp_Matrice_Paux

            // Fills column 3 and then each row in the same order as absorbed power, so every
            // missing auxiliary cell ends up equal to its source cell.
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Paux_pc_Moins_15;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Paux_pc7_min;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Paux_pc_35;

            for (int i = 0; i < nblig; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Paux_pc_2;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Paux_pc_7;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Paux_pc7_min;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Paux_pc_20;
            }
            #endregion Comp_Matrice_Paux

            #region Conversion kW en W
            // Auxiliary power is scaled by 1000 only here, after its fill and after the Statut 2
            // pivot rules, which compare it with Val_Pabs in input units.
            for (int i = 0; i < nblig; i++)
            {
                for (int j = 0; j < nbcol; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
                }
            }
            #endregion




        }

        /// <summary>
        /// Produces the five-row variant (downstream 30, 35, 45, 50, 60) with the same inputs,
        /// checks, COR handling and pivot rules as the four-row method. Only the extra row 4 and
        /// its fill steps differ.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_haute_temperature_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            double Plqrmax = 0.9;
            double Plqrmax_45 = 0.85;
            double Plqrmax_55 = 0.95;
            double Plqrmax_Moins_15 = 1.15;
            double Plqrmax_2 = 1.15;
            double Plqrmax_7 = 0.95;
            double Plqrmax_20 = 0.8;
            double Pabsmax_7 = 1;
            double Pabsmax_2 = 1.03;
            double Pabsmax_Max_25 = 1.06;
            double Pabsmax_20 = 1;
            double Pabsmax_Moins_15 = 1;
            double Pabsmax_Moins_15_min = 1;
            double Pabsmax_7_min = 1;
            double Pabsmax_55_min = 1;
            double Paux_pc_Max_25 = 1;
            double Paux_pc_20 = 1;
            double Paux_pc_7 = 1;
            double Paux_pc_Moins_15 = 1;
            double Paux_pc_55 = 1;
            double Paux_pc7_min = 1;
            double Paux_pc20_min = 1;
            double Paux_pc_Max_25_min = 1;
            double Paux_pc55_min = 1;







            // The extra downstream value 60 makes the grid 5 by 5, so input matrices with four
            // rows are rejected by the size checks.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[] { 30, 35, 45, 50, 60 };


            int nbcol = Val_Temp_Amont.Length;
            int nblig = Val_Temp_Aval.Length;

            Matrice_Performances = new double[nblig, nbcol];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nblig, nbcol];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nblig, nbcol];

            if (Statut_Donnee == 1)
            {
                #region Check matrices dimensions

                if (GUE.GetLength(0) != nblig) throw new InputDataException("La matrice des performances doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != nbcol) throw new InputDataException("La matrice des performances doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");


                if (Pabs.GetLength(0) != nblig) throw new InputDataException("La matrice des puissances absorbées doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != nbcol) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (COR.GetLength(0) != nblig) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != nbcol) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Paux_pc.GetLength(0) != nblig) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nblig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != nbcol) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbcol.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");


                #endregion Check matrices dimensions
            }

            if (Statut_Donnee == 1)
            {
                #region checks

                if (Pabs[2, 3] == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 3] == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 3] == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // The valid downstream temperatures come from the helper for this five-row grid;
                // the upstream list comes from the same helper as before.
                double[] Val_Temp_Aval_valid = extractTemps_Aval_Air_Eau_haute_temperature(lChoix_Temps_Aval);
                double[] Val_Temp_Amont_valid = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_valid, Val_Temp_Amont_valid)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                #endregion checks

                #region Importation donnees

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

                #endregion Importation donnees

                #region Gestion CORMatrice_Performance

                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if ((COR[i, j] != 1.0) && (Matrice_Performances[i, j] != 0.0)) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                } // Fin Boucle sur i

                #endregion Gestion CORMatrice_Performance

                #region Gestion CORMatrice_Paux

                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if ((COR[i, j] != 1.0) && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0.0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                } // Fin Boucle sur i eme

                #endregion Gestion CORMatrice_Paux
            }
            else if (Statut_Donnee == 2)
            {
                #region reduction_modele
                // The scalar pivot rules are the same as in the four-row method, so 0.8 and 1.2
                // work out identically; for example, Val_GUE 1.5 with a cap of 1.3 still gives
                // 1.2.
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Val_Pabs;
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                    Matrice_Performances[2, 3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else Matrice_Performances[2, 3] = 0.8 * GUE_util_max;

                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0.0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                }
                else Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(0.5, 0.05 * Val_Pabs);

                #endregion reduction_modele
            }

            #region Comp_Matrice_Performance

            // Column 3 is filled down to the new row 4. It must follow the fill of [3,3], because
            // row 4 is derived from row 3.
            if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * Plqrmax_2;
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Plqrmax_7;
            // Row 4 is 0.8 times row 3; with pivot 1.2, [3,3] = 1.14 and [4,3] = 0.912.
            if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Plqrmax_20;

            for (int i = 0; i < nblig; i++)
            {
                // The row factors are the same as in the four-row method (0.95, 0.85, 0.9). Row 4
                // from 0.912 gives 0.8664, 0.73644 and 0.662796, and column 4 gives 1.0488.
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Plqrmax_55;
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * Plqrmax_45;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Plqrmax;

                // Same first-pass effect as before: rows 0 and 1 copy column 3 into column 4,
                // while rows 2 to 4 use the 1.15 factor.
                if (Matrice_Performances[0, 4] == 0) Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                if (Matrice_Performances[1, 4] == 0) Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Plqrmax_Moins_15;
            }
            #endregion Comp_Matrice_Performance

            #region Comp_Matrice_Pabs

            // All column-3 factors equal 1, so rows 0, 1, 3 and 4 copy the absorbed-power pivot,
            // with row 4 taken from row 3.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pabsmax_Moins_15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pabsmax_Moins_15_min;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pabsmax_7;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pabsmax_7_min;

            for (int i = 0; i < nblig; i++)
            {
                // The factors match the four-row method (1.06, 1.03, 1, 1), so with Val_Pabs 20
                // every row again reads 21.836, 21.836, 21.2, 20, 20 before scaling.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pabsmax_Max_25;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pabsmax_2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pabsmax_55_min;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pabsmax_20;
            }

            // Scaled after the fill, as in the four-row method; 20 becomes 20000.
            for (int i = 0; i < nblig; i++)
            {
                for (int j = 0; j < nbcol; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                }
            }
            #endregion Comp_Matrice_Pabs

            #region Comp_Matrice_Paux

            // All the factors used here equal 1, so column 3 and then each row copy the auxiliary
            // pivot into every cell left at zero, including row 4.
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Paux_pc_Moins_15;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Paux_pc7_min;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Paux_pc_20;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Paux_pc20_min;

            for (int i = 0; i < nblig; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Paux_pc_55;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Paux_pc_7;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Paux_pc55_min;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Paux_pc_Max_25_min;
            }

            // Auxiliary power is multiplied by 1000 after its fill; a Statut 2 pivot of 0.832, for
            // example, ends up as 832 in every derived cell.
            for (int i = 0; i < nblig; i++)
            {
                for (int j = 0; j < nbcol; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
                }
            }



            #endregion Comp_Matrice_Paux


        }
    }
}
