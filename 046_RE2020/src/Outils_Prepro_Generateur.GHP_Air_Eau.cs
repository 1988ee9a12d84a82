/*
 * Two methods each build three 5×5 matrices, Matrice_Performances,
 * Matrice_Puissance_Absorbee_Pleine_Charge and Matrice_Puissance_Auxi_Pleine_Charge, with rows on
 * the Val_Temp_Aval axis and columns on the Val_Temp_Amont axis; each method has its own fixed
 * axes and ratios. With Statut_Donnee_PC 1, the caller's full matrices are size-checked, checked
 * for a nonzero pivot at [1, 3], checked through shared helpers, copied and then scaled cell by
 * cell according to Statut_COR. With Statut_Donnee_PC 2, only the pivot cells are set, from scalar
 * inputs. Both paths then fill every other cell that is still exactly zero by multiplying an
 * already-known neighbour by a ratio: first down column 3 from the pivot row, then across each
 * row, so the fill order is a dependency order. The two power matrices are finally multiplied by
 * 1000, and all outputs go back through ref parameters, which are replaced by new arrays.
 */
using System;

namespace RE2020
{
    partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Fills the outputs on the grid amont −15, −7, 2, 7, 20 by aval 23.5 to 60, where the
        /// pivot [1, 3] is aval 32.5 with amont 7. If Statut_Donnee_PC is neither 1 nor 2, no cell
        /// is ever set and every output stays zero, because each derivation multiplies a zero.
        /// lChoix_Temps_Aval and lChoix_Temps_Amont are read only in mode 1.
        /// </summary>
        public void Create_Matrices_GHP_air_exterieur_eau_Ch(string Name, int Statut_Donnee_PC, int Statut_Val_GUE_Pivot, double Val_Pabs_Pivot, double Val_GUE_Pivot, double GUE_util_max, int Statut_Val_Paux_uext_Pivot, double Val_Paux_uext_Pivot, double[,] Pabs, double[,] GUE, double[,] Paux_uext, double[,] Statut_COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            #region

            // Constante générale
            double Iab_08 = 0.78;
            // Performance ratios: Iab_17, Iab_22, Iab_23 and Iab_24 derive column 3 of rows 0, 2,
            // 3 and 4, while Iab_09, Iab_10 and Iab_12 derive columns 1, 2 and 4 within a row, and
            // Iab_08 derives column 0 from column 1.
            double Iab_09 = 0.4941;
            double Iab_10 = 0.81;
            double Iab_12 = 1.37;
            double Iab_17 = 1.15;
            double Iab_22 = 0.8;
            double Iab_23 = 0.8;
            double Iab_24 = 0.8;

            // Absorbed-power ratios: Iab_30, Iab_31 and Iab_32 give columns 1, 2 and 4 from column
            // 3 of the same row, Iab_29 gives column 0 from column 1, and Iab_33 gives row 0 of
            // column 3 from row 1.
            double Iab_29 = 1.07;
            double Iab_30 = 1.36;
            double Iab_31 = 1.13;
            double Iab_32 = 0.94;
            double Iab_33 = 1;

            // These chain column 3 of the absorbed-power matrix downwards: row 2 from row 1, row 3
            // from row 2, and row 4 from row 3.
            double Iab_34 = 1.17;
            double Iab_35 = 1.12;
            double Iab_36 = 1.11;

            // Row ratios for the auxiliary-power matrix are all 1, so a missing cell takes the
            // value of column 3 (for columns 1, 2 and 4) or of column 1 (for column 0) in the same
            // row.
            double Iab_38 = 1;
            double Iab_39 = 1;
            double Iab_40 = 1;
            double Iab_41 = 1;

            // Column-3 ratios for the auxiliary-power matrix are also all 1: rows 0 and 2 copy row
            // 1, row 3 copies row 2 and row 4 copies row 3, so without input the whole column
            // equals the pivot.
            double Iab_45 = 1;
            double Iab_46 = 1;
            double Iab_47 = 1;
            double Iab_48 = 1;


            // The ref axes are replaced outright, discarding whatever the caller passed in; these
            // arrays fix the 5×5 shape and are also handed to the consistency checks below.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };//Température amont
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };//Température aval
            //Taille de défaut des matrices
            int Taille_Val_Temp_Amont = Val_Temp_Amont.Length;
            int Taille_Val_Temp_Aval = Val_Temp_Aval.Length;

            // New double arrays start at zero, and zero is the marker that the fill-in steps below
            // treat as a missing value.
            Matrice_Performances = new double[Taille_Val_Temp_Aval, Taille_Val_Temp_Amont]; //intégration de l'index 0
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Taille_Val_Temp_Aval, Taille_Val_Temp_Amont]; //intégration de l'index 0
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Taille_Val_Temp_Aval, Taille_Val_Temp_Amont]; //intégration de l'index 0

            // Sizes are checked only in mode 1, the only path that reads Pabs, GUE, Paux_uext and
            // Statut_COR. These checks must run before the [1, 3] pivot reads and the copy loops,
            // which would otherwise index out of range on a smaller matrix.
            if (Statut_Donnee_PC == 1)
            {
                if (GUE.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Statut_COR.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Statut_COR.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_uext.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_uext.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }

            // Cell [1, 3] is the pivot from which the column-3 fill-in grows; a zero there would
            // make every cell derived from it zero, so each of the three value matrices must give
            // a nonzero pivot.
            if (Statut_Donnee_PC == 1)
            {
                if (Pabs[1, 3] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }

                if (GUE[1, 3] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_uext[1, 3] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); 
                }


                // The arrays returned for the two choice codes are passed, together with the full
                // axes, to checkValeursDefauts for each input matrix; a false result stops the
                // build with a message naming that matrix.
                double[] Temp_Aval = extractTemps_Aval_Air_Exterieur_Eau_Ch(lChoix_Temps_Aval);
                double[] Temp_Amont = extractTemps_Amont_Air_Exterieur_Eau_Ch(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(Statut_COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(Paux_uext, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }

                //copier les tables de données saisies
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // These are cell-by-cell copies into the new outputs, so the tag scaling below
                    // never touches the caller's arrays; the bounds come from the outputs, which
                    // the size checks have made equal to the inputs.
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
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_uext[i, j];
                    }
                }

                // Statut_COR tags each cell. A tag of 2 cuts the copied performance by 10 % (4.0
                // becomes 3.6), a tag of 1 leaves it unchanged, and any other tag, including 0, is
                // accepted only on a cell whose performance is zero, which the fill-in later
                // derives.
                for (int i = 0; i < Statut_COR.GetLength(0); i++)
                {
                    for (int j = 0; j < Statut_COR.GetLength(1); j++)
                    {
                        if (Statut_COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else if ((Statut_COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }

                // A second pass over the same tags raises auxiliary power by 10 % where the tag is
                // 2 (0.2 becomes 0.22); here the other-tag rule is tested against the auxiliary
                // value. In this method, Statut_COR does not adjust the absorbed-power matrix.
                for (int i = 0; i < Statut_COR.GetLength(0); i++)
                {
                    for (int j = 0; j < Statut_COR.GetLength(1); j++)
                    {
                        if (Statut_COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1.1;
                        }
                        else if ((Statut_COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee_PC == 2)
            {
                // Mode 2 takes scalars instead of matrices and sets only the pivot cell of each
                // output, leaving every other cell to be derived below; a zero absorbed-power
                // pivot is rejected before anything else is set.
                if (Val_Pabs_Pivot != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs_Pivot;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // With Statut_Val_GUE_Pivot 1, the given value is reduced by 20 % and capped at
                // GUE_util_max, e.g. 4.0 with a cap of 3.5 gives min(3.2, 3.5) = 3.2; any other
                // status uses 80 % of the cap, which is 2.8 for the same cap.
                if (Statut_Val_GUE_Pivot == 1)
                {
                    if (Val_GUE_Pivot == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_GUE_Pivot, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[1, 3] = 0.8 * GUE_util_max;
                }

                // A given auxiliary pivot is raised by 20 % but kept at no less than 4.16 % of the
                // absorbed pivot, so 0.05 with 2.0 gives max(0.06, 0.0832) = 0.0832. Without a
                // given value, the default is 5 % of the absorbed pivot with a floor of 0.5, so
                // 2.0 gives 0.5.
                if (Statut_Val_Paux_uext_Pivot == 1)
                {
                    if (Val_Paux_uext_Pivot == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * Val_Paux_uext_Pivot, 0.0416 * Val_Pabs_Pivot);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.5, 0.05 * Val_Pabs_Pivot);
                }
            }

            // Column 3 is filled outward from pivot row 1, and the order matters because row 3
            // reads row 2 and row 4 reads row 3. From a pivot of 3.2, row 2 = 2.56, row 3 = 2.048,
            // row 0 = 3.68 and row 4 = 1.6384. A cell that is already nonzero, such as an input
            // value, is kept and becomes the base for the next row.
            if (Matrice_Performances[2, 3] == 0) { Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Iab_22; }
            if (Matrice_Performances[3, 3] == 0) { Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Iab_23; }
            if (Matrice_Performances[0, 3] == 0) { Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Iab_17; }
            if (Matrice_Performances[4, 3] == 0) { Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Iab_24; }

            // Each row is then completed from its column-3 value, which is why this loop must
            // follow the column step; column 0 reads column 1, so column 1 is set first. For row 1
            // holding 3.2, column 1 = 1.58112, column 2 = 2.592, column 4 = 4.384 and column 0 =
            // 1.2332736.
            for (int i = 0; i < Taille_Val_Temp_Aval; i++)
            {
                if (Matrice_Performances[i, 1] == 0) { Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Iab_09; }
                if (Matrice_Performances[i, 2] == 0) { Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Iab_10; }
                if (Matrice_Performances[i, 4] == 0) { Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Iab_12; }
                if (Matrice_Performances[i, 0] == 0) { Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Iab_08; }
            }

            // Absorbed power uses the same column-then-row scheme with its own ratios; from a
            // pivot of 2.0, row 2 = 2.34, row 3 = 2.6208, row 0 = 2.0 (Iab_33 is 1) and row 4 ≈
            // 2.909.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Iab_34; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Iab_35; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Iab_33; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Iab_36; }

            // Row 1 from 2.0 gives column 1 = 2.72, column 2 = 2.26, column 4 = 1.88 and column 0
            // = 2.72 × 1.07 = 2.9104; as above, column 1 must be set before column 0.
            for (int i = 0; i < Taille_Val_Temp_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Iab_30; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Iab_31; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Iab_32; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Iab_29; }
            }

            // Scaling happens after the fill-in, so input and derived cells alike are multiplied
            // by 1000 exactly once (2.0 becomes 2000); the performance matrix is not scaled.
            for (int i = 0; i < Taille_Val_Temp_Aval; i++)
            {
                for (int j = 0; j < Taille_Val_Temp_Amont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }

            // With ratios of 1 these steps only copy, so in mode 2 every auxiliary cell ends up
            // equal to the pivot, e.g. 0.5 everywhere, before scaling.
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Iab_46; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Iab_47; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Iab_45; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Iab_48; }

            // Row completion follows the same dependency order as in the other matrices: columns
            // 1, 2 and 4 come from column 3, then column 0 comes from column 1.
            for (int i = 0; i < Taille_Val_Temp_Aval; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Iab_39; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Iab_40; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Iab_41; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Iab_38; }
            }

            // This applies the same ×1000 scaling as absorbed power, so a 0.5 pivot ends as 500 in
            // every derived cell.
            for (int i = 0; i < Taille_Val_Temp_Aval; i++)
            {
                for (int j = 0; j < Taille_Val_Temp_Amont; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }
            #endregion
        }

        /// <summary>
        /// Runs the same build on another grid, amont 5 to 45 by aval 4.0 to 26.0, where the pivot
        /// [1, 3] is aval 9.5 with amont 35. Unlike the method above, it reaches the shared helpers
        /// through InstancePartagee, lowers all three matrices by 10 % on Statut_COR tag 2, uses
        /// 0.4 as the default auxiliary floor, and chains the row fill-in leftward from column 3.
        /// </summary>
        public void Create_Matrices_GHP_air_exterieur_eau_Fr(string Name, int Statut_Donnee_PC, int Statut_Val_GUE_Pivot, double Val_Pabs_Pivot, double Val_GUE_Pivot, double GUE_util_max, int Statut_Val_Paux_pc_Pivot, double Val_Paux_pc_Pivot, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] Statut_COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            #region
            // Constante générale
            int Iab_01 = 1; /* Ligne Index 1 Temp Aval = 9,5°C */
            // Iab_01 and Iab_02 are the pivot's row and column and are used only by the mode 1
            // zero checks; mode 2 and the fill-in address the same cell as the literal [1, 3].
            int Iab_02 = 3;

            // Performance ratios: Iab_08 to Iab_11 fill column 3 (rows 0, 2, 3 and 4), Iab_13,
            // Iab_14 and Iab_15 chain columns 2, 1 and 0 leftward, and Iab_12 gives column 4.
            double Iab_08 = 0.9;
            double Iab_09 = 1.08;
            double Iab_10 = 1.07;
            double Iab_11 = 1.06;
            double Iab_12 = 0.71;

            double Iab_13 = 1.18;
            double Iab_14 = 0.82;
            double Iab_15 = 0.78;

            // Absorbed-power ratios: Iab_16 to Iab_19 fill column 3, Iab_21, Iab_22 and Iab_23
            // chain columns 2, 1 and 0, and Iab_20 gives column 4.
            double Iab_16 = 0.95;
            double Iab_17 = 1.06;
            double Iab_18 = 1.05;
            double Iab_19 = 1.05;

            double Iab_20 = 1.15;
            double Iab_21 = 0.86;
            double Iab_22 = 0.88;
            double Iab_23 = 0.9;
            double Iab_24 = 1;

            // Auxiliary ratios: Iab_24 to Iab_27, all 1, fill column 3, Iab_29, Iab_30 and Iab_31
            // chain columns 2, 1 and 0, and Iab_28 gives column 4.
            double Iab_25 = 1;
            double Iab_26 = 1;
            double Iab_27 = 1;
            double Iab_28 = 1;

            double Iab_29 = 0.92;
            double Iab_30 = 0.61;
            double Iab_31 = 1;

            // As in the method above, these axes replace the caller's arrays and fix the 5×5
            // shape.
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };//Température amont
            Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };//Température aval

            int Taille_Val_Temp_Amont = Val_Temp_Amont.Length;
            int Taille_Val_Temp_Aval = Val_Temp_Aval.Length;

            // These are copies of the two sizes, used only by the fill-in and scaling loops.
            int Taille_Val_Temp_Amont_Gbj = Taille_Val_Temp_Amont;
            int Taille_Val_Temp_Aval_Gbj = Taille_Val_Temp_Aval;

            //Taille de défaut des matrices
            Matrice_Performances = new double[Taille_Val_Temp_Aval,
                                  Taille_Val_Temp_Amont]; //intégration de l'index 0
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Taille_Val_Temp_Aval,
                                                    Taille_Val_Temp_Amont]; //intégration de l'index 0
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Taille_Val_Temp_Aval,
                                            Taille_Val_Temp_Amont]; //intégration de l'index 0

            // As in the method above, the size checks apply in mode 1 only and run before any
            // indexing, with the same limits of 5 rows and 5 columns.
            if (Statut_Donnee_PC == 1)
            {
                if (GUE.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (GUE.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");
                if (Pabs.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
        if (Pabs.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
        if (Statut_COR.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21 : COR");
        if (Statut_COR.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");
        if (Paux_pc.GetLength(0) != Taille_Val_Temp_Aval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Taille_Val_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
        if (Paux_pc.GetLength(1) != Taille_Val_Temp_Amont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Taille_Val_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }

            // The pivot is read through Iab_01 and Iab_02, i.e. [1, 3], and each value matrix must
            // give it as nonzero.
            if (Statut_Donnee_PC == 1)
            {
                if (Pabs[Iab_01, Iab_02] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                if (GUE[Iab_01, Iab_02] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }

                if (Paux_pc[Iab_01, Iab_02] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); 
                }

                // The consistency check is the same as above, run through the InstancePartagee
                // helpers with this method's choice codes and axes.
                double[] Temp_Aval = InstancePartagee.extractTemps_Aval_Air_Exterieur_Eau_Fr(lChoix_Temps_Aval);
                double[] Temp_Amont = InstancePartagee.extractTemps_Amont_Air_Exterieur_Eau_Fr(lChoix_Temps_Amont);

                if (!InstancePartagee.checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!InstancePartagee.checkValeursDefauts(Statut_COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!InstancePartagee.checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }

                // Copying keeps the caller's matrices untouched by the tag scaling that follows.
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

                // Tag 2 lowers performance by 10 %, and tags other than 1 and 2 are allowed only
                // where the performance is zero.
                for (int i = 0; i < Statut_COR.GetLength(0); i++)
                {
                    for (int j = 0; j < Statut_COR.GetLength(1); j++)
                    {
                        if (Statut_COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else if ((Statut_COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }

                // Here absorbed power is also lowered by 10 % on tag 2 (2.0 becomes 1.8), with the
                // same rule for other tags.
                for (int i = 0; i < Statut_COR.GetLength(0); i++)
                {
                    for (int j = 0; j < Statut_COR.GetLength(1); j++)
                    {
                        if (Statut_COR[i, j] == 2)
                        {
                            Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 0.9;
                        }
                        else if ((Statut_COR[i, j] != 1) && (Matrice_Puissance_Absorbee_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }

                // Auxiliary power likewise goes down by 10 % on tag 2 here, whereas the other
                // method raises it.
                for (int i = 0; i < Statut_COR.GetLength(0); i++)
                {
                    for (int j = 0; j < Statut_COR.GetLength(1); j++)
                    {
                        if (Statut_COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        }
                        else if ((Statut_COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee_PC == 2)
            {
                // Mode 2 sets only the pivots, and a zero absorbed pivot throws before the other
                // pivots are set.
                if (Val_Pabs_Pivot != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs_Pivot;
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // The rule is the same as above: 80 % of the given value capped at GUE_util_max,
                // or 80 % of the cap when no value is given.
                if (Statut_Val_GUE_Pivot == 1)
                {
                    if (Val_GUE_Pivot == 0) { throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle"); }
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_GUE_Pivot, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[1, 3] = 0.8 * GUE_util_max;
                }

                // A given value uses the same formula as above, but the default floor here is 0.4,
                // so an absorbed pivot of 2.0 gives max(0.4, 0.1) = 0.4.
                if (Statut_Val_Paux_pc_Pivot == 1)
                {
                    if (Val_Paux_pc_Pivot == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * Val_Paux_pc_Pivot, 0.0416 * Val_Pabs_Pivot);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * Val_Pabs_Pivot);
                }
            }

            // Column 3 is filled from pivot row 1: rows 0 and 2 read row 1, row 3 reads row 2 and
            // row 4 reads row 3. From 3.0, row 0 = 2.7, row 2 = 3.24, row 3 = 3.4668 and row 4 ≈
            // 3.6748.
            if (Matrice_Performances[0, 3] == 0)
            {
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Iab_08;
            }
            if (Matrice_Performances[2, 3] == 0)
            {
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Iab_09;
            }
            if (Matrice_Performances[3, 3] == 0)
            {
                Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Iab_10;
            }
            if (Matrice_Performances[4, 3] == 0)
            {
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Iab_11;
            }

            // Within a row the chain runs leftward, column 2 from column 3, column 1 from column 2
            // and column 0 from column 1, so these three checks must stay in this order, while
            // column 4 reads column 3. Row 1 from 3.0 gives columns 2, 1, 0 and 4 as 3.54, 2.9028,
            // 2.264184 and 2.13.
            for (int i = 0; i < Taille_Val_Temp_Aval_Gbj; i++)
            {
                if (Matrice_Performances[i, 2] == 0)
                {
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Iab_13;
                }
                if (Matrice_Performances[i, 1] == 0)
                {
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * Iab_14;
                }
                if (Matrice_Performances[i, 0] == 0)
                {
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Iab_15;
                }
                if (Matrice_Performances[i, 4] == 0)
                {
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Iab_12;
                }
            }

            // Absorbed power fills column 3 with its own ratios; from 2.0, row 0 = 1.9, row 2 =
            // 2.12, row 3 = 2.226 and row 4 = 2.3373.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Iab_16; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Iab_17; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Iab_18; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Iab_19; }

            // The same leftward chain applies, so row 1 from 2.0 gives column 2 = 1.72, column 1 =
            // 1.5136, column 0 = 1.36224 and column 4 = 2.3.
            for (int i = 0; i < Taille_Val_Temp_Aval_Gbj; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Iab_21; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Iab_22; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Iab_23; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Iab_20; }
            }

            // As in the other method, scaling by 1000 comes after the fill-in and the tag
            // adjustment.
            for (int i = 0; i < Taille_Val_Temp_Aval_Gbj; i++)
            {
                for (int j = 0; j < Taille_Val_Temp_Amont_Gbj; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }

            // Ratios of 1 copy the pivot down column 3 wherever no other value is present.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Iab_24; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Iab_25; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Iab_26; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Iab_27; }

            // The leftward chain for auxiliary power from 0.4 in column 3 gives column 2 = 0.368,
            // column 1 = 0.22448, column 0 = 0.22448 and column 4 = 0.4.
            for (int i = 0; i < Taille_Val_Temp_Aval_Gbj; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Iab_29; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Iab_30; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Iab_31; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Iab_28; }
            }

            // The final ×1000 turns a 0.4 pivot into 400.
            for (int i = 0; i < Taille_Val_Temp_Aval_Gbj; i++)
            {
                for (int j = 0; j < Taille_Val_Temp_Amont_Gbj; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }
            #endregion
        }
    }
}
