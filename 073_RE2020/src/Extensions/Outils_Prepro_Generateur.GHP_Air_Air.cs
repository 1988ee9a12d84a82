/*
 * Builds the full-load performance, absorbed-power and auxiliary-power grids of an
 * outdoor-air/recycled-air thermodynamic generator, with one method for heating and one for
 * cooling, each filling its ref outputs by downstream-temperature row and upstream-temperature
 * column. Each method either copies caller matrices after checking their size, pivot cell and
 * unused cells and then applies the COR scaling, or builds only the pivot cell from declared pivot
 * values. Every cell still at zero is then derived from the pivot through fixed ratios, first down
 * the pivot column and then across each row. The two power grids are finally multiplied by 1000 to
 * turn kW into W. The methods share no state: each allocates its own outputs and calls the class's
 * extract and checkValeursDefauts helpers.
 */
using System;
using System.Linq;

namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {



        /// <summary>
        /// Heating variant on a 5×5 grid whose pivot is row 3 (downstream 20) by column 3 (upstream
        /// 7). Statut_Donnee 1 reads the four input matrices and 2 reads only the Val_* pivot
        /// values and status flags. Any other value reads neither, so every grid stays zero through
        /// the fill steps. In both the 1 and 2 paths, aTheta_am_moteur_seul replaces the upstream
        /// temperature at index 1.
        /// </summary>
        public void Create_Matrices_GHP_air_exterieur_air_recycle_Ch(
            
            // Generateur
            string Name,
            int Statut_Donnee,          // =1 si les données sont entièrement renseignées. =2 sinon.
            int Statut_GUE_Pivot,       // =1 si la caractéristique GUE pivot a été entrée
            double Val_Pabs,            // Valeur préconditionnement absorbée en pivot
            double Val_GUE,             // Valeur préconditionnement GUE en pivot
            double GUE_util_max,        // Entrée subsidiaire pour certaines matrices
            int Statut_Paux_Pivot,      // =1 si la caractéristique Paux_pc pivot a été entrée
            double Val_Paux_pc,         // Valeur préconditionnement Paux_pc en pivot
            double[,] Pabs,             // Puissances absorbées à pleine charge (kW)
            double[,] GUE,              // Performance en chauffage
            double[,] Paux_pc,          // puissances Auxiliaires à pleine charge (kW)
            double[,] COR,              // Indicateurs de certification
                                        // Outputs
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont,
            double aTheta_am_moteur_seul)       // Température air ambiant pour fonctionnement moteur seul
        {
            // Every missing cell is derived from the cell at these coordinates, so they must stay
            // inside the grid built from the two temperature axes.
            int Ind_temp_amont_pivot = 3;
            int Ind_temp_aval_pivot = 3;

            // Row-direction ratios, each applied to column 3 of the same row (to column 1 for
            // column 0). The first four serve the performance grid, the next four the absorbed
            // power and the last four the auxiliary power.
            double ratio_30_27Fr = 0.75;
            double ratio_30_27 = 0.8;
            double ratio_30_27C = 1.05;
            double ratio_37_27C = 1.0;
            double ratio_m20_27C = 1.35;
            double ratio_m7_27C = 1.15;
            double ratio_2_27C = 0.95;
            double ratio_7_27C = 1.0;
            double ratio_20_27C = 0.30;
            double ratio_35_27 = 0.65;
            double ratio_45_27 = 1.0;
            double ratio_45_27Fr = 0.3;

            // Column-3 ratios for performance, applied to the pivot: 17C fills row 0, 22C row 1,
            // 37C row 2 and 32C row 4.
            double ratio_30_37C = 0.97;
            double ratio_30_32C = 0.92;
            double ratio_30_22C = 0.94;
            double ratio_30_17C = 0.91;

            // Column-3 ratios for absorbed power, applied to the pivot: m20_7C fills row 0, m20_2C
            // row 1, m20_m7C row 2 and m20_27Cabsorbee row 4.
            double ratio_m20_m7C = 1.05;
            double ratio_m20_2C = 1.1;
            double ratio_m20_7C = 1.15;
            double ratio_m20_27Cabsorbee = 1.0;

            // Column-3 ratios for auxiliary power: 2_7C fills row 0, m7_27Cabsorbee row 1, m7_2C
            // row 2 and m7_7C row 4. All are 1.0, so these derived cells equal the pivot.
            double ratio_m7_2C = 1.0;
            double ratio_m7_7C = 1.0;
            double ratio_m7_27Cabsorbee = 1.0;

            double ratio_2_7C = 1.0;


            int i, j;
            // Mise en place de la matrice des températures amont et aval

            Val_Temp_Amont = new double[5];
            // Both axes are new arrays, so whatever the caller passed by ref is replaced rather
            // than filled.
            Val_Temp_Aval = new double[5];

            // Upstream axis, one value per column. Index 1 is overwritten later by
            // aTheta_am_moteur_seul in both data paths.
            Val_Temp_Amont[0] = -15;
            Val_Temp_Amont[1] = -7;
            Val_Temp_Amont[2] = 2;
            Val_Temp_Amont[3] = 7;
            Val_Temp_Amont[4] = 20;

            // Downstream axis, one value per row; row 3 holds the pivot.
            Val_Temp_Aval[0] = 5;
            Val_Temp_Aval[1] = 10;
            Val_Temp_Aval[2] = 15;
            Val_Temp_Aval[3] = 20;
            Val_Temp_Aval[4] = 25;

            // Grid sizes come from the axis lengths, so every input matrix must be lignes_GHP rows
            // by colonnes_GHP columns.
            int colonnes_GHP = Val_Temp_Amont.Length;
            int lignes_GHP = Val_Temp_Aval.Length;

            // Declaration des matrices de sortie
            Matrice_Performances = new double[lignes_GHP, colonnes_GHP];
            // The outputs start as zeroed arrays, and zero is the marker the fill steps below read
            // as a cell still to be derived.
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lignes_GHP, colonnes_GHP];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lignes_GHP, colonnes_GHP];

            // Confirmation des dimensions des tableaux
            if (Statut_Donnee == 1)
            {
                // Sizes are checked before any cell is read, so the pivot lookup and the copy
                // loops cannot index outside an input matrix. A mismatch on either axis raises
                // InputDataException naming the expected count.
                if (GUE.GetLength(0) != lignes_GHP) throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != colonnes_GHP) throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Pabs.GetLength(0) != lignes_GHP) throw new InputDataException("La matrice des puissances absorbées doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != colonnes_GHP) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (COR.GetLength(0) != lignes_GHP) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != colonnes_GHP) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Paux_pc.GetLength(0) != lignes_GHP) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != colonnes_GHP) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }

            if (Statut_Donnee == 1)
            {
                // A zero pivot would leave every derived cell at zero, so the pivot cells of Pabs,
                // GUE and Paux_pc must be non-zero. COR has no pivot check.
                if (Pabs[Ind_temp_aval_pivot, Ind_temp_amont_pivot] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[Ind_temp_aval_pivot, Ind_temp_amont_pivot] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[Ind_temp_aval_pivot, Ind_temp_amont_pivot] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // The choice indexes select the temperature vectors at which the machine is
                // declared. These go to checkValeursDefauts together with the full axes. A false
                // result for any of the four matrices raises an error saying that cells outside
                // the needed ones are not zero.
                double[] vect_temp_aval_ch = extractTemps_Aval_Air_Exterieur_Air_Recycle_Ch(lChoix_Temps_Aval);
                double[] vect_temp_amont_ch = extractTemps_Amont_Air_Exterieur_Air_Recycle_Ch(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_ch, vect_temp_amont_ch)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_ch, vect_temp_amont_ch)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_ch, vect_temp_amont_ch)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_ch, vect_temp_amont_ch)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // Temperature ambiant pour le fonctionnement en moteur seul
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;


                // Recopie des matrices d'entrées.
                for (i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // The upstream value at index 1 is changed only after checkValeursDefauts has
                    // run, so those checks see the standard axis. The caller's matrices are copied
                    // cell by cell, so the later COR scaling, the fill and the W conversion write
                    // only to the outputs.
                    for (j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }

                for (i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    // The performance copy must be complete before the COR pass, which scales
                    // these copied values in place.
                    for (j = 0; j < Matrice_Performances.GetLength(1); j++) Matrice_Performances[i, j] = GUE[i, j];
                }

                for (i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    // Auxiliary power is copied in kW, the unit the pivot-based ratios and the COR
                    // factor work in.
                    for (j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                }

                // version avec les matrices COR
                for (i = 0; i < COR.GetLength(0); i++)
                {
                    // COR 2 scales performance by 0.9, so 3.0 becomes 2.7, and COR 1 leaves it
                    // unchanged. Any other COR value raises only when the performance cell is
                    // non-zero, so COR 0 on an empty cell passes. If COR at the pivot is 2, every
                    // derived cell inherits the reduced pivot.
                    for (j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
                for (i = 0; i < COR.GetLength(0); i++)
                {
                    for (j = 0; j < COR.GetLength(1); j++)
                    {
                        // Auxiliary power follows the same rule with factor 1.1, so 0.5 kW becomes
                        // 0.55. Absorbed power is never adjusted by COR.
                        if (COR[i, j] == 2) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1.1;
                        else if (COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }

                }
            }

            // In the pivot-only path the input matrices are never read. Only the three pivot cells
            // are set, the two powers in kW, and the fill steps below derive every other cell.
            if (Statut_Donnee == 2)
            {
                // Temperature ambiant pour le fonctionnement en moteur seul
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;
                // The absorbed-power pivot must be non-zero, and it also sets the floor for
                // auxiliary power below.
                if (Val_Pabs != 0) { Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = Val_Pabs; }
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The performance pivot is 80% of the declared value, capped at GUE_util_max:
                    // Val_GUE 1.5 with a max of 1.1 gives min(1.2, 1.1) = 1.1. Without a declared
                    // pivot it is 0.8 × GUE_util_max, e.g. 0.88.
                    Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = 0.8 * GUE_util_max;
                }

                // The auxiliary floor is 3% of the absorbed pivot, so Val_Pabs 10 gives 0.3. A
                // declared 0.2 then becomes max(0.24, 0.3) = 0.3, and with no declared value the
                // pivot is 1.2 × 0.3 = 0.36.
                double Paux_val_min = 0.03 * Val_Pabs;
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = Math.Max(1.2 * Val_Paux_pc, Paux_val_min);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = 1.2 * Paux_val_min;
                }
            }

            // Calcul des éléments de la matrice GUE Res par rapport au pivot
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_30_17C;
            // The fills treat zero as missing: a cell given as exactly 0 is replaced and any
            // non-zero value, given or copied, is kept. Column 3 is filled first because the row
            // loop derives the other columns from it. A pivot of 1.0 gives [0,3] = 0.91, [1,3] =
            // 0.94, [2,3] = 0.97 and [4,3] = 0.92.
            if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_30_22C;
            if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_30_37C;
            if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_30_32C;

            // In each row, columns 1, 2 and 4 scale column 3, and column 0 scales column 1, so
            // column 1 must be filled first. For row 0 with [0,3] = 0.91: column 1 = 0.6825,
            // column 2 = 0.728, column 4 = 0.9555 and column 0 = 0.6825.
            for (i = 0; i < lignes_GHP; i++)
            {
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * ratio_30_27Fr;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * ratio_30_27;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * ratio_30_27C;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * ratio_37_27C;
            }

            // Calcul des éléments de la matrice Pabs Res par rapport au pivot
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m20_7C;
            // Absorbed power uses the same scheme in kW: a pivot of 2.0 gives [0,3] = 2.3, [1,3] =
            // 2.2, [2,3] = 2.1 and [4,3] = 2.0.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m20_2C;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m20_m7C;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m20_27Cabsorbee;

            // For row 0 with [0,3] = 2.3: column 1 = 3.105, column 2 = 2.645 and column 4 = 2.185.
            // Column 0 copies column 1 because its ratio is 1.0.
            for (i = 0; i < lignes_GHP; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_m20_27C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_m7_27C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_2_27C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * ratio_7_27C;
            }

            // mise en Watts des valeurs d'absorption
            for (i = 0; i < lignes_GHP; i++)
            {
                // The conversion runs after the fill, so the ratios work on kW and every cell,
                // given or derived, ends in W; 3.105 kW becomes 3105 W.
                for (j = 0; j < colonnes_GHP; j++) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
            }


            // Calcul des éléments de la matrice PauxPT Res par rapport au pivot
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_2_7C;
            // Because all four column-3 ratios are 1.0, each missing column-3 cell takes the pivot
            // unchanged.
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m7_27Cabsorbee;
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m7_2C;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_m7_7C;

            // With a pivot of 0.5 kW: column 1 = 0.15, column 2 = 0.325 and column 4 = 0.5. Column
            // 0 is derived from column 1, giving 0.15 × 0.3 = 0.045, so column 1 must be filled
            // first.
            for (i = 0; i < lignes_GHP; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_20_27C;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_35_27;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_45_27;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * ratio_45_27Fr;
            }

            // mise en Watts des valeurs d'absorption
            for (i = 0; i < lignes_GHP; i++)
            {
                // Auxiliary power goes to W only after its own fill, in the same way as the
                // absorbed-power grid.
                for (j = 0; j < colonnes_GHP; j++) Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
            }


        }



        /// <summary>
        /// Cooling variant on a 4×5 grid whose pivot is row 1 (downstream 27) by column 3 (upstream
        /// 35). It follows the heating flow, but no upstream temperature is overridden and one set
        /// of ratios serves all three grids.
        /// </summary>
        public void Create_Matrices_GHP_air_exterieur_air_recycle_Fr(

            // Generateur
            string Name,
            int Statut_Donnee,          // =1 si les données sont entièrement renseignées. =2 sinon.
            int Statut_EER_Pivot,       // =1 si la caractéristique EER pivot a été entrée
            double Val_Pabs,            // Valeur préconditionnement absorbée en pivot
            double Val_EER,             // Valeur préconditionnement EER en pivot
            double EER_util_max,        // Entrée subsidiaire pour certaines matrices
            int Statut_Paux_Pivot,      // =1 si la caractéristique Paux_pc pivot a été entrée
            double Val_Paux_pc,         // Valeur préconditionnement Paux_pc en pivot
            double[,] Pabs,             // Puissances absorbées à pleine charge (kW)
            double[,] EER,              // Performance en refroidissement
            double[,] Paux_pc,          // puissances Auxiliaires à pleine charge (kW)
            double[,] COR,              // Indicateurs de certification
                                        // Outputs
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont)
        {
            // The pivot row here is 1, not 3 as in heating, so the column-3 fill below skips row 1
            // instead.
            int Ind_temp_amont_pivot = 3;
            int Ind_temp_aval_pivot = 1;

            // Within a row, 22_27Fr fills column 0, 27_27 column 1, 32_27C column 2 and 37_27C
            // column 4, all from column 3. The 15, 25 and 35 ratios fill column 3 of rows 0, 2 and
            // 3 from the pivot.
            double ratio_22_27Fr = 1.3;
            double ratio_27_27 = 1.19;
            double ratio_32_27C = 1.1;
            double ratio_37_27C = 0.7;
            double ratio_15_27C = 0.97;
            double ratio_25_27C = 1.01;
            double ratio_35_27C = 1.01;

            // Mise en place de la matrice des températures amont et aval
            Val_Temp_Amont = new double[5];
            // Four downstream temperatures index the rows and five upstream temperatures the
            // columns. Both axes are new arrays that replace what the caller passed.
            Val_Temp_Aval = new double[4];

            Val_Temp_Amont[0] = 5;
            Val_Temp_Amont[1] = 15;
            Val_Temp_Amont[2] = 25;
            Val_Temp_Amont[3] = 35;
            Val_Temp_Amont[4] = 45;

            Val_Temp_Aval[0] = 22;
            Val_Temp_Aval[1] = 27;
            Val_Temp_Aval[2] = 32;
            Val_Temp_Aval[3] = 37;

            int colonnes_GHP = Val_Temp_Amont.Length;
            int lignes_GHP = Val_Temp_Aval.Length;

            // Declaration des matrices de sortie
            Matrice_Performances = new double[lignes_GHP, colonnes_GHP];
            // The zeroed outputs again mark every cell as missing until it is copied, set as pivot
            // or derived.
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lignes_GHP, colonnes_GHP];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lignes_GHP, colonnes_GHP];


            if (Statut_Donnee == 1)
            {
                // Sizes are checked first so the [1,3] pivot lookup and the copy loops stay inside
                // each input matrix.
                if (EER.GetLength(0) != lignes_GHP) throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en refroidissement doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (EER.GetLength(1) != colonnes_GHP) throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en refroidissement doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Pabs.GetLength(0) != lignes_GHP) throw new InputDataException("La matrice des puissances absorbées doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != colonnes_GHP) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (COR.GetLength(0) != lignes_GHP) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != colonnes_GHP) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Paux_pc.GetLength(0) != lignes_GHP) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lignes_GHP + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != colonnes_GHP) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + colonnes_GHP + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }

            if (Statut_Donnee == 1)
            {
                // As in heating, a zero pivot in Pabs, EER or Paux_pc would leave every derived
                // cell at zero, so each must be non-zero.
                if (Pabs[Ind_temp_aval_pivot, Ind_temp_amont_pivot] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (EER[Ind_temp_aval_pivot, Ind_temp_amont_pivot] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[Ind_temp_aval_pivot, Ind_temp_amont_pivot] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // The refrigeration extract helpers supply the declared temperature vectors for
                // the cooling axes, and checkValeursDefauts must accept all four matrices.
                double[] vect_temp_aval_Fr = extractTemps_Aval_Air_Exterieur_Air_Recycle_Refr(lChoix_Temps_Aval);
                double[] vect_temp_amont_Fr = extractTemps_Amont_Air_Exterieur_Air_Recycle_Refr(lChoix_Temps_Amont);

                if (!checkValeursDefauts(EER, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_Fr, vect_temp_amont_Fr)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_Fr, vect_temp_amont_Fr)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_Fr, vect_temp_amont_Fr)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, vect_temp_aval_Fr, vect_temp_amont_Fr)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // Recopie des matrices d'entrées.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // The copies keep the caller matrices unchanged by the COR scaling, the fill
                    // and the W conversion that follow.
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++) Matrice_Performances[i, j] = EER[i, j];
                }

                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                }

                // version avec les matrices COR
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // COR 2 lowers EER by 10%, so 3.0 becomes 2.7. COR values other than 1 or
                        // 2 raise only on non-zero EER cells.
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // Auxiliary power is raised by 10% for COR 2. Absorbed power is not
                        // touched by COR.
                        if (COR[i, j] == 2) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1.1;
                        else if (COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }

            // In the pivot-only path no input matrix is read, and only the pivot cell of each grid
            // is set before the fill.
            if (Statut_Donnee == 2)
            {
                if (Val_Pabs != 0) { Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = Val_Pabs; }
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_EER_Pivot == 1)
                {
                    if (Val_EER == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The EER pivot is 80% of the declared value, capped at EER_util_max: Val_EER
                    // 4.0 with a max of 3.0 gives min(3.2, 3.0) = 3.0. With no declared pivot it
                    // is 2.4.
                    Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = Math.Min(0.8 * Val_EER, EER_util_max);
                }
                else
                {
                    Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = 0.8 * EER_util_max;
                }

                // The floor is 3% of Val_Pabs, which is already checked non-zero: Val_Pabs 10
                // gives 0.3, and with no declared Paux the pivot is 0.36.
                double Paux_val_min = 0.03 * Val_Pabs;
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = Math.Max(1.2 * Val_Paux_pc, Paux_val_min);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] = 1.2 * Paux_val_min;
                }
            }

            // Calcul des éléments de la matrice GUE Fr par rapport au pivot
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_15_27C;
            // Zero still means missing. An EER pivot of 3.0 gives [0,3] = 2.91, [2,3] = 3.03 and
            // [3,3] = 3.03.
            if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_25_27C;
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_35_27C;

            // Unlike heating, column 0 is derived from column 3, so the four fills within a row do
            // not depend on one another. For row 0 with 2.91: column 1 = 3.4629, column 2 = 3.201,
            // column 4 = 2.037 and column 0 = 3.783.
            for (int i = 0; i < lignes_GHP; i++)
            {
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * ratio_27_27;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * ratio_32_27C;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * ratio_37_27C;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * ratio_22_27Fr;
            }

            // Calcul des éléments de la matrice PABS Fr par rapport au pivot
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_15_27C;
            // Absorbed power uses the same ratios as EER: a pivot of 2.0 kW gives [0,3] = 1.94 and
            // [0,0] = 1.94 × 1.3 = 2.522.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_25_27C;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_35_27C;

            // Column 3 of every row must already be set, either given or from the step above,
            // before these row fills read it.
            for (int i = 0; i < lignes_GHP; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_27_27;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_32_27C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_37_27C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_22_27Fr;
            }

            // mise en Watts des valeurs d'absorption
            for (int i = 0; i < lignes_GHP; i++)
            {
                // The W conversion comes after the fill so the ratios act on kW values.
                for (int j = 0; j < colonnes_GHP; j++) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
            }


            // Calcul des éléments de la matrice PauxFr Fr par rapport au pivot
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_15_27C;
            // Auxiliary power again uses the EER ratios, so a pivot of 0.5 kW gives [0,3] = 0.485.
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_25_27C;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[Ind_temp_aval_pivot, Ind_temp_amont_pivot] * ratio_35_27C;

            // Each row scales its column-3 value, so row 0 with 0.485 gives column 0 = 0.6305 and
            // column 4 = 0.3395.
            for (int i = 0; i < lignes_GHP; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_27_27;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_32_27C;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_37_27C;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_22_27Fr;
            }

            // mise en Watts des valeurs d'absorption
            for (int i = 0; i < lignes_GHP; i++)
            {
                // Auxiliary power leaves in W, matching the absorbed-power grid.
                for (int j = 0; j < colonnes_GHP; j++) Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
            }





        }




    }
}
