/*
 * Builds the three full-load grids for a GAHP producing domestic hot water: performance, absorbed
 * power and auxiliary power, with rows for downstream temperatures and columns for upstream
 * temperatures. It does this either from matrices the user supplies (Statut_Donnee 1) or from a
 * single pivot value per grid (Statut_Donnee 2). Both methods take the same path. They allocate
 * the grids on fixed temperature axes, validate the input and copy it, and apply the COR
 * adjustments. They then fill every still-zero cell by chaining ratios outward from the pivot
 * cell, and finally scale both power grids by 1000. The two methods differ in column count and
 * pivot column, fill coefficients, default GUE factor and the COR auxiliary factor.
 */
using System;
using System.Linq;

namespace RE2020
{
        //--------------------------
        partial class Outils_Prepro_Generateur 
        //--------------------------
        {

        //--------------------------

        /// <summary>
        /// Saisie des matrices des performances des GAHP (eau glycolee - eau)
        /// Pour Eau chaude sanitaire a Haute temperature
        /// </summary>
        /// <exception cref="InputDataException"></exception>
        public void Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(
            string Name,
            int Statut_Donnee,
            int Statut_GUE_Pivot,
            double Val_Pabs,
            double Val_GUE,
            double GUE_util_max,
            int Statut_Paux_Pivot,
            double Val_Paux_pc,
            double[,] Pabs,
            double[,] GUE,
            double[,] Paux_pc,
            double[,] COR,
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont)
        {

            // Fill coefficients for the performance grid: lRef_HT, lRef_pb and lRef_mbp (1.1 each)
            // and lRefamb (1.05) climb column 0 upward from the pivot row, while lRefEcs (1.02)
            // and lRefEcs_ambient, lRefEcs_pb and lRefEcs_hors (1.03) step rightward along rows 2
            // to 4.
            double lRefEcs = 1.02, lRefEcs_pb = 1.03, lRefEcs_ambient = 1.03, lRefEcs_hors = 1.03;
            double lRef_eau_Temp_Ambient_mbp = 1.0, lRef_eau_Temp_Ambient_pb = 1.0, lRef_eau_Temp_Ambient_ambient = 1.0, lRef_eau_Temp_Ambient_hors = 1.0, lRefamb = 1.05, lRef_HT = 1.1, lRef_pb = 1.1, lRef_mbp = 1.1;
            // Every power ratio on this line and the next two equals 1.0, so each power cell
            // filled by propagation takes exactly the value of the neighbour it is derived from.
            double lRatio_Pabs_mbp_pb = 1.0, lRatio_Pabs_pb_ambient = 1.0, lRatio_Pabs_ambient_hors_ambient = 1.0, lRatio_Pabs_ambient_hors_hors = 1.0;
            double lRatio_Paux_mbp_pb = 1.0, lRatio_Paux_pb_ambient = 1.0, lRatio_Paux_ambient_hors = 1.0;
            double lRatio_Pabs_mbp_eau_Temp_Ambient = 1.0, lRatio_Pabs_pb_eau_Temp_Ambient = 1.0, lRatio_Pabs_ambient_eau_Temp_Ambient = 1.0, lRatio_Pabs_hors_eau_Temp_Ambient = 1.0;

            // Fixed axes: 5 upstream columns from -2.5 to 17.5 and 5 downstream rows from 30 to
            // 60, replacing whatever arrays the caller passed by ref. Row index 4 is therefore 60
            // and column 0 is -2.5, which locates the pivot cell [4,0].
            Val_Temp_Amont = new double[5] { -2.5, 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval = new double[5] { 30, 35, 45, 50, 60 };
            int NB_COL_MATRICE = Val_Temp_Amont.Length;
            int NB_LIG_MATRICE = Val_Temp_Aval.Length;
            // The output grids are freshly allocated and so start at 0.0; every later fill step
            // relies on a 0.0 cell meaning "not supplied".
            Matrice_Performances = new double[NB_LIG_MATRICE, NB_COL_MATRICE];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NB_LIG_MATRICE, NB_COL_MATRICE];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[NB_LIG_MATRICE, NB_COL_MATRICE];

            // In user-matrix mode, each of the four input matrices must be exactly 5 x 5, matching
            // the axes; any other size raises InputDataException before any cell is read, so the
            // copy loops below cannot run out of bounds.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des performances doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (GUE.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des performances doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Pabs.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Pabs.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (COR.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (COR.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Paux_pc.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Paux_pc.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
            }

            // In user-matrix mode the pivot cell [4,0] of Pabs, GUE and Paux_pc must be non-zero,
            // because the propagation below derives column 0 and then whole rows from it. A zero
            // pivot would leave those chained cells at zero.
            if (Statut_Donnee == 1)
            {
                if (Pabs[4, 0] == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (GUE[4, 0] == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_pc[4, 0] == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); }

                // The downstream and upstream temperature selections chosen by lChoix_Temps_Aval
                // and lChoix_Temps_Amont are passed with the grid axes to checkValeursDefauts for
                // each matrix; the exception text indicates that cells outside the required set
                // must be zero, and any false result aborts.
                double[] lTemperature_Aval = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                double[] lTemperature_Amont = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles"); }

                // Copies the user values cell by cell into the output grids; cells left at zero
                // here are filled by the propagation steps after the branch.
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

                // COR marks how each cell is qualified. A value of 2.0 lowers that performance
                // cell by 10% (e.g. GUE 1.4 becomes 1.26). A value of 1.0 leaves it as entered.
                // Any other COR value is accepted only where the performance cell is zero and
                // otherwise raises InputDataException. A zero cell multiplied by 0.9 stays zero
                // and is filled later without that reduction.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0)
                        {
                            Matrice_Performances[i, j] *= 0.9;
                        }
                        else if (COR[i, j] != 1.0 && Matrice_Performances[i, j] != 0.0) { throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2"); }
                    }
                }

                // Same COR rule applied to the auxiliary-power grid: COR 2.0 multiplies the
                // entered value by 0.9, COR 1.0 keeps it, and other values are tolerated only on
                // zero cells.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 0.9;
                        }
                        else if (COR[i, j] != 1.0 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0.0) { throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2"); }

                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // In pivot mode only cell [4,0] of each grid is set; the rest stays 0.0 and is
                // produced entirely by the propagation below. Val_Pabs is mandatory and must be
                // non-zero.
                if (Val_Pabs != 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] = Val_Pabs;
                }
                else { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }

                // With a declared GUE pivot, the value is derated to 80% and capped by
                // GUE_util_max. For example, Val_GUE 1.5 with GUE_util_max 1.4 gives min(1.2, 1.4)
                // = 1.2. A zero Val_GUE is rejected.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    Matrice_Performances[4, 0] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    // Without a declared GUE pivot, the default is 90% of GUE_util_max, e.g. 1.4
                    // gives 1.26.
                    Matrice_Performances[4, 0] = 0.9 * GUE_util_max;
                }

                // With a declared auxiliary pivot, the value is raised by 20% but never drops
                // below 1.67% of Val_Pabs. For example, Val_Paux_pc 0.3 and Val_Pabs 40 give
                // max(0.36, 0.668) = 0.668. The comparison uses Val_Pabs before the x1000 scaling
                // applied later.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    // Without a declared auxiliary pivot, the default is 2% of Val_Pabs with a
                    // floor of 0.25. For example, Val_Pabs 10 gives max(0.25, 0.2) = 0.25, and
                    // Val_Pabs 40 gives 0.8.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }

            // The performance fill climbs column 0 from the pivot row upward, and each step reads
            // the cell just below it, so the order of these lines is required. Only zero cells are
            // filled, and a user value found on the way becomes the base for the next step. With
            // pivot 1.2, the cells become [3,0] 1.32, [2,0] 1.452, [1,0] 1.5972 and [0,0] about
            // 1.677.
            if (Matrice_Performances[3, 0] == 0.0) { Matrice_Performances[3, 0] = Matrice_Performances[4, 0] * lRef_HT; }
            if (Matrice_Performances[2, 0] == 0.0) { Matrice_Performances[2, 0] = Matrice_Performances[3, 0] * lRef_pb; }
            if (Matrice_Performances[1, 0] == 0.0) { Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * lRef_mbp; }
            if (Matrice_Performances[0, 0] == 0.0) { Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * lRefamb; }
            // Row 1 column 1 is column 0 times 1.02, and row 0 column 1 copies row 1 column 1
            // rather than its own column 0, so these two rows share the same value at column 1.
            if (Matrice_Performances[1, 1] == 0.0) { Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * lRefEcs; }
            if (Matrice_Performances[0, 1] == 0.0) { Matrice_Performances[0, 1] = Matrice_Performances[1, 1]; }

            // Here j is a row index: for rows 0 and 1, columns 2 to 4 are copies of column 1,
            // making those two rows flat beyond the first column.
            for (int j = 0; j < 2; j++)
            {
                if (Matrice_Performances[j, 2] == 0.0) { Matrice_Performances[j, 2] = Matrice_Performances[j, 1]; }
                if (Matrice_Performances[j, 3] == 0.0) { Matrice_Performances[j, 3] = Matrice_Performances[j, 1]; }
                if (Matrice_Performances[j, 4] == 0.0) { Matrice_Performances[j, 4] = Matrice_Performances[j, 1]; }
            }

            // Rows 2 to 4 step rightward, each column multiplying its left neighbour: x1.02 into
            // column 1, then x1.03 three times. From [4,0] = 1.2 this gives 1.224, about 1.261,
            // 1.298 and 1.337. Rows 0 and 1 are skipped because the previous loop already set
            // them.
            for (int i = 2; i < NB_LIG_MATRICE; i++)
            {
                if (Matrice_Performances[i, 1] == 0.0) { Matrice_Performances[i, 1] = Matrice_Performances[i, 0] * lRefEcs; }
                if (Matrice_Performances[i, 2] == 0.0) { Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * lRefEcs_ambient; }
                if (Matrice_Performances[i, 3] == 0.0) { Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * lRefEcs_pb; }
                if (Matrice_Performances[i, 4] == 0.0) { Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * lRefEcs_hors; }
            }

            // Absorbed power column 0 is filled upward from the pivot, each cell copying the one
            // below since the ratios are 1.0; the order again matters because each line reads the
            // result of the previous one.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * lRatio_Pabs_mbp_pb; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] * lRatio_Pabs_pb_ambient; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * lRatio_Pabs_ambient_hors_ambient; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * lRatio_Pabs_ambient_hors_hors; }

            // Each row is then filled left to right from its column 0, so a supplied pivot alone
            // yields a grid where every cell equals Val_Pabs.
            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] * lRatio_Pabs_mbp_eau_Temp_Ambient; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lRatio_Pabs_pb_eau_Temp_Ambient; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lRatio_Pabs_ambient_eau_Temp_Ambient; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lRatio_Pabs_hors_eau_Temp_Ambient; }
            }

            // Scaling by 1000 runs after all fills and applies to user-supplied and derived cells
            // alike. For example, 12 becomes 12000. Running it before the fills would have the
            // same effect here, because every fill ratio is a pure multiplier.
            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                for (int j = 0; j < NB_COL_MATRICE; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                }
            }

            // Auxiliary power uses the same upward-then-rightward chain as absorbed power; every
            // ratio used is 1.0, so the pivot value spreads unchanged to all zero cells.
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[4, 0] * lRatio_Paux_mbp_pb; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 0] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Matrice_Puissance_Auxi_Pleine_Charge[3, 0] * lRatio_Paux_pb_ambient; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * lRatio_Paux_ambient_hors; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * lRatio_Pabs_ambient_eau_Temp_Ambient; }

            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 0] * lRatio_Pabs_mbp_eau_Temp_Ambient; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lRatio_Pabs_pb_eau_Temp_Ambient; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 3] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 3] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lRatio_Pabs_ambient_eau_Temp_Ambient; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lRatio_Pabs_hors_eau_Temp_Ambient; }
            }

            // The auxiliary grid gets the same x1000 scaling, applied after its fill.
            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                for (int j = 0; j < NB_COL_MATRICE; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
                }
            }
        }


        /// <summary>
        /// Saisie des matrices des performances des GAHP (eau - eau)
        /// Pour Eau chaude sanitaire
        /// </summary>
        /// <exception cref="InputDataException"></exception>
        public void Create_Matrices_Gahp_eau_eau_Ecs(
            string Name,
            int Statut_Donnee,
            int Statut_GUE_Pivot,
            double Val_Pabs,
            double Val_GUE,
            double GUE_util_max,
            int Statut_Paux_Pivot,
            double Val_Paux_pc,
            double[,] Pabs,
            double[,] GUE,
            double[,] Paux_pc,
            double[,] COR,
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont)
        {
            // The performance fill coefficients for the 4-column grid are 0.95 for column 0 from
            // column 1 and 1.05 for each step from column 1 to 2 and from 2 to 3. Column 1 climbs
            // upward by 1.1 per row, and 1.05 applies for the top row. The power ratios are all
            // 1.0, as in the method above.
            double lRef_eau_Temp_Ambient_mbp = 0.95, lRef_eau_Temp_Ambient_pb = 1.05, lRef_eau_Temp_Ambient_ambient = 1.05, lRef_eau_Temp_Ambient_hors = 1.0;
            double lRef_HT = 1.1, lRef_pb = 1.1, lRef_mbp = 1.1;
            double lRatio_Pabs_mbp_pb = 1.0, lRatio_Pabs_pb_ambient = 1.0, lRatio_Pabs_ambient_hors_ambient = 1.0, lRatio_Pabs_ambient_hors_hors = 1.0;
            double lRatio_Paux_mbp_pb = 1.0, lRatio_Paux_pb_ambient = 1.0, lRatio_Paux_ambient_hors = 1.0;
            double lRatio_Pabs_mbp_eau_Temp_Ambient = 1.0, lRatio_Pabs_pb_eau_Temp_Ambient = 1.0, lRatio_Pabs_ambient_eau_Temp_Ambient = 1.0, lRatio_Pabs_hors_eau_Temp_Ambient = 1.0;

            // Four upstream columns from 2.5 to 17.5 and the same five downstream rows. The pivot
            // cell is [4,1], at row 60 and column 7.5, so the fill runs both left and right from
            // column 1.
            Val_Temp_Amont = new double[4] { 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval = new double[5] { 30, 35, 45, 50, 60 };
            int NB_COL_MATRICE = Val_Temp_Amont.Length;
            int NB_LIG_MATRICE = Val_Temp_Aval.Length;
            Matrice_Performances = new double[NB_LIG_MATRICE, NB_COL_MATRICE];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NB_LIG_MATRICE, NB_COL_MATRICE];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[NB_LIG_MATRICE, NB_COL_MATRICE];

            // Every input matrix must be exactly 5 x 4 here; a mismatch in either dimension throws
            // before any cell is read.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des performances doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (GUE.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des performances doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Pabs.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Pabs.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (COR.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (COR.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Paux_pc.GetLength(0) != NB_LIG_MATRICE) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NB_LIG_MATRICE.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (Paux_pc.GetLength(1) != NB_COL_MATRICE) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NB_COL_MATRICE.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
            }

            // Here the pivot checks read column 1. A 5 x 4 matrix passed the size checks above, so
            // index [4,1] is in range.
            if (Statut_Donnee == 1)
            {
                if (Pabs[4, 1] == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (GUE[4, 1] == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_pc[4, 1] == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); }

                double[] lTemperature_Aval = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                // The upstream selection for this variant comes from extractTemps_Amont_Eau_Eau,
                // and checkValeursDefauts then receives the 4-column axis.
                double[] lTemperature_Amont = extractTemps_Amont_Eau_Eau(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lTemperature_Aval, lTemperature_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles"); }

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

                // COR 2.0 lowers performance by 10%, as in the first method; other non-1 values
                // are allowed only on zero performance cells.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0)
                        {
                            Matrice_Performances[i, j] *= 0.9;
                        }
                        else if (COR[i, j] != 1.0 && Matrice_Performances[i, j] != 0.0) { throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2"); }
                    }
                }
                // Unlike the first method, COR 2.0 here raises the auxiliary value by 10% (e.g.
                // 0.5 becomes 0.55). Non-1, non-2 values still throw when the cell is non-zero.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2.0)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1.1;
                        }
                        else if (COR[i, j] != 1.0 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0.0) { throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2"); }

                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // In pivot mode only cell [4,1] of each grid is set; a zero Val_Pabs is rejected
                // before anything else is computed.
                if (Val_Pabs != 0.0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
                }
                else { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }

                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    Matrice_Performances[4, 1] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    // The default GUE pivot here is 80% of GUE_util_max, e.g. 1.4 gives 1.12,
                    // lower than the 90% default of the first method.
                    Matrice_Performances[4, 1] = 0.8 * GUE_util_max;
                }

                // The auxiliary pivot follows the same rules as in the first method: max(1.2 x
                // Val_Paux_pc, 0.0167 x Val_Pabs) when declared, otherwise max(0.25, 0.02 x
                // Val_Pabs).
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0.0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }

            // Column 1 climbs upward from the pivot, each line reading the result of the one
            // before: with pivot 1.2, [3,1] 1.32, [2,1] 1.452, [1,1] 1.5972 and [0,1] about 1.677
            // using the 1.05 factor.
            if (Matrice_Performances[3, 1] == 0.0) { Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * lRef_HT; }
            if (Matrice_Performances[2, 1] == 0.0) { Matrice_Performances[2, 1] = Matrice_Performances[3, 1] * lRef_pb; }
            if (Matrice_Performances[1, 1] == 0.0) { Matrice_Performances[1, 1] = Matrice_Performances[2, 1] * lRef_mbp; }
            if (Matrice_Performances[0, 1] == 0.0) { Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * lRef_eau_Temp_Ambient_ambient; }

            // The loop variable j is a row index. For each row, column 0 is column 1 times 0.95,
            // e.g. 1.2 gives 1.14 on row 4. The four fixed-index lines that follow do not depend
            // on j and take effect in the first pass, when [0,0] has just been set. Row 1 column 2
            // copies [0,0], row 1 column 3 copies [1,1], and row 0 copies [0,1] into columns 2 and
            // 3. The last two lines then extend the remaining rows rightward by 1.05 twice, e.g.
            // 1.2 gives 1.26 and then 1.323.
            for (int j = 0; j < NB_LIG_MATRICE; j++)
            {
                if (Matrice_Performances[j, 0] == 0.0) { Matrice_Performances[j, 0] = Matrice_Performances[j, 1] * lRef_eau_Temp_Ambient_mbp; }
                if (Matrice_Performances[0, 2] == 0.0) { Matrice_Performances[0, 2] = Matrice_Performances[0, 1]; }
                if (Matrice_Performances[1, 2] == 0.0) { Matrice_Performances[1, 2] = Matrice_Performances[0, 0]; }
                if (Matrice_Performances[0, 3] == 0.0) { Matrice_Performances[0, 3] = Matrice_Performances[0, 1]; }
                if (Matrice_Performances[1, 3] == 0.0) { Matrice_Performances[1, 3] = Matrice_Performances[1, 1]; }
                if (Matrice_Performances[j, 2] == 0.0) { Matrice_Performances[j, 2] = Matrice_Performances[j, 1] * lRef_eau_Temp_Ambient_pb; }
                if (Matrice_Performances[j, 3] == 0.0) { Matrice_Performances[j, 3] = Matrice_Performances[j, 2] * lRef_eau_Temp_Ambient_ambient; }

            }

            // Absorbed power column 1 is filled upward from the pivot with ratios of 1.0, so each
            // zero cell copies the one below it; the order is required because each step reads the
            // previous result.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lRatio_Pabs_mbp_pb; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * lRatio_Pabs_pb_ambient; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * lRatio_Pabs_ambient_hors_ambient; }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * lRatio_Pabs_ambient_hors_hors; }

            // Each row then spreads from column 1 leftward to column 0 and rightward to columns 2
            // and 3, all with ratio 1.0.
            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lRatio_Pabs_mbp_eau_Temp_Ambient; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lRatio_Pabs_pb_eau_Temp_Ambient; }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lRatio_Pabs_ambient_eau_Temp_Ambient; }
            }

            // The absorbed power grid is scaled by 1000 after filling, including cells the user
            // supplied.
            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                for (int j = 0; j < NB_COL_MATRICE; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                }
            }


            // Auxiliary power column 1 is filled upward from the pivot, and every ratio used here
            // is 1.0.
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 1] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[3, 1] = Matrice_Puissance_Auxi_Pleine_Charge[4, 1] * lRatio_Paux_mbp_pb; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 1] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = Matrice_Puissance_Auxi_Pleine_Charge[3, 1] * lRatio_Paux_pb_ambient; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 1] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[1, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * lRatio_Paux_ambient_hors; }
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 1] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[0, 1] = Matrice_Puissance_Auxi_Pleine_Charge[1, 1] * lRatio_Pabs_hors_eau_Temp_Ambient; }

            // Each auxiliary row spreads from column 1 to columns 0, 2 and 3 unchanged, and the
            // grid is then scaled by 1000 like the absorbed power grid.
            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lRatio_Pabs_mbp_eau_Temp_Ambient; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lRatio_Pabs_pb_eau_Temp_Ambient; }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 3] == 0.0) { Matrice_Puissance_Auxi_Pleine_Charge[i, 3] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lRatio_Pabs_ambient_eau_Temp_Ambient; }
            }

            for (int i = 0; i < NB_LIG_MATRICE; i++)
            {
                for (int j = 0; j < NB_COL_MATRICE; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
                }
            }
        }
    }
    //--------------------------

}
