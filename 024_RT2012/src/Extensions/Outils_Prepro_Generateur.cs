/*
 * Builds two matrices for a generator, Matrice_Performances and
 * Matrice_Puissance_Absorbee_Pleine_Charge, on fixed temperature grids, with one method for each
 * of three grid layouts. Each method replaces the caller's temperature axes through ref and
 * allocates matrices with one row per Aval temperature and one column per Amont temperature. It
 * then fills them either from caller matrices (Statut_Donnee 1, after size, pivot, unused-cell and
 * COR checks) or from a single pivot value (Statut_Donnee 2). Every cell still at zero is then
 * derived by multiplying a reference cell by a fixed ratio, first down the pivot's column and then
 * across each row, so the order of those blocks matters. Finally the absorbed-power matrix is
 * multiplied by 1000, and invalid input raises InputDataException.
 */
using System;
using System.Linq;
using System.Linq.Expressions;

namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Backing field for InstancePartagee; it stays null until the property is first read.
        /// </summary>
        static Outils_Prepro_Generateur _instance = null;

        /// <summary>
        /// Returns one shared instance, created on first read. The methods shown read and write
        /// only their parameters, so an instance created directly with new gives the same results.
        /// </summary>
        [Obsolete("ne plus utiliser ce singleton mais, il est préférable d'instancier cette classe")]
        public static Outils_Prepro_Generateur InstancePartagee
        {
            get
            {
                // Lazy creation: the first read builds the instance, and later reads reuse it.
                if (_instance == null)
                    _instance = new Outils_Prepro_Generateur();

                return _instance;
            }
        }


        /// <summary>
        /// Fills 5x5 matrices for the Ch layout. Val_Temp_Amont and Val_Temp_Aval are replaced by
        /// new arrays, so whatever the caller passed there is ignored. Pabs, Performance and COR
        /// are read only when Statut_Donnee is 1 and must then be non-null 5x5 arrays. The two
        /// choice codes only decide which temperatures count as required in the unused-cell checks.
        /// If Statut_Donnee is neither 1 nor 2, no cell is set, every derived cell is a multiple of
        /// zero, and both matrices come back all zero.
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_air_recycle_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max
               , double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances
               , ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Fixed ratios for the completion steps below; each one scales a reference cell to
            // fill a missing one. Ratio_Pab_7_15_Sur_35_15_1P_Pac_AAr15 is reassigned later from
            // the pivot power, so its starting value never reaches the result.
            double ValCop_35_20_2P_Pac_AAr15 = 3.5;
            double Ratio_Cop_35_15_Sur_Cop_7_20_Pac_AAr15 = 1.1;
            double Ratio_Cop_7_15_Sur_35_15_Pac_AAr15 = 0.9;
            double Ratio_Cop_35_20_1P_Sur_35_20_2P_Pac_AAr15 = 1.2;
            double Ratio_Cop_35_25_Sur_35_20_Pac_AAr15 = 1.3;
            double Ratio_Pab_35_20_2P_Pac_AAr15 = 1.05;
            double Ratio_Pab_35_20_1P_Sur_35_20_2P_Pac_AAr15 = 0.95;
            double Ratio_Pab_35_15_Sur_35_20_2P_Pac_AAr15 = 1.1;
            double Ratio_Pab_7_20_Sur_35_20_2P_Pac_AAr15 = 1.15;
            double Ratio_Pab_7_15_Sur_35_15_1P_Pac_AAr15 = 0.5;
            double Ratio_Pab_7_15_Sur_35_15_2P_Pac_AAr15 = 0.8;
            double Ratio_Pab_7_15_Sur_35_15_2P30_Pac_AAr15 = 1.25;
            double Ratio_COP_7_15_1P_Pac_AAr15 = 0.8;
            double Ratio_COP_7_15_2P_Pac_AAr15 = 0.86;
            double Ratio_COP_7_15_2P30_Pac_AAr15 = 0.95;
            double Ratio_COP_35_15_1P_Pac_AAr15 = 1.13;
            double Ratio_COP_35_15_2P_Pac_AAr15 = 0.92;

            // The axes are fixed here at 5 Amont columns and 5 Aval rows, so the pivot index
            // [nbTemp_Amont - 2, nbTemp_Aval - 2] used below works out to [3, 3].
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[] { 5, 10, 15, 20, 25 };
            int nbTemp_Amont = Val_Temp_Amont.Length;
            int nbTemp_Aval = Val_Temp_Aval.Length;
            // Both matrices start at all zero. Zero is the marker the completion steps treat as
            // missing, so any cell still at zero after the input stage gets derived.
            Matrice_Performances = new double[nbTemp_Aval, nbTemp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTemp_Aval, nbTemp_Amont];
            double lVal_Pabs;

            // Mode 1: the caller supplies full matrices. Every check runs before anything is
            // copied. If a check throws, the caller's ref variables already hold the new axes and
            // all-zero matrices, because those were assigned above.
            if (Statut_Donnee == 1)  // Données
            {
                // Each input must match the grid exactly, with one row per Aval temperature and
                // one column per Amont temperature.
                if (Performance.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot cell [3, 3] must be non-zero in both Pabs and Performance. Every
                // derived cell is ultimately a multiple of it, so a zero pivot would turn the
                // whole derived chain into zeros.
                if (Pabs[nbTemp_Amont - 2, nbTemp_Aval - 2] == 0)//valeur pivot
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[nbTemp_Amont - 2, nbTemp_Aval - 2] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // The choice codes select the required temperature lists that checkValeursDefauts
                // compares against the full axes.
                double[] lTemps_Aval = extractTemps_Aval_Air_Exterieur_Air_Recycle(lChoix_Temps_Aval);
                double[] lTemps_Amont = extractTemps_Amont_Air_Exterieur_Air_Recycle(lChoix_Temps_Amont);

                // Each of the three input matrices must pass checkValeursDefauts. A false result
                // for any of them aborts with a message that names the matrix.
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // Copy the inputs into the freshly allocated outputs, so the COR scaling and the
                // completion steps change only the outputs and never write to the caller's Pabs or
                // Performance.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }

                // COR flags each cell: 2 scales the supplied performance by 0.9 (4.0 becomes 3.6)
                // and 1 keeps it as is. This runs before completion, so if the pivot is flagged 2,
                // every cell derived from it carries the same 0.9 factor.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else
                        {
                            // Any other COR value is rejected only where the performance cell is
                            // non-zero. A zero cell may carry any COR value and will be derived
                            // later.
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2) // Valeur pivot
            {
                // Mode 2: only the pivot cell is set here, and all other cells are derived below.
                // A zero Val_Pabs throws, since the whole absorbed-power chain would otherwise be
                // zero.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[nbTemp_Amont - 2, nbTemp_Aval - 2] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // If Statut_Val_Pivot is 1, the given Val_Cop is used. Any other value ignores
                // Val_Cop and sets the pivot to 0.8 × COP_util_max, so a COP_util_max of 3 gives
                // 2.4.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // Apply the 0.8 factor first, then cap at COP_util_max: Val_Cop 4 with a cap
                    // of 3 gives min(3.2, 3) = 3, while Val_Cop 3 gives 2.4.
                    Matrice_Performances[nbTemp_Amont - 2, nbTemp_Aval - 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[nbTemp_Amont - 2, nbTemp_Aval - 2] = 0.8 * COP_util_max;
            }

            // Read the pivot power before the final ×1000 scaling, so the threshold below applies
            // to the value in input units. If neither mode ran, this is 0 and the lower ratio is
            // chosen.
            lVal_Pabs = Matrice_Puissance_Absorbee_Pleine_Charge[nbTemp_Amont - 2, nbTemp_Aval - 2];

            // The pivot power picks the ratio for column 1 of the performance fill: below 100
            // gives 0.5, and 100 or more gives 0.6. With a pivot performance of 3, [3, 1] becomes
            // 1.5 for a pivot power of 50 and 1.8 for a pivot power of 150.
            if (lVal_Pabs < 100)
                Ratio_Pab_7_15_Sur_35_15_1P_Pac_AAr15 = 0.5;
            else
                Ratio_Pab_7_15_Sur_35_15_1P_Pac_AAr15 = 0.6;

            // Calculer quelques valeurs pour compléter les matrices
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[3, 3] * Ratio_Cop_35_25_Sur_35_20_Pac_AAr15;
            // This first pass fills the pivot column (column 3) for rows 0, 1, 2 and 4 from [3,
            // 3]. It must run before the row loop, which uses column 3 of every row as its base.
            // With a pivot of 3, rows 0, 1, 2 and 4 get 3.9, 3.6, 3.3 and 2.7.
            if (Matrice_Performances[1, 3] == 0)
                Matrice_Performances[1, 3] = Matrice_Performances[3, 3] * Ratio_Cop_35_20_1P_Sur_35_20_2P_Pac_AAr15;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[3, 3] * Ratio_Cop_35_15_Sur_Cop_7_20_Pac_AAr15;
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Ratio_Cop_7_15_Sur_35_15_Pac_AAr15;

            // The second pass fills columns 1, 2 and 4 of each row from that row's column 3. Only
            // zero cells change, so supplied values and the pivot column are kept.
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Ratio_Pab_7_15_Sur_35_15_1P_Pac_AAr15;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Ratio_Pab_7_15_Sur_35_15_2P_Pac_AAr15;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Ratio_Pab_7_15_Sur_35_15_2P30_Pac_AAr15;
                // Column 0 is derived from column 1, not from column 3, so it must come after
                // column 1 is filled in the same iteration. With [3, 3] = 3 and a ratio of 0.5,
                // [3, 1] = 1.5, and then [3, 0] = 1.5 × 0.8 = 1.2.
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Ratio_COP_7_15_1P_Pac_AAr15;
            }


            // Absorbed power uses the same two-pass completion around pivot [3, 3], with column 3
            // first. With a pivot of 2, rows 0, 1, 2 and 4 get 2.3, 2.2, 2.1 and 1.9.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Ratio_Pab_7_20_Sur_35_20_2P_Pac_AAr15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Ratio_Pab_35_15_Sur_35_20_2P_Pac_AAr15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Ratio_Pab_35_20_2P_Pac_AAr15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Ratio_Pab_35_20_1P_Sur_35_20_2P_Pac_AAr15;

            // Across each row, columns 1, 2 and 4 come from column 3. With [3, 3] = 2, they become
            // 1.72, 1.9 and 2.26.
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_COP_7_15_2P_Pac_AAr15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_COP_7_15_2P30_Pac_AAr15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_COP_35_15_1P_Pac_AAr15;
                // As with performance, column 0 depends on column 1 already being filled: 1.72 ×
                // 0.92 = 1.5824.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Ratio_COP_35_15_2P_Pac_AAr15;
            }

            //Puissance_Pabs
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                // Every absorbed-power cell is multiplied by 1000 only after all the ratios are
                // applied, so the threshold of 100 above reads the unscaled pivot. Performance
                // values are not scaled.
                for (int j = 0; j < nbTemp_Amont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }


        /// <summary>
        /// Same pattern as the Ch method, on a grid of 4 rows by 5 columns (Aval 22, 27, 32, 37;
        /// Amont 5 to 45). The pivot is fixed at [1, 3] rather than computed from the axis lengths.
        /// There is no power threshold here, and every non-pivot column of a row is derived
        /// directly from column 3.
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_air_recycle_Fr(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max
              , double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances
              , ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Fixed ratios for the completion steps; each one scales a reference cell to fill a
            // zero one.
            double ValCop_27_35_4P_Pac_AAr15 = 2.7;
            double Ratio_Cop_27_22_Sur_27_35_Pac_AAr15 = 0.9;
            double Ratio_Cop_27_45_Sur_27_35_Pac_AAr15 = 1.075;
            double Ratio_Cop_27_32_Sur_27_35_Pac_AAr15 = 1.15;
            double Ratio_Cop_17_35_Sur_27_35_Pac_AAr15 = 1.2;
            double Ratio_Cop_37_45_Sur_37_35_Pac_AAr15 = 1.4;
            double Ratio_Cop_37_27_Sur_37_35_Pac_AAr15 = 1.6;
            double Ratio_Cop_7_35_Sur_37_35_Pac_AAr15 = 0.8;
            double Ratio_Cop_7_45_Sur_7_35_Pac_AAr15 = 1.1;
            double Ratio_Cop_7_27_Sur_7_35_Pac_AAr15 = 1.2;
            double Ratio_Cop_7_22_Sur_7_35_Pac_AAr15 = 1.3;
            double Ratio_Cop_37_35_Sur_37_32_Pac_AAr15 = 0.9;
            double Ratio_Cop_27_35_Sur_27_32_Pac_AAr15 = 0.95;
            double Ratio_Cop_37_32_Sur_27_32_Pac_AAr15 = 1.05;
            double Ratio_COP_7_22_Sur_27_32_Pac_AAr15 = 1.1;

            // Replaces the caller's axis arrays. The matrices below get 4 rows (Aval) and 5
            // columns (Amont), so supplied matrices must be 4x5.
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[] { 22, 27, 32, 37 };
            int nbTemp_Amont = Val_Temp_Amont.Length;
            int nbTemp_Aval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[nbTemp_Aval, nbTemp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTemp_Aval, nbTemp_Amont];
            double lVal_Pabs;

            // Mode 1 runs the same size, pivot, unused-cell and COR checks as the Ch method,
            // against the 4x5 grid.
            if (Statut_Donnee == 1)  // Données
            {
                if (Performance.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot here is the fixed cell [1, 3]. Every derived cell in both matrices is
                // a multiple of it, so it must be non-zero.
                if (Pabs[1, 3] == 0)//valeur pivot
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[1, 3] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // The _Fr extractors supply the required temperature lists for this grid to the
                // unused-cell checks.
                double[] lTemps_Aval = extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
                double[] lTemps_Amont = extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);

                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }

                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // Same COR rule: 2 scales by 0.9, 1 keeps the value, and anything else
                        // throws only on a non-zero performance cell.
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else
                        {
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2) // Valeur pivot
            {
                if (Val_Pabs != 0)
                {
                    // Mode 2 sets only the pivot [1, 3], and a zero Val_Pabs is rejected.
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The pivot performance is 0.8 × Val_Cop capped at COP_util_max. For example,
                    // Val_Cop 2.5 with a cap of 3 gives 2.
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[1, 3] = 0.8 * COP_util_max;
            }

            lVal_Pabs = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];

            // Calculer quelques valeurs pour compléter les matrices
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Ratio_Cop_27_22_Sur_27_35_Pac_AAr15;
            // Column 3 is filled for rows 0, 2 and 3 from [1, 3] before the row loop needs it.
            // With a pivot of 2, [0, 3] = 1.8, [2, 3] = 2.15 and [3, 3] = 2.3.
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Ratio_Cop_27_45_Sur_27_35_Pac_AAr15;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * Ratio_Cop_27_32_Sur_27_35_Pac_AAr15;

            // Each row's remaining columns come straight from its column 3, so their order inside
            // this loop does not change the result. With [1, 3] = 2, columns 1, 2, 4 and 0 become
            // 2.8, 2.4, 1.6 and 3.2.
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Ratio_Cop_37_45_Sur_37_35_Pac_AAr15;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Ratio_Cop_17_35_Sur_27_35_Pac_AAr15;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Ratio_Cop_7_35_Sur_37_35_Pac_AAr15;
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * Ratio_Cop_37_27_Sur_37_35_Pac_AAr15;
            }

            // Absorbed power uses the same pivot [1, 3]. With a pivot of 1, [0, 3] = 0.95, [2, 3]
            // = 1.05 and [3, 3] = 1.1.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Ratio_Cop_27_35_Sur_27_32_Pac_AAr15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Ratio_Cop_37_32_Sur_27_32_Pac_AAr15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Ratio_COP_7_22_Sur_27_32_Pac_AAr15;

            // The row pass for power also reads only column 3. With [1, 3] = 1, columns 1, 2, 4
            // and 0 become 1.2, 1.1, 0.9 and 1.3.
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Cop_7_27_Sur_7_35_Pac_AAr15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Cop_7_45_Sur_7_35_Pac_AAr15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Cop_37_35_Sur_37_32_Pac_AAr15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Cop_7_22_Sur_7_35_Pac_AAr15;
            }

            //Puissance_Pabs
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                // Final ×1000 on every power cell, applied after completion; performance is left
                // as is.
                for (int j = 0; j < nbTemp_Amont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        /// <summary>
        /// Same two-mode build, on a grid of 7 rows by 5 columns (Aval 5 to 65, Amont -6.5 to
        /// 13.5), with pivot [4, 1]. It takes no temperature-choice codes and does not call
        /// checkValeursDefauts, so in mode 1 every non-zero supplied value is kept wherever it
        /// sits.
        /// </summary>
        public void Create_Matrices_Pac_eau_glycolee_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max
                   , double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances
                   , ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge)
        {
            // Fixed ratios for completing column 1 from the pivot and then the other columns from
            // column 1.
            double Ratio_Cop_m6_15_Sur_m15_15_Pac_EgEe = 1.1;
            double Ratio_Cop_0_34_Sur_0_15_Pac_EgEe = 1.2;
            double Ratio_Cop_10_15_Sur_0_15_Pac_EgEe = 0.9;
            double Ratio_Cop_0_45_Sur_0_15_Pac_EgEe = 1.3;
            double Ratio_Cop_0_65_Sur_0_15_Pac_EgEe = 1.2;
            double Ratio_Cop_10_34_Sur_10_15_Pac_EgEe = 1.4;
            double Ratio_Cop_10_25_Sur_10_15_Pac_EgEe = 0.8;
            double Ratio_Cop_10_55_Sur_10_15_Pac_EgEe = 1.6;
            double Ratio_Cop_25_15_Sur_10_15_Pac_EgEe = 0.6;
            double Ratio_Cop_25_65_Sur_25_15_Pac_EgEe = 1.8;
            double Ratio_Cop_30_15_Sur_25_15_Pac_EgEe = 0.9;
            double Ratio_Cop_30_25_Sur_25_15_Pac_EgEe = 1.1;
            double Ratio_Cop_30_35_Sur_25_15_Pac_EgEe = 0.95;
            double Ratio_Cop_30_45_Sur_25_15_Pac_EgEe = 1.15;
            double Ratio_Cop_30_55_Sur_25_15_Pac_EgEe = 1.1;
            double Ratio_Cop_30_65_Sur_25_15_Pac_EgEe = 1.2;
            double Ratio_Cop_35_15_Sur_25_15_Pac_EgEe = 0.9;
            double Ratio_Cop_40_15_Sur_25_15_Pac_EgEe = 1.3;
            double Ratio_Cop_40_65_Sur_25_15_Pac_EgEe = 0.8;
            double Ratio_Cop_50_15_Sur_25_15_Pac_EgEe = 1.4;

            // Fixed axes replace the caller's arrays: 5 Amont columns and 7 Aval rows.
            Val_Temp_Amont = new double[] { -6.5, -1.5, 3.5, 8.5, 13.5 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
            int nbTemp_Amont = Val_Temp_Amont.Length;
            int nbTemp_Aval = Val_Temp_Aval.Length;
            // Rows follow Aval (7) and columns follow Amont (5); zero cells mark values still to
            // be derived.
            Matrice_Performances = new double[nbTemp_Aval, nbTemp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTemp_Aval, nbTemp_Amont];

            if (Statut_Donnee == 1)  // Données
            {
                if (Performance.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != nbTemp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != nbTemp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // Pivot [4, 1] must be non-zero in both inputs. It is the base for column 1, which
                // is in turn the base for every other column.
                if (Pabs[4, 1] == 0) //valeur pivot
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[4, 1] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");


                // Copy the inputs first so the COR scaling below changes only the outputs.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }

                // Same COR rule as the other layouts: 2 scales by 0.9, 1 keeps the value, and
                // other values throw only where the performance cell is non-zero.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else
                        {
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2) // Valeur pivot
            {
                // Mode 2 sets only the pivot [4, 1], and a zero Val_Pabs is rejected.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // With Val_Cop 5 and COP_util_max 3.5, the pivot becomes min(4, 3.5) = 3.5.
                    Matrice_Performances[4, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[4, 1] = 0.8 * COP_util_max;
            }

            //Calcul de quelques valeurs pour complèter les autres matrices
            if (Matrice_Performances[0, 1] == 0)
                Matrice_Performances[0, 1] = Matrice_Performances[4, 1] * Ratio_Cop_25_65_Sur_25_15_Pac_EgEe;
            // Fill column 1 for every row except row 4 from [4, 1]; this must precede the row
            // loop. With a pivot of 2, rows 0, 1, 2, 3, 5 and 6 become 3.6, 3.2, 2.8, 2.4, 1.6 and
            // 1.2.
            if (Matrice_Performances[1, 1] == 0)
                Matrice_Performances[1, 1] = Matrice_Performances[4, 1] * Ratio_Cop_10_55_Sur_10_15_Pac_EgEe;
            if (Matrice_Performances[2, 1] == 0)
                Matrice_Performances[2, 1] = Matrice_Performances[4, 1] * Ratio_Cop_10_34_Sur_10_15_Pac_EgEe;
            if (Matrice_Performances[3, 1] == 0)
                Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * Ratio_Cop_0_65_Sur_0_15_Pac_EgEe;
            if (Matrice_Performances[5, 1] == 0)
                Matrice_Performances[5, 1] = Matrice_Performances[4, 1] * Ratio_Cop_10_25_Sur_10_15_Pac_EgEe;
            if (Matrice_Performances[6, 1] == 0)
                Matrice_Performances[6, 1] = Matrice_Performances[4, 1] * Ratio_Cop_25_15_Sur_10_15_Pac_EgEe;

            // Columns 0, 2, 3 and 4 of each row come from its column 1. With [4, 1] = 2, they
            // become 1.8, 2.2, 2.4 and 2.6.
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Ratio_Cop_10_15_Sur_0_15_Pac_EgEe;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * Ratio_Cop_m6_15_Sur_m15_15_Pac_EgEe;
                if (Matrice_Performances[i, 3] == 0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 1] * Ratio_Cop_0_34_Sur_0_15_Pac_EgEe;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 1] * Ratio_Cop_0_45_Sur_0_15_Pac_EgEe;
            }

            // Power column 1 is filled from pivot [4, 1]. With a pivot of 1, rows 0, 1, 2, 3, 5
            // and 6 become 1.4, 1.3, 1.2, 1.1, 0.9 and 0.8.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ratio_Cop_50_15_Sur_25_15_Pac_EgEe;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ratio_Cop_40_15_Sur_25_15_Pac_EgEe;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ratio_Cop_30_65_Sur_25_15_Pac_EgEe;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ratio_Cop_30_55_Sur_25_15_Pac_EgEe;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ratio_Cop_35_15_Sur_25_15_Pac_EgEe;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ratio_Cop_40_65_Sur_25_15_Pac_EgEe;

            // The row pass for power works from column 1. With [4, 1] = 1, columns 0, 2, 3 and 4
            // become 0.95, 0.9, 1.1 and 1.15.
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Ratio_Cop_30_35_Sur_25_15_Pac_EgEe;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Ratio_Cop_30_15_Sur_25_15_Pac_EgEe;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Ratio_Cop_30_25_Sur_25_15_Pac_EgEe;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Ratio_Cop_30_45_Sur_25_15_Pac_EgEe;
            }

            //Puissance_Pabs
            for (int i = 0; i < nbTemp_Aval; i++)
            {
                // The ×1000 scaling is applied last, to power cells only, once every zero cell has
                // been derived.
                for (int j = 0; j < nbTemp_Amont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }
    }
}
