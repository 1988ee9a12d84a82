/*
 * Builds two temperature-indexed matrices for three heat-pump cases: performance and full-load
 * absorbed power. Rows follow the downstream temperatures (Val_Temp_Aval) and columns follow the
 * upstream ones (Val_Temp_Amont). Each method first fixes both temperature axes and allocates
 * zero-filled matrices. It then either copies user matrices after validating them (Statut_Donnee
 * 1) or sets only one pivot cell (Statut_Donnee 2). Any cell still at zero is then derived: first
 * the pivot's column from the pivot, then every other column of each row from that column.
 * Finally, every absorbed-power cell is multiplied by 1000.
 */
using System;

namespace RE2020
{
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Création des matrices associées aux PAC Eau glycolée - Eau
        /// </summary>
        public void Create_Matrices_Pac_eau_glycolee_eau_Ch(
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
            // valeur_amont is the 0.8 applied to the declared COP in pivot-only mode and also the
            // step from row 1 to row 2. valeur_aval is the step from row 2 to row 3, and val_per_*
            // are the remaining performance factors.
            const double valeur_amont = 0.8;
            const double valeur_aval = 0.8;
            const double val_per_1 = 1.1;
            const double val_per_2 = 0.8;
            const double val_per_3 = 1.1;
            const double val_per_4 = 1.2;
            const double val_per_5 = 0.9;
            const double val_per_6 = 1.3;
            // Absorbed-power ratios, each applied to the value of a neighbouring cell in the pivot
            // column or to a row's column-1 value.
            const double val_pabs_1 = 0.9;
            const double val_pabs_2 = 0.915;
            const double val_pabs_3 = 1.090;
            const double val_pabs_4 = 0.910;
            const double val_pabs_5 = 0.900;
            const double val_pabs_6 = 1.1;
            const double val_pabs_7 = 0.95;
            const double val_pabs_8 = 1.15;

            // The ref arrays are replaced, not filled, so the caller always receives these axes.
            // This gives a 5×5 grid whose pivot [1,1] sits at downstream 32.5 and upstream -1.5.
            Val_Temp_Amont = new double[] { -6.5, -1.5, 3.5, 8.5, 13.5 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

            // Columns follow the upstream axis and rows the downstream one, so any change to
            // either array changes the matrix shape that the checks below require.
            int lHor_Per_Mat = Val_Temp_Amont.Length;
            int lVer_Per_Mat = Val_Temp_Aval.Length;

            // Fresh matrices start at zero, and a zero cell is treated as "not given" by every
            // fill step below.
            Matrice_Performances = new double[lVer_Per_Mat, lHor_Per_Mat];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lVer_Per_Mat, lHor_Per_Mat];

            // With a Statut_Donnee other than 1 or 2, both matrices stay zero: every fill
            // multiplies a zero pivot, and the final ×1000 keeps zeros.
            if (Statut_Donnee == 1)
            {
                // The shape checks run before the pivot test and the copy loops, so the later
                // [1,1] reads and full-size copies never index out of range.
                if (Performance.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des performances doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Performance.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des performances doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot must be non-zero because every missing cell is derived from it, and a
                // zero pivot would propagate zeros. The test is exact equality on doubles.
                if (Pabs[1, 1] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Performance[1, 1] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // The two choice indices select temperature sets. checkValeursDefauts then checks
                // each of the three input matrices against these sets and the fixed axes, and any
                // failure raises InputDataException.
                var lTemp_Aval = extractTemps_Aval_Eau_Glycolee_Eau(lChoix_Temps_Aval);
                var lTemp_Amont = extractTemps_Amont_Eau_Glycolee_Eau(lChoix_Temps_Amont);

                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // Absorbed power is copied unchanged, because the COR adjustment below touches
                // only the performance copy.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];

                // A COR cell of 2 lowers the matching performance by 10% (4 becomes 3.6), and a 1
                // leaves it as is. Any other COR value, 0 included, is accepted only where the
                // performance cell is zero. Because this runs before the fill steps, derived cells
                // inherit the lowered values.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] *= 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // In pivot-only mode, the declared absorbed power becomes the single seed of the
                // power matrix.
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Val_Pabs;
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // With Statut_Val_Pivot 1, the pivot is 0.8 × Val_Cop capped at COP_util_max:
                // Val_Cop 5 with a cap of 3.5 gives min(4, 3.5) = 3.5. Any other status uses 0.8 ×
                // COP_util_max, so a cap of 3.5 gives 2.8.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[1, 1] = Math.Min(valeur_amont * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[1, 1] = valeur_amont * COP_util_max;
            }

            // Column 1 is filled downward in a chain, with rows 3 and 4 built from the row above
            // rather than from the pivot, so these lines must keep their order. A pivot of 4 gives
            // 4.4, 3.2, 2.56 and 2.048 for rows 0, 2, 3 and 4.
            if (Matrice_Performances[0, 1] == 0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * val_per_1;
            if (Matrice_Performances[2, 1] == 0)
                Matrice_Performances[2, 1] = Matrice_Performances[1, 1] * valeur_amont;
            if (Matrice_Performances[3, 1] == 0)
                Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * valeur_aval;
            if (Matrice_Performances[4, 1] == 0)
                Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * val_per_2;

            // This step must follow the column-1 fill, since each row scales its column-1 value. A
            // value of 4.4 gives 3.96, 4.84, 5.28 and 5.72 in columns 0, 2, 3 and 4, and only zero
            // cells are overwritten.
            for (int row = 0; row < lVer_Per_Mat; row++)
            {
                if (Matrice_Performances[row, 0] == 0)
                    Matrice_Performances[row, 0] = Matrice_Performances[row, 1] * val_per_5;
                if (Matrice_Performances[row, 2] == 0)
                    Matrice_Performances[row, 2] = Matrice_Performances[row, 1] * val_per_3;
                if (Matrice_Performances[row, 3] == 0)
                    Matrice_Performances[row, 3] = Matrice_Performances[row, 1] * val_per_4;
                if (Matrice_Performances[row, 4] == 0)
                    Matrice_Performances[row, 4] = Matrice_Performances[row, 1] * val_per_6;
            }

            // Same chained pattern for absorbed power: a pivot of 2 gives 2.18 in row 0, 1.8 in
            // row 2, 1.647 in row 3 and about 1.4988 in row 4.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * val_pabs_3;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * val_pabs_1;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * val_pabs_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * val_pabs_4;

            // Each row's other columns come from column 1 at 0.95, 0.9, 1.1 and 1.15. Any supplied
            // non-zero cell is kept.
            for (int row = 0; row < lVer_Per_Mat; row++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] * val_pabs_7;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] * val_pabs_5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] * val_pabs_6;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] * val_pabs_8;
            }

            // The scaling comes last, so the ratio fills above work on the input scale. It applies
            // to supplied and derived cells alike: 2 becomes 2000.
            for (int row = 0; row < lVer_Per_Mat; row++)
                for (int col = 0; col < lHor_Per_Mat; col++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, col] *= 1000;
        }

        /// <summary>
        /// Création des matrices associées aux PAC Air extérieur - Eau (ECS)
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_eau_Ecs(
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
            // Performance and absorbed-power ratios for the 7×5 grid. valeur_perf_x1_y1 (0.8) also
            // scales the pivot COP in pivot-only mode.
            const double valeur_perf_x1_y1 = 0.8;
            const double valeur_perf_xmax_y1 = 1.25;
            const double valeur_perf_x1_yref = 0.5;
            const double valeur_perf_xmax_yref = 1.5;
            const double valeur_perf_x1_ymax = 1.2;
            const double valeur_perf_x2_y1 = 1.4;
            const double valeur_perf_x3_y1 = 0.8;
            const double valeur_perf_x4_y1 = 1.6;
            const double valeur_perf_x5_y1 = 0.6;
            const double valeur_perf_xmax_ymax = 1.8;
            const double valeur_pabs_x1_yref = 1.1;
            const double valeur_pabs_x2_yref = 1.2;
            const double valeur_pabs_x3_yref = 0.9;
            const double valeur_pabs_x2_yref_2 = 1.3;
            const double valeur_pabs_x3_yref_2 = 0.8;
            const double valeur_pabs_xmax_yref = 1.4;
            const double valeur_pabs_x1_y1 = 0.95;
            const double valeur_pabs_x1_ymax = 1.13;
            const double valeur_pabs_x4_y1 = 0.86;
            const double valeur_pabs_x5_y1 = 1.28;

            // A 7-row by 5-column grid, whose pivot [4,2] lies at downstream 45 and upstream 7.
            Val_Temp_Amont = new double[] { -7, 2, 7, 20, 35 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            // The sizes come from the axis arrays, so the 7 and 5 required below follow from these
            // literals.
            int lHor_Per_Mat = Val_Temp_Amont.Length;
            int lVer_Per_Mat = Val_Temp_Aval.Length;

            Matrice_Performances = new double[lVer_Per_Mat, lHor_Per_Mat];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lVer_Per_Mat, lHor_Per_Mat];

            // The validation and copy path is the same as in the glycol method, except that the
            // pivot checked below is [4,2].
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des performances doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Performance.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des performances doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // These pivot reads are in range only because the shape checks above already
                // confirmed 7×5.
                if (Pabs[4, 2] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Performance[4, 2] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // This method uses its own pair of temperature extractors, but checkValeursDefauts
                // is applied to all three matrices exactly as in the other methods.
                var lTemp_Aval = extractTemps_Aval_Air_Eau_Ecs(lChoix_Temps_Aval);
                var lTemp_Amont = extractTemps_Amont_Air_Eau_Ecs(lChoix_Temps_Amont);

                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];

                // A COR value of 2 lowers performance by 10%. Values other than 1 or 2 are allowed
                // only over zero performance cells, and absorbed power is unaffected.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] *= 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Pivot-only mode seeds [4,2] with the declared absorbed power, and a zero value
                // is rejected.
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // Same rule as the glycol case: Val_Cop 4 with a cap of 3 gives min(3.2, 3) = 3,
                // and the default status gives 0.8 × 3 = 2.4.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[4, 2] = Math.Min(valeur_perf_x1_y1 * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[4, 2] = valeur_perf_x1_y1 * COP_util_max;
            }

            // Unlike the glycol case, every column-2 cell here is scaled directly from the pivot,
            // so the order of these lines does not matter. A pivot of 3 gives 5.4, 4.8, 4.2, 3.6,
            // 2.4 and 1.8 for rows 0, 1, 2, 3, 5 and 6.
            if (Matrice_Performances[0, 2] == 0)
                Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * valeur_perf_xmax_ymax;
            if (Matrice_Performances[1, 2] == 0)
                Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * valeur_perf_x4_y1;
            if (Matrice_Performances[2, 2] == 0)
                Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * valeur_perf_x2_y1;
            if (Matrice_Performances[3, 2] == 0)
                Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * valeur_perf_x1_ymax;
            if (Matrice_Performances[5, 2] == 0)
                Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * valeur_perf_x1_y1;
            if (Matrice_Performances[6, 2] == 0)
                Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * valeur_perf_x5_y1;

            // Each row scales its column-2 value by 0.5, 0.8, 1.25 and 1.5 for columns 0, 1, 3 and
            // 4. A value of 4 gives 2, 3.2, 5 and 6.
            for (int row = 0; row < lVer_Per_Mat; row++)
            {
                if (Matrice_Performances[row, 0] == 0)
                    Matrice_Performances[row, 0] = Matrice_Performances[row, 2] * valeur_perf_x1_yref;
                if (Matrice_Performances[row, 1] == 0)
                    Matrice_Performances[row, 1] = Matrice_Performances[row, 2] * valeur_perf_x1_y1;
                if (Matrice_Performances[row, 3] == 0)
                    Matrice_Performances[row, 3] = Matrice_Performances[row, 2] * valeur_perf_xmax_y1;
                if (Matrice_Performances[row, 4] == 0)
                    Matrice_Performances[row, 4] = Matrice_Performances[row, 2] * valeur_perf_xmax_yref;
            }

            // The power column descends from the pivot at 1.4, 1.3, 1.2 and 1.1 above it and 0.9
            // and 0.8 below it. A pivot of 2 gives 2.8, 2.6, 2.4, 2.2, 1.8 and 1.6.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * valeur_pabs_xmax_yref;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * valeur_pabs_x2_yref_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * valeur_pabs_x2_yref;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * valeur_pabs_x1_yref;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * valeur_pabs_x3_yref;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * valeur_pabs_x3_yref_2;

            // Across each row, the factors are 0.86, 0.95, 1.13 and 1.28 for columns 0, 1, 3 and
            // 4, all taken from column 2.
            for (int row = 0; row < lVer_Per_Mat; row++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] * valeur_pabs_x4_y1;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] * valeur_pabs_x1_y1;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] * valeur_pabs_x1_ymax;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] * valeur_pabs_x5_y1;
            }

            // The ×1000 scaling is applied once, after all fills, to the full 7×5 matrix.
            for (int row = 0; row < lVer_Per_Mat; row++)
                for (int col = 0; col < lHor_Per_Mat; col++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, col] *= 1000;
        }

        /// <summary>
        /// Création des matrices associées aux PAC Air extérieur - Eau (fraîchissement)
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_eau_Fr(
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
            int Theta_Aval_Air_Eau_Fr,
            int Theta_Amont_Air_Eau_Fr)
        {
            // valeur_perf_x1_yref (2.5) also serves as the fixed cap on the pivot COP. Several
            // valeur_perf_* constants are reused as absorbed-power ratios further down.
            const double valeur_perf_x1_yref = 2.5;
            const double valeur_perf_xmax_y1 = 1.15;
            const double valeur_perf_x2_y1 = 1.075;
            const double valeur_perf_x5_y1 = 1.225;
            const double valeur_perf_x3_y1 = 0.9;
            const double valeur_perf_x4_y1 = 1.2;
            const double valeur_perf_x5_y1_2 = 1.4;
            const double valeur_perf_x1_y1 = 1.6;
            const double valeur_perf_x3_ymax = 0.8;
            const double valeur_perf_x2_ymax = 1.1;
            const double valeur_perf_x4_yref = 1.2;
            const double valeur_perf_xmax_ymax = 1.3;
            const double valeur_perf_x1_ymax = 0.9;
            const double valeur_pabs_x4_ymax = 1.11;
            const double valeur_pabs_x2_yref = 1.055;
            const double valeur_pabs_x2_y1 = 1.165;
            const double valeur_pabs_xmax_y1 = 0.945;

            // A 5×5 grid with its pivot at [1,3], which is downstream 9.5 and upstream 35.
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };

            int lHor_Per_Mat = Val_Temp_Amont.Length;
            int lVer_Per_Mat = Val_Temp_Aval.Length;
            // The absorbed-power dimensions equal the performance ones, so both matrices and all
            // three inputs must be 5×5.
            int lHor_Pabs_Mat = lHor_Per_Mat;
            int lVer_Pabs_Mat = lVer_Per_Mat;

            Matrice_Performances = new double[lVer_Per_Mat, lHor_Per_Mat];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lVer_Per_Mat, lHor_Per_Mat];

            // Only the shapes are checked in this block. The pivot and content checks follow in
            // the second Statut_Donnee 1 block, which runs right after it, so the [1,3] reads are
            // still guarded.
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des performances doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Performance.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des performances doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");

                if (Pabs.GetLength(0) != lVer_Pabs_Mat)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lVer_Pabs_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");

                if (Pabs.GetLength(1) != lHor_Pabs_Mat)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lHor_Pabs_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");

                if (COR.GetLength(0) != lVer_Per_Mat)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lVer_Per_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21 : COR");

                if (COR.GetLength(1) != lHor_Per_Mat)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lHor_Per_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");
            }

            if (Statut_Donnee == 1)
            {
                // The pivot must be non-zero in both input matrices, since every blank cell is
                // derived from it.
                if (Pabs[1, 3] == 0)
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[1, 3] == 0)
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");

                // The extractors and checkValeursDefauts are called on InstancePartagee rather
                // than on this instance. The pass and fail handling is the same as in the other
                // two methods.
                var lTemp_Aval = InstancePartagee.extractTemps_Aval_Air_Eau_Fr(Theta_Aval_Air_Eau_Fr);
                var lTemp_Amont = InstancePartagee.extractTemps_Amont_Air_Eau_Fr(Theta_Amont_Air_Eau_Fr);

                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemp_Aval, lTemp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];

                // The COR rule is the same: 2 lowers performance by 10%, 1 leaves it, and any
                // other value throws when the performance cell is non-zero.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] *= 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 : COR");
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Pivot-only mode seeds [1,3] with the declared absorbed power, and zero raises
                // InputDataException.
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                else
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // The cap here is the constant 2.5 rather than a parameter. Val_Cop 4 gives
                // min(3.2, 2.5) = 2.5, and the default status gives 0.8 × 2.5 = 2.0.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, valeur_perf_x1_yref);
                }
                else
                    Matrice_Performances[1, 3] = 0.8 * valeur_perf_x1_yref;
            }

            // Column 3 is filled directly from the pivot at 0.9, 1.075, 1.15 and 1.225. A pivot of
            // 2 gives 1.8, 2.15, 2.3 and 2.45 for rows 0, 2, 3 and 4.
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * valeur_perf_x3_y1;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * valeur_perf_x2_y1;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * valeur_perf_xmax_y1;
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[1, 3] * valeur_perf_x5_y1;

            // Each row derives columns 1, 2, 4 and 0 from column 3 at 1.4, 1.2, 0.8 and 1.6. Since
            // all of them read column 3, their order does not matter: 2 gives 2.8, 2.4, 1.6 and
            // 3.2.
            for (int row = 0; row < lVer_Per_Mat; row++)
            {
                if (Matrice_Performances[row, 1] == 0)
                    Matrice_Performances[row, 1] = Matrice_Performances[row, 3] * valeur_perf_x5_y1_2;
                if (Matrice_Performances[row, 2] == 0)
                    Matrice_Performances[row, 2] = Matrice_Performances[row, 3] * valeur_perf_x4_y1;
                if (Matrice_Performances[row, 4] == 0)
                    Matrice_Performances[row, 4] = Matrice_Performances[row, 3] * valeur_perf_x3_ymax;
                if (Matrice_Performances[row, 0] == 0)
                    Matrice_Performances[row, 0] = Matrice_Performances[row, 3] * valeur_perf_x1_y1;
            }

            // The power column uses 0.945 for row 0, then 1.055, 1.11 and 1.165 for rows 2 to 4. A
            // pivot of 1 gives 0.945, 1.055, 1.11 and 1.165.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * valeur_pabs_xmax_y1;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * valeur_pabs_x2_yref;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * valeur_pabs_x4_ymax;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * valeur_pabs_x2_y1;

            // Across each power row, the factors are 1.2, 1.1, 0.9 and 1.3 for columns 1, 2, 4 and
            // 0, taken from the valeur_perf_* constants. A value of 1 gives 1.2, 1.1, 0.9 and 1.3.
            for (int row = 0; row < lVer_Per_Mat; row++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * valeur_perf_x4_yref;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * valeur_perf_x2_ymax;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * valeur_perf_x1_ymax;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * valeur_perf_xmax_ymax;
            }

            // The loop bounds use the absorbed-power dimensions, which equal the allocated size,
            // so every cell is scaled by 1000 exactly once.
            for (int row = 0; row < lVer_Pabs_Mat; row++)
                for (int col = 0; col < lHor_Pabs_Mat; col++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, col] *= 1000;
        }
    }
}
