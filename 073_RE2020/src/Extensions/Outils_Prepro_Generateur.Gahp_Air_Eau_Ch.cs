/*
 * Fills three matrices for a generator on a fixed grid: performance, full-load absorbed power and
 * full-load auxiliary power. Rows follow the downstream temperatures and columns the upstream
 * temperatures. Each method sets its grid axes, then takes one of two paths. It either copies
 * caller matrices after checking their shape, pivot cell and certification codes, or seeds only
 * pivot cell [2,3] from scalar inputs. Cells still at zero are then filled outward from the pivot
 * with fixed ratios, in an order that matters, and both power matrices are multiplied by 1000
 * last. The two methods differ mainly in grid rows, downstream selector helper and how ratios map
 * to cells.
 */
using System;

namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Works on a 4-row by 5-column grid. Statut_Donnee 1 reads the Pabs, GUE, Paux_pc and COR
        /// matrices; Statut_Donnee 2 reads only the scalar pivot values. Any other value leaves all
        /// three outputs at zero, because every later step only derives from or scales existing
        /// cells. Errors are raised as InputDataException, and by then the ref outputs have already
        /// been replaced with new arrays.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_classique_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot,
            double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc,
            double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR,
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Ratios that derive a missing cell from a neighbour. The _Pabs ones serve both power
            // matrices, and most of them are 1.0, so those cells simply repeat their neighbour.
            // Changing a ratio changes every cell derived after it in the chain.
            double Coef_35V30V = 0.90;
            double Coef_40V30V = 0.85;
            double Coef_30V12 = 0.95;
            double Coef_30V10 = 1.15;
            double Coef_25V12 = 1.15;
            double Coef_60V30V = 0.95;
            double Coef_35V30V_Pabs = 1.0;
            double Coef_40V30V_Pabs = 1.03;
            double Coef_50V30V_Pabs = 1.06;
            double Coef_30V12_Pabs = 1.0;
            double Coef_30V10_Pabs = 1.0;
            double Coef_60V30V_Pabs = 1.0;
            double Coef_25V12_Pabs = 1.0;
            double Coef_25V7_Pabs = 1.0;
            double Coef_30V2_Pabs = 1.0;
            double Coef_30V7_Pabs = 1.0;
            double Coef_35V7_Pabs = 1.0;
            double Coef_40V7_Pabs = 1.0;
            double Coef_50V7_Pabs = 1.0;
            double Coef_60V7_Pabs = 1.0;

            // The axes go back to the caller through the ref parameters. Index 2 downstream and
            // index 3 upstream (45 and 7 here) locate the pivot cell used by both input modes.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[] { 30, 35, 45, 50 };
            int Nbr_T_Amont = Val_Temp_Amont.Length;
            int Nbr_T_Aval = Val_Temp_Aval.Length;
            // New zeroed arrays replace whatever the caller passed, so a zero cell means "not yet
            // known" to the filling passes below.
            Matrice_Performances = new double[Nbr_T_Aval, Nbr_T_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nbr_T_Aval, Nbr_T_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Nbr_T_Aval, Nbr_T_Amont];

            // Shape checks come first so that the index-based copies and the [2,3] reads below
            // stay in range. They run only for matrix input, since Statut_Donnee 2 never reads
            // these matrices.
            if (Statut_Donnee == 1)
            {

                if (GUE.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des performances doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des performances doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }
            

                if (Statut_Donnee == 1)
                {
                    // The pivot is required in each supplied value matrix because every missing
                    // cell is derived from it, directly or through a chain. COR has no pivot
                    // check.
                    if (Pabs[2, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                    if (GUE[2, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    if (Paux_pc[2, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                    // The two selectors are turned into temperature lists, which the check
                    // compares with the grid axes. A false result for any matrix stops the method
                    // with that matrix named in the message.
                    double[] extractTemps_Aval = extractTemps_Aval_Air_Eau_Classique(lChoix_Temps_Aval);
                    double[] extractTemps_Amont = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);
                    if (checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                    if (checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                    if (checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                    if (checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                    // Copies cell by cell into the new arrays, so the derating and scaling below
                    // never alter the caller's Pabs, GUE or Paux_pc.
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

                    // COR 2 takes 10 percent off the performance cell (1.5 becomes 1.35), and COR
                    // 1 leaves it unchanged. Any other code is accepted only where the performance
                    // cell is zero, so unused cells may carry 0. This runs before filling, so
                    // cells derived from a derated pivot inherit the derating.
                    for (int i = 0; i < COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < COR.GetLength(1); j++)
                        {
                            if (COR[i, j] == 2)
                                Matrice_Performances[i, j] *= 0.9;
                            else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0)) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

                        }
                    }
                    // Same rule for auxiliary power. Because the performance loop runs first, a
                    // bad code beside a nonzero performance cell is reported there even when the
                    // auxiliary cell is zero.
                    for (int i = 0; i < COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < COR.GetLength(1); j++)
                        {
                            if (COR[i, j] == 2)
                                Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 0.9;
                            else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

                        }
                    }
                }
                else if (Statut_Donnee == 2)
                {
                    // Only cell [2,3] of each matrix is set here; every other cell stays zero and
                    // comes from the filling passes. Val_Pabs must be nonzero, and it is reused as
                    // the basis of the auxiliary floor.
                    if (Val_Pabs != 0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Val_Pabs;
                    }
                    else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                    // A declared value is cut to 80 percent and capped: Val_GUE 1.5 with
                    // GUE_util_max 1.4 gives min(1.2, 1.4) = 1.2. Without a declared value, 80
                    // percent of the cap is used, giving 1.12 in the same case.
                    if (Statut_GUE_Pivot == 1)
                    {
                        if (Val_GUE == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                        Matrice_Performances[2, 3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                    }
                    else
                    {
                        Matrice_Performances[2, 3] = 0.8 * GUE_util_max;
                    }
                    // A declared auxiliary value is raised by 20 percent, but kept at least 0.0416
                    // times Val_Pabs: 0.3 with Val_Pabs 10 gives max(0.36, 0.416) = 0.416. Without
                    // one, the value is 0.5 or 5 percent of Val_Pabs, whichever is larger:
                    // Val_Pabs 10 gives 0.5 and Val_Pabs 20 gives 1.0.
                    if (Statut_Paux_Pivot == 1)
                    {
                        if (Val_Paux_pc == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                        Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                    }
                    else
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(0.5, 0.05 * Val_Pabs);
                    }
                }

                // Filling only touches cells equal to zero, so supplied values are kept and a
                // supplied zero counts as missing. Column 3 is completed first because the row
                // pass below starts from column 3 of each row. With a 1.5 pivot, row 1 gets 1.725,
                // row 0 copies it and row 3 gets 1.425.
                if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * Coef_25V12;
                if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
                if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Coef_60V30V;
                // Each row is filled leftward, each cell from its right neighbour, so the order 2,
                // 1, 0 is required. Row 2 with 1.5 gives 1.425 in column 2, 1.21125 in column 1
                // and 1.090125 in column 0.
                for (int i = 0; i < Nbr_T_Aval; i++)
                {
                    if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Coef_30V12;
                    if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * Coef_40V30V;
                    if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Coef_35V30V;
                    // These fixed cells are handled in the first iteration, before the general
                    // rule reaches rows 0 and 1. Those rows therefore copy column 3 into column 4
                    // without the 1.15 factor, and later iterations find the cells nonzero. Row 2
                    // with 1.5 gets 1.725 instead.
                    if (Matrice_Performances[0, 4] == 0) Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                    if (Matrice_Performances[1, 4] == 0) Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
                    if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Coef_30V10;

                }
                // Absorbed power follows the same pattern with its own ratios. All column-3 ratios
                // here are 1.0, so missing cells in rows 0, 1 and 3 repeat the pivot.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Coef_25V12_Pabs;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_25V7_Pabs;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Coef_60V30V_Pabs;
                for (int i = 0; i < Nbr_T_Aval; i++)
                {

                    // With pivot 10, column 2 becomes 10.6, column 1 becomes 10.918, column 0
                    // stays 10.918 and column 4 is 10.
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_50V30V_Pabs;
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Coef_40V30V_Pabs;
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_35V30V_Pabs;
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_30V10_Pabs;

                }
                // Multiplying by 1000 after filling makes the ratios act on the input magnitudes,
                // so pivot 10 ends as 10000 and 10.6 as 10600. Supplied and derived cells are
                // scaled alike; the performance matrix is not scaled.
                for (int i = 0; i < Nbr_T_Aval; i++)
                {
                    for (int j = 0; j < Nbr_T_Amont; j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }

                // Auxiliary power is filled in the same order, but every ratio used here is 1.0.
                // Each missing cell repeats its neighbour, so with Statut_Donnee 2 the whole
                // matrix equals the pivot.
                if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Coef_30V2_Pabs;
                if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Coef_25V7_Pabs;
                if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Coef_30V7_Pabs;
                for (int i = 0; i < Nbr_T_Aval; i++)
                {

                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Coef_50V7_Pabs;
                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Coef_40V7_Pabs;
                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Coef_35V7_Pabs;
                    if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Coef_60V7_Pabs;

                }
                // Scaled by 1000 like absorbed power; with Statut_Donnee 2 and a 0.416 pivot,
                // every cell becomes 416.
                for (int i = 0; i < Nbr_T_Aval; i++)
                {
                    for (int j = 0; j < Nbr_T_Amont; j++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
        }

        /// <summary>
        /// Same procedure on a 5-row grid whose last row is a higher downstream temperature. Extra
        /// row 4 is filled in column 3 from row 3 before the row passes, and the power matrices map
        /// ratios to cells differently. Matrix input must be 5 by 5, and any Statut_Donnee other
        /// than 1 or 2 again leaves all outputs at zero.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_haute_temperature_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot,
            double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc,
            double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR,
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            double Coef_35V30V = 0.90;
            double Coef_40V30V = 0.85;
            double Coef_30V12 = 0.95;
            double Coef_30V10 = 1.15;
            double Coef_25V12 = 1.15;
            double Coef_60V30V = 0.95;
            // Ratio for the added row only: performance cell [4,3] is 0.8 times cell [3,3].
            double Coef_50V30V = 0.8;
            double Coef_35V30V_Pabs = 1.0;
            double Coef_40V30V_Pabs = 1.0;
            double Coef_50V30V_Pabs = 1.03;
            double Coef_60V30V_Pabs = 1.06;
            double Coef_30V12_Pabs = 1.0;
            double Coef_30V10_Pabs = 1.0;
            double Coef_25V12_Pabs = 1.0;
            double Coef_50V30V_Pabs_Aux = 1.0;
            double Coef_60V30V_Pabs_Aux = 1.0;
            double Coef_25V7_Pabs = 1.0;
            double Coef_30V2_Pabs = 1.0;
            double Coef_30V7_Pabs = 1.0;
            double Coef_35V7_Pabs = 1.0;
            double Coef_40V7_Pabs = 1.0;
            double Coef_50V7_Pabs = 1.0;
            double Coef_60V7_Pabs = 1.0;


            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            // The pivot stays at [2,3] (downstream 45, upstream 7), so Statut_Donnee 2 seeds the
            // same cell as on the 4-row grid.
            Val_Temp_Aval = new double[] { 30, 35, 45, 50, 60 };
            int Nbr_T_Amont = Val_Temp_Amont.Length;
            int Nbr_T_Aval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[Nbr_T_Aval, Nbr_T_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nbr_T_Aval, Nbr_T_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Nbr_T_Aval, Nbr_T_Amont];

            // Shapes are checked against 5 rows here, so a 4-row matrix built for the other grid
            // is rejected.
            if (Statut_Donnee == 1)
            {

                if (GUE.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des performances doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des performances doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != Nbr_T_Aval) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nbr_T_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != Nbr_T_Amont) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nbr_T_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }

            if (Statut_Donnee == 1)
            {
                if (Pabs[2, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 3] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // Uses the high-temperature downstream selector. The upstream selector and the
                // consistency check are the same as on the 4-row grid.
                double[] extractTemps_Aval = extractTemps_Aval_Air_Eau_haute_temperature(lChoix_Temps_Aval);
                double[] extractTemps_Amont = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);
                if (checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, extractTemps_Aval, extractTemps_Amont) == false) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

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

                // Same certification rule as before: code 2 takes 10 percent off performance and
                // auxiliary cells, code 1 keeps them, and other codes are allowed only beside zero
                // cells.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] *= 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0)) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

                    }
                }
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Seeding rules and floors match the 4-row grid. Only [2,3] is set, so the other
                // 24 cells of each matrix come from the passes below.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Val_Pabs;
                }
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[2, 3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[2, 3] = 0.8 * GUE_util_max;
                }
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Math.Max(0.5, 0.05 * Val_Pabs);
                }
            }

            // Column 3 now has five rows. With a 1.5 pivot, rows 1 and 0 get 1.725, row 3 gets
            // 1.425 and row 4 gets 1.14; row 4 is chained from row 3, so row 3 must be filled
            // first.
            if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * Coef_25V12;
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Coef_60V30V;
            if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Coef_50V30V;

            // The row pass matches the 4-row grid, including the direct copy into column 4 for
            // rows 0 and 1. Row 4 with 1.14 gives 1.083, 0.92055 and 0.828495 in columns 2, 1 and
            // 0, and 1.311 in column 4.
            for (int i = 0; i < Nbr_T_Aval; i++)
            {
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Coef_30V12;
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * Coef_40V30V;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Coef_35V30V;
                if (Matrice_Performances[0, 4] == 0) Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                if (Matrice_Performances[1, 4] == 0) Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Coef_30V10;
            }
            // Every column-3 ratio used here is 1.0, so missing cells in rows 0, 1, 3 and 4 repeat
            // the pivot. Row 4 is chained from row 3, which is therefore filled first.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Coef_30V10_Pabs;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_30V7_Pabs;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Coef_25V12_Pabs;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Coef_25V7_Pabs;
            for (int i = 0; i < Nbr_T_Aval; i++)
            {

                // The 1.06 and 1.03 ratios come from differently named variables than on the 4-row
                // grid, so pivot 10 still yields 10.6, 10.918, 10.918 and 10 across columns 2, 1,
                // 0 and 4.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_60V30V_Pabs;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Coef_50V30V_Pabs;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_35V30V_Pabs;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_30V10_Pabs;

            }
            // Scaled after filling so the ratios act on input magnitudes; all 25 cells are
            // multiplied.
            for (int i = 0; i < Nbr_T_Aval; i++)
            {
                for (int j = 0; j < Nbr_T_Amont; j++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
            }

            // All ratios in this auxiliary fill are 1.0. With Statut_Donnee 2 every cell ends
            // equal to the pivot; with matrix input, each missing cell copies its neighbour in the
            // chain.
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Coef_30V10_Pabs;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Coef_30V7_Pabs;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Coef_50V30V_Pabs_Aux;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Coef_60V30V_Pabs_Aux;
            for (int i = 0; i < Nbr_T_Aval; i++)
            {

                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Coef_40V30V_Pabs;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Coef_35V30V_Pabs;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Coef_35V30V_Pabs;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Coef_30V10_Pabs;

            }
            // Scaled by 1000 like absorbed power, so a 0.5 pivot from the Statut_Donnee 2 floor
            // becomes 500 in every cell.
            for (int i = 0; i < Nbr_T_Aval; i++)
            {
                for (int j = 0; j < Nbr_T_Amont; j++)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
            }
        }
    }
}
