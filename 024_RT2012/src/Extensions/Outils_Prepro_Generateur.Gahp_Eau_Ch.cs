/*
 * Builds three full-load matrices (performance, absorbed power and auxiliary power) on a fixed
 * temperature grid, with one method per generator variant. Each method replaces the ref outputs
 * with new arrays whose rows follow Val_Temp_Aval and whose columns follow Val_Temp_Amont. It then
 * seeds them in one of two ways. With Statut_Donnee 1 it copies caller matrices, which are checked
 * for shape, a nonzero pivot cell and per-cell COR values. With Statut_Donnee 2 it uses scalar
 * pivot values. Every cell still at zero is then derived, in a fixed order, from cells already
 * filled using per-method multipliers, so the order of those statements decides the results;
 * finally the two power matrices are multiplied by 1000 and performance values are left as they
 * are.
 */
using System;
using System.Linq;

namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Fills the three ref matrices on a 5 by 5 grid whose pivot is row 2, column 0
        /// (Val_Temp_Aval 45 with Val_Temp_Amont -2.5). Pabs, GUE, Paux_pc and COR are read only
        /// when Statut_Donnee is 1. Val_Pabs, Val_GUE, GUE_util_max, Val_Paux_pc and the two pivot
        /// statuses are read only when it is 2. With any other Statut_Donnee nothing seeds the
        /// matrices, so every derivation multiplies zeros and all three outputs come back all-zero.
        /// </summary>
        public void Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc,
        double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
        ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Multipliers for deriving missing cells. Only the performance factors differ from
            // 1.0, so in both power matrices every derived cell is a plain copy of the cell it is
            // chained from. Go by where each factor is used below rather than by its name: some
            // act down column 0 and others across a row.
            double f_PerfTempAmontNM3 = 1.05;
            double f_PerfTempAmontNM5 = 1.1;
            double f_PerfTempAvalNM3 = 1.0;
            double f_PerfTempAvalNM5 = 0.85;
            double f_PabsTempAvalNM3 = 1.0;
            double f_PabsTempAmon12 = 1.0;
            double f_PabsTempAmonm1 = 1.0;
            double f_PabsTempAmon32 = 1.0;
            double f_PabsTempAmon42 = 1.0;
            double f_PpcauxTempAmon12 = 1.0;
            double f_PpcauxTempAmonm1 = 1.0;
            double f_PpcauxTempAmon32 = 1.0;
            double f_PpcauxTempAmon42 = 1.0;
            double f_PabsTempAvalP1 = 1.0;
            double f_PabsTempAvalP2 = 1.0;
            double f_PabsTempAvalP3 = 1.0;
            double f_PerfTempAmontm1NM2 = 1.05;
            double f_PerfTempAmontP1NM2 = 1.05;
            double f_PerfTempAmontP2NM2 = 1.05;
            double f_PerfTempAmontP3NM2 = 1.05;
            double f_PpcauxTempAmonm1NM1 = 1.0;
            double f_PpcauxTempAmonP1NM1 = 1.0;
            double f_PpcauxTempAmonP2NM1 = 1.0;
            double f_PpcauxTempAmonP3NM1 = 1.0;
            Int32 ii;
            Int32 jj;

            // The grid is fixed here and returned through the ref arrays, replacing whatever the
            // caller passed. The shape checks, the default-value checks and all the index
            // arithmetic below rely on exactly these five by five values.
            Val_Temp_Amont = new double[5] { -2.5, 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval = new double[5] { 30, 35, 45, 50, 60 };

            // A cell [i, j] pairs Val_Temp_Aval[i] with Val_Temp_Amont[j]; for example [2, 0] is
            // 45 with -2.5.
            var lNb_col_GU = Val_Temp_Amont.Length;
            var lNb_lgn_GU = Val_Temp_Aval.Length;

            // Fresh arrays start at zero, and a zero cell is what later marks a value as missing
            // and to be derived. Any supplied value that is exactly 0 is therefore also treated as
            // missing.
            Matrice_Performances = new double[lNb_lgn_GU, lNb_col_GU];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lNb_lgn_GU, lNb_col_GU];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lNb_lgn_GU, lNb_col_GU];

            // Shape checks run first so that the pivot reads and copy loops below cannot index
            // outside the caller matrices. Each of the four matrices must be exactly 5 rows by 5
            // columns.
            if (Statut_Donnee == 1)
            {
                if (!(GUE.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des performances doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(GUE.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des performances doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Pabs.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Pabs.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (!(COR.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(COR.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Paux_pc.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Paux_pc.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }

            if (Statut_Donnee == 1)
            {
                // The pivot cell [2, 0] must be nonzero in the three value matrices, because every
                // derived cell of a matrix is ultimately a multiple of it. COR's pivot is not
                // checked here.
                if (Pabs[2, 0] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 0] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 0] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // The two default-temperature choices go, together with the grid, to
                // checkValeursDefauts for each input matrix. A false result throws an exception
                // whose message names the matrix and reports nonzero values outside the required
                // cells.
                var lVal_Defaut_Temps_Aval = extractTemps_Aval_Eau_glycolee_Eau_haute_temperature(lChoix_Temps_Aval);
                var lVal_Defaut_Temps_Amont = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // Copies cell by cell into the fresh outputs, so the COR scaling and the unit
                // conversion that follow do not modify the caller matrices.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = GUE[i, j];
                }
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                }

                // COR marks each cell. A value of 1 keeps the performance value, and 2 lowers it
                // by 10% (1.5 becomes 1.35). Any other COR value, 0 included, is accepted only
                // where the copied performance cell is zero, and the fill stage below then derives
                // that cell. Absorbed power is never scaled by COR.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1)
                        {
                            // Throwing here leaves the ref outputs already replaced and partly
                            // filled, since they were allocated and copied before this check.
                            if (!(Matrice_Performances[i, j] == 0))
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
                // Same COR rule for the auxiliary-power matrix, in a separate pass. Because it
                // runs after the performance pass, a cell with zero performance but nonzero
                // auxiliary power passes the first pass and throws here when its COR is neither 1
                // nor 2.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if (COR[i, j] != 1)
                        {
                            if (!(Matrice_Puissance_Auxi_Pleine_Charge[i, j] == 0))
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Scalar mode sets only the pivot cell [2, 0] of each matrix, and the rest is
                // derived below. Val_Pabs must be nonzero; it also feeds both auxiliary-power
                // floors.
                if (!(Val_Pabs == 0))
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // With Statut_GUE_Pivot 1 the supplied value is reduced by 20% and capped at
                // GUE_util_max: Val_GUE 1.5 with GUE_util_max 1.4 gives min(1.2, 1.4) = 1.2. Any
                // other status ignores Val_GUE and uses 80% of GUE_util_max.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[2, 0] = System.Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[2, 0] = 0.8 * GUE_util_max;
                }
                // With Statut_Paux_Pivot 1 the supplied value is raised by 20% but floored at
                // 1.67% of Val_Pabs, so Val_Paux_pc 0.1 with Val_Pabs 10 gives max(0.12, 0.167) =
                // 0.167. Any other status ignores Val_Paux_pc.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = System.Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    // The floor is the larger of 0.25 and 2% of Val_Pabs. With Val_Pabs 10 that is
                    // max(0.25, 0.2) = 0.25, which becomes 250 after the ×1000 step.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = System.Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }
            // Valeurs de la combinaison nominale
            if (Matrice_Performances[1, 0] == 0)
                Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * f_PerfTempAmontNM5;
            // Column 0 is filled outward from the pivot, and each step reads a cell set just
            // before it, so this order must stay. First [1, 0] = pivot × 1.1 and [0, 0] = [1, 0] ×
            // 1.05, then [3, 0] = pivot × 1.0 and [4, 0] = [3, 0] × 0.85. With pivot 1.2 this
            // gives 1.32, 1.386, 1.2 and 1.02.
            if (Matrice_Performances[0, 0] == 0)
                Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * f_PerfTempAmontNM3;
            if (Matrice_Performances[3, 0] == 0)
                Matrice_Performances[3, 0] = Matrice_Performances[2, 0] * f_PerfTempAvalNM3;
            if (Matrice_Performances[4, 0] == 0)
                Matrice_Performances[4, 0] = Matrice_Performances[3, 0] * f_PerfTempAvalNM5;
            // Column 1 comes from column 0 times 1.05, except row 0, which copies the
            // already-derived [1, 1] instead of scaling [0, 0]. With the numbers above, [1, 1] =
            // [0, 1] = 1.386 and [2, 1] = 1.26.
            if (Matrice_Performances[1, 1] == 0)
                Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * f_PerfTempAmontm1NM2;
            if (Matrice_Performances[0, 1] == 0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            if (Matrice_Performances[2, 1] == 0)
                Matrice_Performances[2, 1] = Matrice_Performances[2, 0] * f_PerfTempAmontm1NM2;
            if (Matrice_Performances[3, 1] == 0)
                Matrice_Performances[3, 1] = Matrice_Performances[3, 0] * f_PerfTempAmontm1NM2;
            if (Matrice_Performances[4, 1] == 0)
                Matrice_Performances[4, 1] = Matrice_Performances[4, 0] * f_PerfTempAmontm1NM2;
            // Rows 0 and 1 stay flat beyond column 1 because columns 2 to 4 copy column 1, so both
            // rows read 1.386 across in the example.
            for (ii = 0; ii < 2; ii++)
            {
                if (Matrice_Performances[ii, 2] == 0)
                    Matrice_Performances[ii, 2] = Matrice_Performances[ii, 1];
                if (Matrice_Performances[ii, 3] == 0)
                    Matrice_Performances[ii, 3] = Matrice_Performances[ii, 1];
                if (Matrice_Performances[ii, 4] == 0)
                    Matrice_Performances[ii, 4] = Matrice_Performances[ii, 1];
            }
            // Rows 2 to 4 keep rising by 1.05 per column, each step reading the column just
            // filled. For pivot 1.2, row 2 goes 1.26, 1.323, 1.389, 1.459.
            for (ii = 2; ii < lNb_lgn_GU; ii++)
            {
                if (Matrice_Performances[ii, 2] == 0)
                    Matrice_Performances[ii, 2] = Matrice_Performances[ii, 1] * f_PerfTempAmontP1NM2;
                if (Matrice_Performances[ii, 3] == 0)
                    Matrice_Performances[ii, 3] = Matrice_Performances[ii, 2] * f_PerfTempAmontP2NM2;
                if (Matrice_Performances[ii, 4] == 0)
                    Matrice_Performances[ii, 4] = Matrice_Performances[ii, 3] * f_PerfTempAmontP3NM2;
            }
            //// Valeurs de la combinaison nominale
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * f_PabsTempAmon12;
            // Absorbed-power column 0 is derived from the pivot in the same outward order as
            // performance, but with factors of 1.0, so each missing cell takes the value it is
            // chained from.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * f_PabsTempAmonm1;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * f_PabsTempAmon32;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] * f_PabsTempAmon42;
            // Across each row, columns 1 to 4 chain from column 0, so column 0 must be complete
            // first. In scalar mode the whole matrix ends equal to Val_Pabs. In mode 1 a supplied
            // cell is kept and becomes the source for missing cells to its right.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 0] * f_PabsTempAvalNM3;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 1] * f_PabsTempAvalP1;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 2] * f_PabsTempAvalP2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 3] * f_PabsTempAvalP3;
            }
            // Runs only after every derivation, so the chains and the floors above work in input
            // units. In scalar mode Val_Pabs 10 ends as 10000 in every cell.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                for (jj = 0; jj < lNb_col_GU; jj++)
                {
                    //// Conversion : kW en W
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, jj] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, jj] * 1000;
                }
            }
            // // Valeurs de la combinaison nominale
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * f_PpcauxTempAmon12;
            // Auxiliary power uses the same column-0 chain as absorbed power, all with factor 1.0,
            // so each missing cell copies the cell it is chained from.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * f_PpcauxTempAmonm1;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * f_PpcauxTempAmon32;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Matrice_Puissance_Auxi_Pleine_Charge[3, 0] * f_PpcauxTempAmon42;
            // Row fill reads column 0, which the statements above must have completed first.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 1] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 0] * f_PpcauxTempAmonm1NM1;
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 2] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 1] * f_PpcauxTempAmonP1NM1;
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 3] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 3] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 2] * f_PpcauxTempAmonP2NM1;
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 4] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 3] * f_PpcauxTempAmonP3NM1;
            }
            // This conversion comes after the 0.9 COR scaling and the floors, so a floored pivot
            // of 0.25 ends as 250.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                for (jj = 0; jj < lNb_col_GU; jj++)
                {
                    ////Conversion : kW en W
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, jj] = Matrice_Puissance_Auxi_Pleine_Charge[ii, jj] * 1000;
                }
            }
        }

        /// <summary>
        /// Same pipeline as the method above on a 5-row by 4-column grid, with the pivot at [2, 1]
        /// (Val_Temp_Aval 45 with Val_Temp_Amont 7.5). Its derivation fills column 0 from column 1
        /// instead of starting from column 0. The shape, pivot, checkValeursDefauts and COR rules,
        /// and the scalar-mode pivot formulas, work as above apart from the pivot index and the
        /// extractor calls. Any Statut_Donnee other than 1 or 2 again yields all-zero matrices.
        /// </summary>
        public void Create_Matrices_Gahp_eau_eau_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc,
            double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
            int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Here the multipliers applied to rows 3 and 4 and to column 0 are 0.95, while those
            // applied toward columns 2 and 3 are 1.05. All power factors are 1.0.
            double f_PerfTempAmontNM3 = 1.05;
            double f_PerfTempAvalNM3 = 0.95;
            double f_PerfTempAvalNM5 = 0.95;
            double f_PabsTempAmon12 = 1.0;
            double f_PabsTempAmonm1 = 1.0;
            double f_PabsTempAmon32 = 1.0;
            double f_PabsTempAmon42 = 1.0;
            double f_PpcauxTempAmon12 = 1.0;
            double f_PpcauxTempAmonm1 = 1.0;
            double f_PpcauxTempAmon32 = 1.0;
            double f_PpcauxTempAmon42 = 1.0;
            double f_PerfTempAmontm1NM1 = 0.95;
            double f_PerfTempAmontP1NM1 = 1.05;
            double f_PerfTempAmontP2NM1 = 1.05;
            double f_PabsTempAmonm1NM1 = 1.0;
            double f_PabsTempAmonP1NM1 = 1.0;
            double f_PabsTempAmonP2NM1 = 1.0;
            double f_PpcauxTempAmonm1NM1 = 1.0;
            double f_PpcauxTempAmonP1NM1 = 1.0;
            double f_PpcauxTempAmonP2NM1 = 1.0;
            int ii;
            int jj;

            // Four columns, so every index in this method treats column 3 as the last. In mode 1
            // the caller matrices must be 5 by 4.
            Val_Temp_Amont = new double[4] { 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval = new double[5] { 30, 35, 45, 50, 60 };

            var lNb_col_GU = Val_Temp_Amont.Length;
            var lNb_lgn_GU = Val_Temp_Aval.Length;

            Matrice_Performances = new double[lNb_lgn_GU, lNb_col_GU];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lNb_lgn_GU, lNb_col_GU];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lNb_lgn_GU, lNb_col_GU];

            if (Statut_Donnee == 1)
            {
                if (!(GUE.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des performances doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(GUE.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des performances doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Pabs.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Pabs.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (!(COR.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(COR.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Paux_pc.GetLength(0) == lNb_lgn_GU))
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNb_lgn_GU + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (!(Paux_pc.GetLength(1) == lNb_col_GU))
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lNb_col_GU + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }

            if (Statut_Donnee == 1)
            {
                // The pivot checked in each caller matrix is [2, 1] here, not [2, 0].
                if (Pabs[2, 1] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 1] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 1] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // Defaults come from extractTemps_Aval_Eau_Eau and extractTemps_Amont_Eau_Eau; the
                // check and throw behaviour that follows matches the method above.
                var lVal_Defaut_Temps_Aval = extractTemps_Aval_Eau_Eau(lChoix_Temps_Aval);
                var lVal_Defaut_Temps_Amont = extractTemps_Amont_Eau_Eau(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lVal_Defaut_Temps_Aval, lVal_Defaut_Temps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // As above, a throw from this point on leaves the ref outputs already replaced.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = GUE[i, j];
                }
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                }

                // COR 2 scales performance by 0.9, other values are allowed only on zero cells,
                // and absorbed power is never scaled.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1)
                        {
                            if (!(Matrice_Performances[i, j] == 0))
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
                // Separate auxiliary pass, with the same ordering consequence as in the method
                // above.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if (COR[i, j] != 1)
                        {
                            if (!(Matrice_Puissance_Auxi_Pleine_Charge[i, j] == 0))
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Scalar mode writes all three pivots to [2, 1] using the same formulas as the
                // method above.
                if (!(Val_Pabs == 0))
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // For example, Val_GUE 1.5 capped at GUE_util_max 1.4 gives 1.2.
                    Matrice_Performances[2, 1] = System.Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[2, 1] = 0.8 * GUE_util_max;
                }
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    // The 1.67% floor uses Val_Pabs before the ×1000 step, so both terms are in
                    // the same input units.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = System.Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    // With Val_Pabs 20 this is max(0.25, 0.4) = 0.4, ending as 400.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = System.Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }

            // Valeurs de la combinaison nominale
            if (Matrice_Performances[1, 1] == 0)
                Matrice_Performances[1, 1] = Matrice_Performances[2, 1] * f_PerfTempAmontNM3;
            // Column 1 is filled from the pivot: [1, 1] = pivot × 1.05 with [0, 1] copying it, [3,
            // 1] = pivot × 0.95 and [4, 1] = [3, 1] × 0.95. With pivot 1.2 this gives 1.26, 1.26,
            // 1.14 and 1.083. The loop below needs all of column 1 filled first.
            if (Matrice_Performances[0, 1] == 0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            if (Matrice_Performances[3, 1] == 0)
                Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * f_PerfTempAvalNM3;
            if (Matrice_Performances[4, 1] == 0)
                Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * f_PerfTempAvalNM5;

            // One pass per row fills column 0 as column 1 × 0.95 and chains columns 2 and 3 by ×
            // 1.05. Row 2, for example, becomes 1.14, 1.2, 1.26, 1.323.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                if (Matrice_Performances[ii, 0] == 0)
                    Matrice_Performances[ii, 0] = Matrice_Performances[ii, 1] * f_PerfTempAmontm1NM1;
                // These four statements do not depend on ii and take effect on the first pass,
                // before the ×1.05 lines. Rows 0 and 1 therefore get flat copies of column 1 (1.26
                // across in the example) instead of the rising chain. On later passes these cells
                // are already nonzero and do not change.
                if (Matrice_Performances[0, 2] == 0)
                    Matrice_Performances[0, 2] = Matrice_Performances[0, 1];
                if (Matrice_Performances[1, 2] == 0)
                    Matrice_Performances[1, 2] = Matrice_Performances[1, 1];
                if (Matrice_Performances[0, 3] == 0)
                    Matrice_Performances[0, 3] = Matrice_Performances[0, 1];
                if (Matrice_Performances[1, 3] == 0)
                    Matrice_Performances[1, 3] = Matrice_Performances[1, 1];
                // For rows 0 and 1 these cells were set just above, so only rows 2 to 4 get the
                // 1.05 chain, each step reading the column just written.
                if (Matrice_Performances[ii, 2] == 0)
                    Matrice_Performances[ii, 2] = Matrice_Performances[ii, 1] * f_PerfTempAmontP1NM1;
                if (Matrice_Performances[ii, 3] == 0)
                    Matrice_Performances[ii, 3] = Matrice_Performances[ii, 2] * f_PerfTempAmontP2NM1;
            }

            // Valeurs de la combinaison nominale
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * f_PabsTempAmon12;
            // Absorbed-power column 1 follows the same pattern as performance but with factors of
            // 1.0, so each missing cell equals the cell it is chained from.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * f_PabsTempAmonm1;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * f_PabsTempAmon32;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * f_PabsTempAmon42;
            // Column 0 and columns 2 and 3 then chain from column 1 within each row. In scalar
            // mode every cell equals Val_Pabs, for example 10 before the conversion below and
            // 10000 after.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 1] * f_PabsTempAmonm1NM1;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 1] * f_PabsTempAmonP1NM1;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ii, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, 2] * f_PabsTempAmonP2NM1;
            }
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                for (jj = 0; jj < lNb_col_GU; jj++)
                {
                    ////Conversion : kW en W
                    Matrice_Puissance_Absorbee_Pleine_Charge[ii, jj] = Matrice_Puissance_Absorbee_Pleine_Charge[ii, jj] * 1000;
                }
            }

            // Valeurs de la combinaison nominale
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 1] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * f_PpcauxTempAmon12;
            // Auxiliary power uses the same column-1 and row chains, all with factor 1.0. A
            // supplied nonzero cell is kept and becomes the source for its neighbours in the
            // chain.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 1] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 1] = Matrice_Puissance_Auxi_Pleine_Charge[1, 1] * f_PpcauxTempAmonm1;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 1] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * f_PpcauxTempAmon32;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 1] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Matrice_Puissance_Auxi_Pleine_Charge[3, 1] * f_PpcauxTempAmon42;
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 0] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 0] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 1] * f_PpcauxTempAmonm1NM1;
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 2] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 1] * f_PpcauxTempAmonP1NM1;
                if (Matrice_Puissance_Auxi_Pleine_Charge[ii, 3] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, 3] = Matrice_Puissance_Auxi_Pleine_Charge[ii, 2] * f_PpcauxTempAmonP2NM1;
            }
            // Converted last, after the COR scaling and the pivot floors, so in scalar mode a
            // floored pivot of 0.25 becomes 250 in every cell.
            for (ii = 0; ii < lNb_lgn_GU; ii++)
            {
                for (jj = 0; jj < lNb_col_GU; jj++)
                {
                    ////Conversion : kW en W
                    Matrice_Puissance_Auxi_Pleine_Charge[ii, jj] = Matrice_Puissance_Auxi_Pleine_Charge[ii, jj] * 1000;
                }
            }
        }
    }
}
