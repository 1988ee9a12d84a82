/*
 * Builds, for a gas-driven heat pump drawing outdoor air and blowing recycled air, the full-load
 * performance, absorbed-power and auxiliary-power matrices for heating (the _Ch method) and for
 * cooling (the _Fr method), together with their temperature axes, all returned through ref
 * parameters. Both methods follow the same path: allocate zeroed grids, load either complete user
 * matrices (Statut_Donnee 1) or a single pivot value per matrix (Statut_Donnee 2), apply the
 * certification factors from COR in the complete-matrix case, then fill every cell still at zero
 * with fixed ratios of the pivot cell. The two power matrices are then multiplied by 1000. Neither
 * method keeps state between calls. Each relies on the extractTemps_* helpers and
 * checkValeursDefauts of this partial class to validate complete input matrices.
 */
using System;
using System.Linq;

namespace RE2020
{
    partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Heating case on a 5x5 grid whose rows follow Val_Temp_Aval and whose columns follow
        /// Val_Temp_Amont. All six ref arrays are reallocated here, so whatever the caller passed
        /// in is discarded rather than filled. Pabs, GUE, Paux_pc and COR are read only when
        /// Statut_Donnee is 1; Val_Pabs, Val_GUE, GUE_util_max and Val_Paux_pc are read only when
        /// it is 2. Any other status leaves every matrix at zero.
        /// </summary>
        public void Create_Matrices_GHP_air_exterieur_air_recycle_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE,
            double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
            int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul) 
        {
            // The pivot cell [3,3] is the row for aval 20 and the column for amont 7. In the
            // default fills below, every value that was not supplied is derived from this one
            // cell, either directly or through column 3.
            int lIdx_Valeur_Pivot_1 = 3;
            int lIdx_Valeur_Pivot_2 = 3;

            Val_Temp_Amont = new double[5];
            Val_Temp_Aval = new double[5];
            Val_Temp_Amont[0] = -15;
            Val_Temp_Amont[1] = -7;
            Val_Temp_Amont[2] = 2;
            Val_Temp_Amont[3] = 7;
            Val_Temp_Amont[4] = 20;
            Val_Temp_Aval[0] = 5;
            Val_Temp_Aval[1] = 10;
            Val_Temp_Aval[2] = 15;
            Val_Temp_Aval[3] = 20;
            Val_Temp_Aval[4] = 25;
            // Columns are sized from the amont axis and rows from the aval axis. The size checks
            // below and all indexing therefore read [aval row, amont column].
            int lNombre_Colonnes = Val_Temp_Amont.Length;
            int lNombre_Ligne = Val_Temp_Aval.Length;
            // New double arrays start at zero, and zero is what the fill steps treat as "not
            // supplied". A cell given as exactly 0 is therefore indistinguishable from a missing
            // one and will be overwritten.
            Matrice_Performances = new double[lNombre_Ligne, lNombre_Colonnes];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lNombre_Ligne, lNombre_Colonnes];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lNombre_Ligne, lNombre_Colonnes];

            // The sizes must be checked before the pivot reads that follow. A matrix smaller than
            // 4x4 would otherwise fail with an index error instead of a clear message.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }
            // A zero pivot would make every derived default zero too. For that reason all three
            // pivots are rejected here, before anything is copied. COR has no pivot check.
            if (Statut_Donnee == 1)
            {
                if (Pabs[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                if (GUE[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Paux_pc[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
                }
                // The arrays returned by the two extractors for the chosen temperature options are
                // passed, with both full axes, to checkValeursDefauts for each of the four
                // matrices. The first false result aborts with the name of the matrix concerned.
                // These checks run before the amont axis value at index 1 is replaced just below.
                double[] lAmont = extractTemps_Aval_Air_Exterieur_Air_Recycle_Ch(lChoix_Temps_Aval);
                double[] lAval = extractTemps_Amont_Air_Exterieur_Air_Recycle_Ch(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }
                
                // Pour les GHP, Temp_Amont la valeur de -7 n'existe pas. Il faut remplacer cette valeur pour notre cas.
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;

                // Each copy goes element by element into the freshly allocated outputs. The COR
                // scaling that follows therefore changes the outputs and leaves the caller's input
                // matrices as they are.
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
                // COR = 2 multiplies the performance by 0.9, for example 1.2 becomes 1.08. COR = 1
                // leaves it unchanged. Any other COR value is accepted only where the performance
                // cell is 0, so unused cells may carry 0. This pass runs before the fills, so the
                // defaults are derived from the already reduced pivot.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
                // The same COR rule is applied to the auxiliary powers, but as a 10% increase: 0.5
                // becomes 0.55. The absorbed-power matrix is never adjusted by COR.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1.1;
                        }
                        else if (COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Pour les GHP, Temp_Amont la valeur de -7 n'existe pas. Il faut remplacer cette valeur pour notre cas.
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;
                // In this mode only the pivot cell [3,3] of each matrix is set. Everything else is
                // left at zero for the fill steps. Val_Pabs must be non-zero because it also feeds
                // the auxiliary floor below.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = Val_Pabs ;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                // When a declared GUE is used, it is derated by 20% and capped at GUE_util_max.
                // For example, Val_GUE 1.5 with a max of 1.1 gives min(1.2, 1.1) = 1.1.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    // Without a declared value, the pivot is 80% of GUE_util_max. For example, 1.1
                    // gives 0.88.
                    Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = 0.8 * GUE_util_max;
                }
                // The floor for the auxiliary pivot is 3% of the pivot absorbed power, taken
                // before the ×1000 scaling applied later. For example, Val_Pabs 20 gives 0.6.
                double Val_Paux_pivot_en_pc = 0.03 * Val_Pabs;
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    }
                    // The declared value is raised by 20% but never below the 3% floor. For
                    // example, Val_Paux_pc 0.4 gives 0.48, and with Val_Pabs 20 the result is
                    // max(0.48, 0.6) = 0.6.
                    Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = Math.Max(1.2 * Val_Paux_pc, Val_Paux_pivot_en_pc);
                }
                else
                {
                    // Without a declared value, the pivot becomes 1.2 × 0.03 × Val_Pabs, that is
                    // 3.6% of it. For example, Val_Pabs 20 gives 0.72.
                    Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = 1.2 * Val_Paux_pivot_en_pc;
                }

            }

            // Column 3 is filled first, from the pivot, for rows 0, 1, 2 and 4; row 3 holds the
            // pivot itself. With a pivot of 1.0 this gives 0.91, 0.94, 0.97 and 0.92. Cells that
            // are already non-zero, whether supplied or COR-adjusted, are kept.
            if (Matrice_Performances[0, 3] == 0)
            {
                Matrice_Performances[0, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.91;
            }
            if (Matrice_Performances[1, 3] == 0)
            {
                Matrice_Performances[1, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.94;
            }
            if (Matrice_Performances[2, 3] == 0)
            {
                Matrice_Performances[2, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.97;
            }
            if (Matrice_Performances[4, 3] == 0)
            {
                Matrice_Performances[4, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.92;
            }
            // Each row is extrapolated from its column-3 value, which must already be set by the
            // step above. Column 0 is copied from column 1, so column 1 has to be filled earlier
            // in the same iteration. For example, col3 = 0.91 gives col1 = 0.6825, col2 = 0.728,
            // col4 = 0.9555 and col0 = 0.6825.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                if (Matrice_Performances[i, 1] == 0)
                {
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * 0.75;
                }
                if (Matrice_Performances[i, 2] == 0)
                {
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * 0.8;
                }
                if (Matrice_Performances[i, 4] == 0)
                {
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * 1.05;
                }
                if (Matrice_Performances[i, 0] == 0)
                {
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * 1.0;
                }
            }

            // Absorbed power grows toward the lower rows: ×1.15, ×1.1 and ×1.05 for rows 0 to 2,
            // and ×1.0 for row 4. With a pivot of 20 this gives 23, 22, 21 and 20.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.15;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.1;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.05;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.0;
            }
            // The same row scheme as for performance, with power factors 1.35, 1.15 and 0.95, and
            // column 0 equal to column 1. For example, col3 = 23 gives col1 = 31.05, col2 = 26.45,
            // col4 = 21.85 and col0 = 31.05.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.35;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.15;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 0.95;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * 1.0;
                }
            }
            // Scaling comes after all filling, so supplied and derived cells are multiplied alike:
            // a pivot of 20 ends as 20000. Moving this loop before the fills would leave the
            // derived cells consistent, but only because every fill is a ratio.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                for (int j = 0; j < lNombre_Colonnes; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
            // In column 3 the auxiliary power is the pivot value unchanged for every row, because
            // each factor here is 1.0.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.0;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.0;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.0;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.0;
            }
            // The factors for the auxiliary row are 0.30, 0.65 and 1.0. Column 0 is 0.30 × column
            // 1, which is 9% of column 3. For example, col3 = 0.6 gives col1 = 0.18, col2 = 0.39,
            // col4 = 0.6 and col0 = 0.054.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 0.30;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 0.65;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 1.0;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * 0.30;
                }
            }
            // This is the same ×1000 scaling as for absorbed power. It applies to the whole
            // auxiliary matrix, including the pivot computed from the unscaled Val_Pabs.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                for (int j = 0; j < lNombre_Colonnes; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        /// <summary>
        /// Cooling counterpart of the heating method, on a 4x5 grid with the pivot at [1,3]. It
        /// takes no engine-only temperature, so both axes are returned exactly as defined here.
        /// Validation, COR handling and the two input modes follow the heating logic; the fill
        /// ratios and the column-0 rule differ.
        /// </summary>
        public void Create_Matrices_GHP_air_exterieur_air_recycle_Fr(string Name, int Statut_Donnee, int Statut_EER_Pivot, double Val_Pabs, double Val_EER,
            double EER_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] EER, double[,] Paux_pc, double[,] COR,
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Row 1 is aval 27. Every default below is derived from this cell.
            int lIdx_Valeur_Pivot_1 = 1;
            int lIdx_Valeur_Pivot_2 = 3; //35

            // The five amont values give five columns and the four aval values give four rows.
            // Complete input matrices must therefore be exactly 4x5.
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45};
            Val_Temp_Aval = new double[] { 22, 27, 32, 37 };

            int lNombre_Colonnes = Val_Temp_Amont.Length;
            int lNombre_Ligne = Val_Temp_Aval.Length;
            Matrice_Performances = new double[lNombre_Ligne, lNombre_Colonnes];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lNombre_Ligne, lNombre_Colonnes];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lNombre_Ligne, lNombre_Colonnes];

            // These are the same exact-size checks as for heating. They must come before the pivot
            // reads at [1,3].
            if (Statut_Donnee == 1)
            {
                if (EER.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en refroidissement doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (EER.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en refroidissement doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(0) != lNombre_Ligne)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNombre_Ligne.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != lNombre_Colonnes)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNombre_Colonnes.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }
            // A zero pivot would zero every derived default, so each of the three pivots must be
            // non-zero.
            if (Statut_Donnee == 1)
            {
                if (Pabs[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                if (EER[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Paux_pc[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
                }
                // The cooling extractors supply the arrays that checkValeursDefauts uses. Any of
                // the four matrices that fails aborts the build with its name in the message.
                double[] lAmont = extractTemps_Aval_Air_Exterieur_Air_Recycle_Refr(lChoix_Temps_Aval);
                double[] lAval = extractTemps_Amont_Air_Exterieur_Air_Recycle_Refr(lChoix_Temps_Amont);
                if (!checkValeursDefauts(EER, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lAmont, lAval))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }
                // The inputs are copied into the new outputs so that the COR scaling below does
                // not modify the caller's matrices.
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
                        Matrice_Performances[i, j] = EER[i, j];
                    }
                }
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                    }
                }
                // COR = 2 lowers EER by 10%: 3.0 becomes 2.7. COR = 1 keeps it. Other codes are
                // allowed only on zero cells. This runs before the fills, so the defaults scale
                // from the adjusted pivot.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
                // The auxiliary powers flagged COR = 2 are raised by 10%. Absorbed power is left
                // untouched.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1.1;
                        }
                        else if (COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Only the pivot cell [1,3] is set in this mode. The fills derive the rest, and a
                // status other than 1 or 2 yields all-zero matrices.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                // For example, Val_EER 4.0 with EER_util_max 3.0 gives min(3.2, 3.0) = 3.0.
                // Without a declared value, the pivot is 0.8 × 3.0 = 2.4.
                if (Statut_EER_Pivot == 1)
                {
                    if (Val_EER == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = Math.Min(0.8 * Val_EER, EER_util_max);
                }
                else
                {
                    Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = 0.8 * EER_util_max;
                }
                // The 3% floor comes from the unscaled Val_Pabs. For example, 10 gives 0.3, so a
                // declared 0.2 becomes max(0.24, 0.3) = 0.3, and no declared value gives 0.36.
                double Val_Paux_pivot_en_pc = 0.03 * Val_Pabs;
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    }
                    Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = Math.Max(1.2 * Val_Paux_pc, Val_Paux_pivot_en_pc);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] = 1.2 * Val_Paux_pivot_en_pc;
                }

            }

            // Column 3 is filled for rows 0, 2 and 3 from the pivot row 1, using ×0.97, ×1.01 and
            // ×1.01. With a pivot of 3.0 this gives 2.91, 3.03 and 3.03.
            if (Matrice_Performances[0, 3] == 0)
            {
                Matrice_Performances[0, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.97;
            }
            if (Matrice_Performances[2, 3] == 0)
            {
                Matrice_Performances[2, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.01;
            }
            if (Matrice_Performances[3, 3] == 0)
            {
                Matrice_Performances[3, 3] = Matrice_Performances[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.01;
            }
            // Unlike heating, column 0 here is derived from column 3 (×1.3), so the order of the
            // four tests has no effect. For example, col3 = 3.0 gives col1 = 3.57, col2 = 3.3,
            // col4 = 2.1 and col0 = 3.9.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                if (Matrice_Performances[i, 1] == 0)
                {
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * 1.19;
                }
                if (Matrice_Performances[i, 2] == 0)
                {
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * 1.1;
                }
                if (Matrice_Performances[i, 4] == 0)
                {
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * 0.7;
                }
                if (Matrice_Performances[i, 0] == 0)
                {
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * 1.3;
                }
            }

            // Absorbed power uses the same column-3 factors as EER. A pivot of 10 gives 9.7, 10.1
            // and 10.1 in rows 0, 2 and 3.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.97;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.01;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.01;
            }
            // The row ratios are identical to those for EER. For example, col3 = 10 gives col1 =
            // 11.9, col2 = 11, col4 = 7 and col0 = 13.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.19;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.1;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 0.7;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * 1.3;
                }
            }
            // The whole matrix is scaled by 1000 after filling, so 10 becomes 10000.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                for (int j = 0; j < lNombre_Colonnes; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
            // The auxiliary power uses the same column-3 factors again, all derived from the
            // auxiliary pivot at [1,3].
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 0.97;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.01; 
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[lIdx_Valeur_Pivot_1, lIdx_Valeur_Pivot_2] * 1.01;
            }
            // The same row ratios apply as for EER and absorbed power. For example, col3 = 0.36
            // gives col1 = 0.4284, col2 = 0.396, col4 = 0.252 and col0 = 0.468.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 1.19;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 1.10;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 0.7;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * 1.30;
                }
            }
            // The final ×1000 applies to every cell, so 0.36 becomes 360.
            for (int i = 0; i < lNombre_Ligne; i++)
            {
                for (int j = 0; j < lNombre_Colonnes; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

    }
}
