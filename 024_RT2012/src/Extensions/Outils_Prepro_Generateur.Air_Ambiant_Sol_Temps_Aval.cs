/*
 * Builds, for heat-pump generators, two tables on a grid of downstream-temperature rows and
 * upstream-temperature columns: performance, and full-load absorbed power. It also supplies the
 * lists of downstream test temperatures that the builders check their input against. With
 * certified data (Statut_Donnee 1), a builder checks the input matrices' size, pivot cell and
 * out-of-list cells, copies them, and cuts performance by 0.9 where COR holds 2. With
 * non-certified data (Statut_Donnee 2), it writes only the pivot cell, from one absorbed power and
 * one COP. Every cell still at zero is then derived from the pivot by fixed ratios, first down
 * column 2 and then across each row, and the power table is scaled by 1000. The
 * extractTemps_Aval_* methods map a choice number to a growing list of temperatures and return
 * null outside their range.
 */
using System;

namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {

        #region--------------------------- PAC AIR AMBIANT - AIR EXTERIEUR - AIR EXTRAIT - AIR RECYCLE ------------------------------

        #region------- Methode Create_Matrices_Pac_Air_Ambiant_eau_Ecs ---

        /// <summary>
        /// Création des matrices de données - Pac_ECS_Air_Ambiant_Eau_Ecs 
        /// </summary>
        public void Create_Matrices_Pac_Air_Ambiant_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot,
            double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance,
            double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Fixed ratios used to derive empty cells from the pivot. Only the fill statements
            // further down decide which ratio fills which cell, not the suffixes. For example,
            // Coef_Pabs_4_6 (1.80) scales the performance pivot into row 0, and Coef_Pabs_6_5
            // (1.40) scales the power pivot into row 0.
            double Coef_Pabs_1_7 = 1.10;
            double Coef_Pabs_2_7 = 0.90;
            double Coef_Pabs_3_7 = 1.20;
            double Coef_Pabs_4_7 = 1.30;
            double Coef_Pabs_5_7 = 0.80;
            double Coef_Pabs_6_7 = 1.20;
            double Coef_Pabs_7_7 = 1.40;
            double Coef_Pabs_1_6 = 0.80;
            double Coef_Pabs_2_6 = 1.60;
            double Coef_Pabs_3_6 = 0.60;
            double Coef_Pabs_4_6 = 1.80;
            double Coef_Pabs_1_5 = 1.10;
            double Coef_Pabs_2_5 = 1.20;
            double Coef_Pabs_3_5 = 0.90;
            double Coef_Pabs_4_5 = 1.30;
            double Coef_Pabs_5_5 = 0.80;
            double Coef_Pabs_6_5 = 1.40;
            double Coef_Pabs_1_4 = 1.05;
            double Coef_Pabs_2_4 = 0.95;
            double Coef_Pabs_1_3 = 1.10;
            double Coef_Pabs_2_3 = 1.15;
            double Coef_Pabs_3_3 = 0.90;

            // Both ref arrays are replaced by new ones, so anything the caller passed in is
            // discarded. The two grids are what the caller gets back as the axes of the returned
            // tables.
            Val_Temp_Amont = new double[6];
            Val_Temp_Aval = new double[7];

            // Upstream temperatures, one per matrix column. Column index 2 (15) is the pivot
            // column.
            Val_Temp_Amont[0] = 5;
            Val_Temp_Amont[1] = 10;
            Val_Temp_Amont[2] = 15;
            Val_Temp_Amont[3] = 20;
            Val_Temp_Amont[4] = 25;
            Val_Temp_Amont[5] = 30;

            // Downstream temperatures, one per matrix row. Row index 4 (45) is the pivot row.
            Val_Temp_Aval[0] = 5;
            Val_Temp_Aval[1] = 15;
            Val_Temp_Aval[2] = 25;
            Val_Temp_Aval[3] = 35;
            Val_Temp_Aval[4] = 45;
            Val_Temp_Aval[5] = 55;
            Val_Temp_Aval[6] = 65;

            // Rows follow the downstream grid and columns the upstream grid, giving 7 by 6 tables.
            // Every later loop and every size check uses these two counts.
            int Nbr_Col = Val_Temp_Amont.Length;
            int Nbr_Lig = Val_Temp_Aval.Length;
            // New arrays start at zero. The fill stage below treats a zero cell as "not given" and
            // derives a value for it, so these matrices have to be fresh.
            Matrice_Performances = new double[Nbr_Lig, Nbr_Col];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nbr_Lig, Nbr_Col];

            // Statut_Donnee = 1 ou 2 : donnees certifiees ou non certifiées
            if (Statut_Donnee == 1)
            {
                #region------ Controle coherence longueur matrices donnees ------
                // Certified input must match the 7 by 6 grid exactly. Each size mismatch throws a
                // plain Exception before anything is copied, so the copy loops below can index
                // Pabs, Performance and COR without going out of range.
                if (Performance.GetLength(0) != Nbr_Lig)
                    throw new Exception(
                        "La matrice des performances doit avoir " + Nbr_Lig + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Performance.GetLength(1) != Nbr_Col)
                    throw new Exception(
                        "La matrice des performances doit avoir " + Nbr_Col + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != Nbr_Lig)
                    throw new Exception(
                        "La matrice des puissances absorbées doit avoir " + Nbr_Lig + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(1) != Nbr_Col)
                    throw new Exception(
                        "La matrice des puissances absorbées performances doit avoir " + Nbr_Col + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != Nbr_Lig)
                    throw new Exception(
                        "La matrice des indiateurs de certification doit avoir " + Nbr_Lig + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(1) != Nbr_Col)
                    throw new Exception(
                        "La matrice des indiateurs de certification doit avoir " + Nbr_Col + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                #endregion

                #region---------- Valeurs Pivot ------------
                //	La position du pivot est définie par la méthode (Section 10.21.2.1)
                if (Pabs[4, 2] == 0)
                    throw new Exception(
                    "Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // Every derived performance cell is a multiple of the cell at [4,2]. A zero there
                // would leave the whole table at zero, so it is rejected here.
                if (Performance[4, 2] == 0)
                    throw new Exception(
                        "Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                #endregion

                #region---------- Controle des valeurs de tests autres ------
                // Selects the downstream and upstream test temperature lists for the caller's
                // choices. These, together with the full grids, are given to checkValeursDefauts.
                double[] Val_Temps_Aval = extractTemps_Aval_Air_Ambiant_Eau_Ecs(lChoix_Temps_Aval);
                double[] ValTempAmont = extractTemps_Amont_Air_Ambiant_Eau_Ecs(lChoix_Temps_Amont);
                // Each of the three input matrices goes through the same test. The first one that
                // fails throws, with a message saying that values outside the needed cells are not
                // zero.
                if (!this.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Aval, ValTempAmont))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!this.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Aval, ValTempAmont))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!this.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Aval, ValTempAmont))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                #endregion

                #region----- Copy Source Array to Target Array---------------

                // Element-by-element copy into the output matrices. The size checks above
                // guarantee the source arrays have the same 7 by 6 shape.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }

                for (int ir = 0; ir < Matrice_Performances.GetLength(0); ir++)
                {
                    for (int ic = 0; ic < Matrice_Performances.GetLength(1); ic++)
                        Matrice_Performances[ir, ic] = Performance[ir, ic];
                }

                // Certification pass over COR. A flag of 2 lowers the copied performance by 10% in
                // place. A flag of 1 leaves it unchanged. Any other flag is accepted only on a
                // zero performance cell, so an unflagged empty cell (COR 0, performance 0) passes,
                // while COR 0 on a value of 3.0 throws.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // Example: a certified value of 3.0 flagged 2 becomes 2.7. Because this
                        // runs before the fill stage, derived cells are built from the already
                        // reduced pivot.
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] *= 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                            throw new Exception(
                                "Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
                #endregion
            }
            else if (Statut_Donnee == 2)
            {
                #region-------- Valeurs Pivot ---------------
                // Non-certified branch: only the pivot cell [4,2] of each table is set, and every
                // other cell is derived below. If Statut_Donnee is neither 1 nor 2, neither branch
                // runs, both tables stay all zero, and the method returns zeros without throwing.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
                }
                else
                    throw new Exception(
                        "Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // When Statut_Val_Pivot is 1, the supplied COP is used, reduced to 80% and capped
                // at COP_util_max. Otherwise Val_Cop is ignored and the pivot is 80% of
                // COP_util_max.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new Exception(
                            "Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // Example: Val_Cop 4 with COP_util_max 3 gives Min(3.2, 3) = 3. In the other
                    // branch, COP_util_max 3 gives a pivot of 2.4.
                    Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[4, 2] = 0.8 * COP_util_max;
                #endregion
			}

			#region-------- Matrices des valeurs -------------

			// Column 2 is filled first because the row loop after it uses each row's column 2 as
			// its base. Only zero cells are overwritten, so certified values survive. Example with
			// pivot 3: row 0 gets 5.4, row 1 4.8, row 2 4.2, row 3 3.6, row 5 2.4 and row 6 1.8.
			if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * Coef_Pabs_4_6;
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * Coef_Pabs_2_6;
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * Coef_Pabs_7_7;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * Coef_Pabs_6_7;
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * Coef_Pabs_1_6;
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * Coef_Pabs_3_6;

            // Each row's other columns are derived from its column 2, with ratios 0.80, 0.90,
            // 1.10, 1.20 and 1.30 for columns 0, 1, 3, 4 and 5. Example: row 0 with 5.4 in column
            // 2 gets 4.32, 4.86, 5.94, 6.48 and 7.02.
            for (int ir = 0; ir < Nbr_Lig; ir++)
            {
                if (Matrice_Performances[ir, 0] == 0) Matrice_Performances[ir, 0] = Matrice_Performances[ir, 2] * Coef_Pabs_5_7;
                if (Matrice_Performances[ir, 1] == 0) Matrice_Performances[ir, 1] = Matrice_Performances[ir, 2] * Coef_Pabs_2_7;
                if (Matrice_Performances[ir, 3] == 0) Matrice_Performances[ir, 3] = Matrice_Performances[ir, 2] * Coef_Pabs_1_7;
                if (Matrice_Performances[ir, 4] == 0) Matrice_Performances[ir, 4] = Matrice_Performances[ir, 2] * Coef_Pabs_3_7;
                if (Matrice_Performances[ir, 5] == 0) Matrice_Performances[ir, 5] = Matrice_Performances[ir, 2] * Coef_Pabs_4_7;
            }
            // Same two-step fill for absorbed power, again down column 2 from [4,2] first. Example
            // with pivot 2: rows 0, 1, 2, 3, 5 and 6 get 2.8, 2.6, 2.4, 2.2, 1.8 and 1.6.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Coef_Pabs_6_5;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Coef_Pabs_4_5;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Coef_Pabs_2_5;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Coef_Pabs_1_5;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Coef_Pabs_3_5;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Coef_Pabs_5_5;

            // Row fill for power, with ratios 0.90, 0.95, 1.05, 1.10 and 1.15 for columns 0, 1, 3,
            // 4 and 5. Example: 2.8 in column 2 gives 2.52, 2.66, 2.94, 3.08 and 3.22.
            for (int ir = 0; ir < Nbr_Lig; ir++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_3_3;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_2_4;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_1_4;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_1_3;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 5] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_2_3;
            }
            // Scales every power cell by 1000, given and derived alike. This runs last, so the
            // ratios above work on the unscaled values. Example: 2.8 becomes 2800.
            for (int ir = 0; ir < Nbr_Lig; ir++)
            {
                for (int ic = 0; ic < Nbr_Col; ic++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[ir, ic] *= 1000;
                }
            }
            #endregion

        }

        #endregion

        #endregion

        #region--------------------------- Sol /eau_Ch ------------------------------

        /// <summary>
        /// Méthode de lecture et affectation des données matricielles pour le sol/volume d'eau CH 
        /// </summary>
        public static void Create_Matrices_sol_eau_Ch(string Name,
            int Statut_Donnee, int Statut_Pivot, int[] Pos_Pivot,
            double[,] Pabs, ref double Pabs_Nom, int Theta_Aval_Sol_Eau_Ch, int Theta_Amont_Sol_Eau_Ch,
            double[,] Performance, ref double[,] Matrice_Performances, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
            double[,] COR, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            double Val_Pabs, double Val_Cop, double lVal_Utile_Max, ref double Pn_Gen)
        {
            // Fixed ratios for the derived cells of the sol/eau_Ch tables. The fill statements
            // below decide which one is used where. The three Coef_Pabs_*_2 values are 1, so a
            // derived power cell simply repeats its row's column 2.
            double Coef_Pabs_1_4 = 1.10;
            double Coef_Pabs_2_4 = 0.80;
            double Coef_Pabs_3_4 = 0.80;
            double Coef_Pabs_4_4 = 0.80;
            double Coef_Pabs_1_5 = 0.80;
            double Coef_Pabs_2_5 = 0.95;
            double Coef_Pabs_3_5 = 1.07;
            double Coef_Pabs_4_5 = 1.10;
            double Coef_Pabs_1_3 = 0.80;
            double Coef_Pabs_2_3 = 0.80;
            double Coef_Pabs_3_3 = 0.80;
            double Coef_Pabs_1_2 = 1;
            double Coef_Pabs_2_2 = 1;
            double Coef_Pabs_3_2 = 1;

            // Both ref grids are replaced, giving a 5 by 4 table: four upstream columns and five
            // downstream rows.
            Val_Temp_Amont = new double[4];
            Val_Temp_Aval = new double[5];

            #region-------- Valeurs des matrices ------
            // Upstream temperatures, one per column, in rising order.
            Val_Temp_Amont[0] = -4;
            Val_Temp_Amont[1] = 1.5;
            Val_Temp_Amont[2] = 4;
            Val_Temp_Amont[3] = 6.5;

            // Downstream temperatures, one per row. These are the same values that
            // extractTemps_Aval_Sol_Eau_Ch draws from.
            Val_Temp_Aval[0] = 23.5;
            Val_Temp_Aval[1] = 32.5;
            Val_Temp_Aval[2] = 42.5;
            Val_Temp_Aval[3] = 51.0;
            Val_Temp_Aval[4] = 60.0;

            // Every size check and fill loop below uses these counts. The pivot cell itself is not
            // fixed here: it comes from Pos_Pivot.
            int NumColonnes = Val_Temp_Amont.Length;
            int NumLignes = Val_Temp_Aval.Length;
            Matrice_Performances = new double[NumLignes, NumColonnes];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NumLignes, NumColonnes];
            #endregion

            // Statut_Donnee = 1 ou 2 : donnees certifiees ou non certifiées  
            if (Statut_Donnee == 1)
            {
                #region------ Controle coherence longueur matrices donnees ------
                // Certified input must be exactly 5 by 4. A mismatch throws InputDataException,
                // naming the generator and the offending matrix, before any element is read.
                if (Performance.GetLength(0) != NumLignes)
                    throw new InputDataException(
                        "La matrice des performances doit avoir " + NumLignes + " lignes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");

                if (Performance.GetLength(1) != NumColonnes)
                    throw new InputDataException(
                        "La matrice des performances doit avoir " + NumColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");

                if (Pabs.GetLength(0) != NumLignes)
                    throw new InputDataException(
                        "La matrice des puissances absorbées doit avoir " + NumLignes + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");

                if (Pabs.GetLength(1) != NumColonnes)
                    throw new InputDataException(
                        "La matrice des puissances absorbées performances doit avoir " + NumColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");

                if (COR.GetLength(0) != NumLignes)
                    throw new InputDataException(
                        "La matrice des indiateurs de certification doit avoir " + NumLignes + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");

                if (COR.GetLength(1) != NumColonnes)
                    throw new InputDataException(
                        "La matrice des indiateurs de certification doit avoir " + NumColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                #endregion
            }

            // Second certified block, run after the size checks. Pabs_Nom is written from the Pabs
            // pivot times 1000 before the performance pivot is tested, so a zero performance pivot
            // throws with Pabs_Nom already changed. Pos_Pivot must hold two in-range indices for
            // Array.GetValue. A wrong length or an out-of-range index throws from the framework
            // instead.
            if (Statut_Donnee == 1)
            {
                #region-------- Valeurs Pivot ---------------
                //	La position du pivot est définie par la méthode (Section 10.21.2.1)
                if ((double)Pabs.GetValue(Pos_Pivot) != 0 * 1000) Pabs_Nom = (double)Pabs.GetValue(Pos_Pivot) * 1000;
                else throw new InputDataException(
                    "Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle");

                // A zero performance pivot would make Pn_Gen and every derived performance cell
                // zero, so it is rejected.
                if ((double)Performance.GetValue(Pos_Pivot) == 0)
                    throw new InputDataException(
                         "Générateur: " + Name + ", La valeur 'pivot' de la matrice des performances est nulle");
                #endregion

                #region---------- Controle des valeurs de tests autres ------
                // = recupération des temperatures d'une colonne et d'une ligne
                int lChoixTempAval = Theta_Aval_Sol_Eau_Ch;
                // The method is static, so the instance helpers for the temperature lists and the
                // default-value check are reached through InstancePartagee.
                int lChoixTempAmont = Theta_Amont_Sol_Eau_Ch;
                double[] Val_Temps_Aval = InstancePartagee.extractTemps_Aval_Sol_Eau_Ch(lChoixTempAval);
                double[] ValTempAmont = InstancePartagee.extractTemps_Amont_Sol_Eau_Ch(lChoixTempAmont);
                // Performance, Pabs and COR are tested in turn against the full grids and the
                // chosen test lists. The first one that fails throws.
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Aval, ValTempAmont))
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Aval, ValTempAmont))
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Aval, ValTempAmont))
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                #endregion

                #region----- Copy Source Array to Target Array---------------

                // Straight copy of the certified matrices. The earlier size checks make the
                // indices valid.
                for (int ir = 0; ir < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ir++)
                {
                    for (int ic = 0; ic < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ic++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[ir, ic] = Pabs[ir, ic];
                }
                for (int ir = 0; ir < Matrice_Performances.GetLength(0); ir++)
                {
                    for (int ic = 0; ic < Matrice_Performances.GetLength(1); ic++)
                        Matrice_Performances[ir, ic] = Performance[ir, ic];
                }
                #endregion

                // Lowers certified performance by 10% where COR is 2. This happens before Pn_Gen
                // and before the fill, so both use the reduced values.
                AppliqueCorrectionSiNonCertifie(Matrice_Performances, COR);
            }
            else if (Statut_Donnee == 2)
            {
                #region-------- Valeurs Pivot ---------------
                // Non-certified branch: only the cell at Pos_Pivot is set in each table. Pabs_Nom
                // takes the scaled value, while the table keeps the unscaled one until the final
                // ×1000 pass.
                if (Val_Pabs != 0)
                {
                    Pabs_Nom = Val_Pabs * 1000;
                    Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(Val_Pabs, Pos_Pivot);
                }
                else
                    throw new InputDataException(
                        "Générateur: " + Name + " La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle " + Name);

                // When Statut_Pivot is 1, the pivot is 80% of Val_Cop, capped at lVal_Utile_Max.
                // Otherwise it is 80% of lVal_Utile_Max. Example: Val_Cop 5 and lVal_Utile_Max 3.5
                // give Min(4, 3.5) = 3.5.
                if (Statut_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException(
                            "Générateur: " + Name + ", La valeur 'pivot' de la matrice des performances est nulle");
                    Matrice_Performances.SetValue(Math.Min(0.8 * Val_Cop, lVal_Utile_Max), Pos_Pivot);
                }
                else
                    Matrice_Performances.SetValue(0.8 * lVal_Utile_Max, Pos_Pivot);
                #endregion
            }

            #region-------- Matrices des valeurs -------------
            // Pn_Gen multiplies the two pivot values and scales the product by 1000. It is
            // computed before the power table is scaled, so it uses the unscaled power. Example:
            // power 2 and performance 4 give 8000. With the same certified performance flagged 2
            // in COR, it is 2 × 3.6 × 1000 = 7200. If Statut_Donnee is neither 1 nor 2, both
            // pivots are zero and so is Pn_Gen.
            Pn_Gen = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * (double)Matrice_Performances.GetValue(Pos_Pivot) * 1000;
            // Column 2 is filled in a chain. Row 2 and row 0 come from the pivot, row 3 from row
            // 2, and row 4 from row 3, so the order of these lines matters. Example with pivot 4:
            // 3.2, 4.4, 2.56 and 2.048. Row 1 of column 2 gets nothing here and keeps whatever the
            // branch above wrote.
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * Coef_Pabs_2_4;
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * Coef_Pabs_1_4;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[2, 2] * Coef_Pabs_4_4;
            if (Matrice_Performances[4, 2] == 0) Matrice_Performances[4, 2] = Matrice_Performances[3, 2] * Coef_Pabs_4_4;

            // Each row's columns 1, 0 and 3 are derived from its column 2 with ratios 0.95, 0.80
            // and 1.07. Example: row 2 holding 3.2 gets 3.04, 2.56 and 3.424. A row whose column 2
            // is still zero stays zero.
            for (int ir = 0; ir < NumLignes; ir++)
            {
                if (Matrice_Performances[ir, 1] == 0) Matrice_Performances[ir, 1] = Matrice_Performances[ir, 2] * Coef_Pabs_2_5;
                if (Matrice_Performances[ir, 0] == 0) Matrice_Performances[ir, 0] = Matrice_Performances[ir, 2] * Coef_Pabs_2_4;
                if (Matrice_Performances[ir, 3] == 0) Matrice_Performances[ir, 3] = Matrice_Performances[ir, 2] * Coef_Pabs_3_5;
            }

            // Same chain for power: row 2 and row 0 come from the pivot with 0.80 and 1.10, then
            // row 3 and row 4 each take 0.80 of the row before. Example with pivot 2: 1.6, 2.2,
            // 1.28 and 1.024.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * Coef_Pabs_1_3;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * Coef_Pabs_4_5;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] * Coef_Pabs_2_3;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * Coef_Pabs_3_3;


            // All three ratios are 1, so an empty power cell takes its row's column 2 value.
            // Derived power is therefore the same across the upstream temperatures of a row.
            for (int ir = 0; ir < NumLignes; ir++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_2_2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_1_2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[ir, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[ir, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[ir, 2] * Coef_Pabs_3_2;
            }
            // Scales the whole power table by 1000 as the last step, after Pn_Gen has been taken
            // from the unscaled pivot. Example: 1.6 becomes 1600.
            for (int ir = 0; ir < NumLignes; ir++)
            {
                for (int ic = 0; ic < NumColonnes; ic++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[ir, ic] *= 1000;
                }
            }
            #endregion
        }

        /// <summary>
        /// Applies the COR certification flags to a performance matrix in place. The caller must
        /// make sure aCop is at least as large as COR in both dimensions, since the loops run over
        /// COR's size.
        /// </summary>
        private static void AppliqueCorrectionSiNonCertifie(double[,] aCop, double[,] COR)
        {
            for (int i = 0; i < COR.GetLength(0); i++)
            {
                for (int j = 0; j < COR.GetLength(1); j++)
                {
                    // A flag of 2 lowers the cell by 10%, for example 3.0 to 2.7. A flag of 1
                    // keeps it. Any other flag throws, unless the performance cell is zero.
                    if (COR[i, j] == 2)
                        aCop[i, j] *= 0.9;
                    else if (COR[i, j] != 1 && aCop[i, j] != 0)
                        throw new InputDataException(
                            "Les valeur de cette matrices sont à choisir parmi 1 et 2 COR");
                }
            }
        }

        #endregion

        #region--------------------------- AirExtérieur /AirEau_Ch ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/eau_Ch
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Eau_Ch(int ltempAval)
        {
            // Choices 1 to 5 return a new array each time. Each step adds one temperature to the
            // previous list, in the order shown. Any other value, including 0 or a negative
            // number, returns null.
            if (ltempAval == 1) return new double[] { 32.5 };
            else if (ltempAval == 2) return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3) return new double[] { 32.5, 42.5, 51.0 };
            else if (ltempAval == 4) return new double[] { 23.5, 32.5, 42.5, 51.0 };
            else if (ltempAval == 5) return new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
            else return null;
        }

        #endregion

        #region--------------------------- AirExtérieur /AirEau_Fr ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/eau_Fr
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Eau_Fr(int ltempAval)
        {
            // Cumulative list for choices 1 to 5: choice 3 inserts 15.0 between the first two
            // values, and choice 5 adds 4.0 at the front. Other choices return null.
            if (ltempAval == 1) return new double[] { 9.5 };
            else if (ltempAval == 2) return new double[] { 9.5, 20.5 };
            else if (ltempAval == 3) return new double[] { 9.5, 15.0, 20.5 };
            else if (ltempAval == 4) return new double[] { 9.5, 15.0, 20.5, 26.0 };
            else if (ltempAval == 5) return new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
            else return null;
        }

        #endregion

        #region--------------------------- AirExtérieur /AirEau_Ecs ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/eau_Ecs
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Eau_Ecs(int ltempAval)
        {
            // Each choice from 1 to 7 appends one more downstream temperature, starting with 45.0.
            // Choice 7 covers the seven row temperatures of the Air_Ambiant ECS grid. Outside 1 to
            // 7 the result is null.
            if (ltempAval == 1) return new double[] { 45.0 };
            else if (ltempAval == 2) return new double[] { 45.0, 35.0 };
            else if (ltempAval == 3) return new double[] { 45.0, 35.0, 25.0 };
            else if (ltempAval == 4) return new double[] { 45.0, 35.0, 25.0, 55.0 };
            else if (ltempAval == 5) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0 };
            else if (ltempAval == 6) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0 };
            else if (ltempAval == 7) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0, 5.0 };
            else return null;
        }

        #endregion

        #region--------------------------- AirAmbiant /Eau_Ecs ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/eau_Ecs
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Ambiant_Eau_Ecs(int ltempAval)
        {
            // Used by Create_Matrices_Pac_Air_Ambiant_eau_Ecs. Choice 1 gives only 45.0, the
            // temperature of pivot row 4, and choice 7 gives all seven rows of that method's grid.
            // Other values return null.
            if (ltempAval == 1) return new double[] { 45.0 };
            else if (ltempAval == 2) return new double[] { 45.0, 35.0 };
            else if (ltempAval == 3) return new double[] { 45.0, 35.0, 25.0 };
            else if (ltempAval == 4) return new double[] { 45.0, 35.0, 25.0, 55.0 };
            else if (ltempAval == 5) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0 };
            else if (ltempAval == 6) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0 };
            else if (ltempAval == 7) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0, 5.0 };
            else return null;
        }

        #endregion

        #region--------------------------- AirExtérieur /Air_Recycle ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/Air_Recycle
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle(int ltempAval)
        {
            // Choices 1 to 5 build a growing set drawn from 25, 20, 15, 10 and 5. Choice 3 puts 25
            // in front of the earlier values. Other values return null.
            if (ltempAval == 1) return new double[] { 20 };
            else if (ltempAval == 2) return new double[] { 20, 15 };
            else if (ltempAval == 3) return new double[] { 25, 20, 15 };
            else if (ltempAval == 4) return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5) return new double[] { 25, 20, 15, 10, 5 };
            else return null;
        }

        #endregion

        #region--------------------------- AirExtérieur /Air_Recycle_Fr ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/Air_Recycle_Fr
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(int ltempAval)
        {
            // Choices 1 to 4 build a growing set from 22.0 to 37.0 in steps of 5, starting from
            // 27.0 alone. Other values return null.
            if (ltempAval == 1) return new double[] { 27.0 };
            else if (ltempAval == 2) return new double[] { 22.0, 27.0 };
            else if (ltempAval == 3) return new double[] { 22.0, 27.0, 32.0 };
            else if (ltempAval == 4) return new double[] { 22.0, 27.0, 32.0, 37.0 };
            else return null;
        }

        #endregion

        #region--------------------------- Air_Exterieur/Air_Neuf ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/Air_Neuf
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Extrait_Air_Neuf(int ltempAval)
        {
            // Choices 1 to 5 build a growing set. Choice 3 inserts 2 between 7 and -7, choice 4
            // adds 20 in front, and choice 5 appends -15. Other values return null.
            if (ltempAval == 1) return new double[] { 7 };
            else if (ltempAval == 2) return new double[] { 7, -7 };
            else if (ltempAval == 3) return new double[] { 7, 2, -7};
            else if (ltempAval == 4) return new double[] { 20, 7, 2, -7};
            else if (ltempAval == 5) return new double[] { 20, 7, 2, -7, -15 };
            else return null;
        }

        #endregion

        #region--------------------------- Air_Exterieur/Air_Neuf_Fr ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/AirNeuf_Fr
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Extrait_Air_Neuf_Fr(int ltempAval)
        {
            // Choices 1 to 5 build a growing set. From choice 4, 45.0 sits before 15.0 rather than
            // at the end. Other values return null.
            if (ltempAval == 1) return new double[] { 35.0 };
            else if (ltempAval == 2) return new double[] { 35.0, 25.0 };
            else if (ltempAval == 3) return new double[] { 35.0, 25.0, 15.0 };
            else if (ltempAval == 4) return new double[] { 35.0, 25.0, 45.0, 15.0 };
            else if (ltempAval == 5) return new double[] { 35.0, 25.0, 45.0, 15.0, 5.0 };
            else return null;
        }

        #endregion

        #region--------------------------- AirExtérieur /Eau_Ecs ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'air/eau_Ecs
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Air_Extrait_Eau_Ecs(int ltempAval)
        {
            // Same seven-step cumulative list as the other ECS selectors, ending with 5.0 at
            // choice 7. Values outside 1 to 7 return null.
            if (ltempAval == 1) return new double[] { 45.0 };
            else if (ltempAval == 2) return new double[] { 45.0, 35.0 };
            else if (ltempAval == 3) return new double[] { 45.0, 35.0, 25.0 };
            else if (ltempAval == 4) return new double[] { 45.0, 35.0, 25.0, 55.0 };
            else if (ltempAval == 5) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0 };
            else if (ltempAval == 6) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0 };
            else if (ltempAval == 7) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0, 5.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau/eau_Fr ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'eau/eau_Fr
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_Eau_Fr(int ltempAval)
        {
            // Same five-step cumulative list as extractTemps_Aval_Air_Eau_Fr. Choice 5 adds 4.0 at
            // the front, and other values return null.
            if (ltempAval == 1) return new double[] { 9.5 };
            else if (ltempAval == 2) return new double[] { 9.5, 20.5 };
            else if (ltempAval == 3) return new double[] { 9.5, 15.0, 20.5 };
            else if (ltempAval == 4) return new double[] { 9.5, 15.0, 20.5, 26.0 };
            else if (ltempAval == 5) return new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau/air_Fr ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à eau/air_Fr
        /// </summary>
        /// <param name="ltempAval">Valeur de la temperature choisie</param>
        public double[] extractTemps_Aval_Eau_Air_Fr(int ltempAval)
        {
            // Choices 1 to 4 grow from 27.0 to the set 22.0, 27.0, 32.0, 37.0. Other values return
            // null.
            if (ltempAval == 1) return new double[] { 27.0 };
            else if (ltempAval == 2) return new double[] { 22.0, 27.0 };
            else if (ltempAval == 3) return new double[] { 22.0, 27.0, 32.0 };
            else if (ltempAval == 4) return new double[] { 22.0, 27.0, 32.0, 37.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau/eau_nappe/eau ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'eau_nappe_nappe/eau
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau(int ltempAval)
        {
            // Choices 1 to 5 give a growing subset of 23.5, 32.5, 42.5, 51.0 and 60.0. 23.5 is
            // added at choice 4, ahead of the others. Other values return null.
            if (ltempAval == 1) return new double[] { 32.5 };
            else if (ltempAval == 2) return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3) return new double[] { 32.5, 42.5, 51.0 };
            else if (ltempAval == 4) return new double[] { 23.5, 32.5, 42.5, 51.0 };
            else if (ltempAval == 5) return new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau/eau_nappe/eau_EcS ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'eau_nappe_nappe/eau_Ecs
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau_Ecs(int ltempAval)
        {
            // Seven-step cumulative ECS list, from 45.0 alone up to seven temperatures. Other
            // values return null.
            if (ltempAval == 1) return new double[] { 45.0 };
            else if (ltempAval == 2) return new double[] { 45.0, 35.0 };
            else if (ltempAval == 3) return new double[] { 45.0, 35.0, 25.0 };
            else if (ltempAval == 4) return new double[] { 45.0, 35.0, 25.0, 55.0 };
            else if (ltempAval == 5) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0 };
            else if (ltempAval == 6) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0 };
            else if (ltempAval == 7) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0, 5.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau_Ecs/eau_boucle_Eau_Ch ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'eau de boucle/eau_Ch
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Boucle_Eau_Ch(int ltempAval)
        {
            // Same five temperatures as the other heating selectors, but 23.5 is appended at
            // choice 4 instead of placed first, so the order differs while the set for each choice
            // is the same.
            if (ltempAval == 1) return new double[] { 32.5 };
            else if (ltempAval == 2) return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3) return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4) return new double[] { 32.5, 42.5, 51, 23.5 };
            else if (ltempAval == 5) return new double[] { 32.5, 42.5, 51, 23.5, 60 };
            else return null;
        }

        #endregion

        #region--------------------------- eau/eau_Ecs_boucle_Eau_Ecs ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'eau de boucle/eau_Ecs
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Boucle_Eau_Ecs(int ltempAval)
        {
            // Seven-step cumulative ECS list. Choice 7 holds every temperature from 5.0 to 65.0 in
            // steps of 10. Other values return null.
            if (ltempAval == 1) return new double[] { 45.0 };
            else if (ltempAval == 2) return new double[] { 45.0, 35.0 };
            else if (ltempAval == 3) return new double[] { 45.0, 35.0, 25.0 };
            else if (ltempAval == 4) return new double[] { 45.0, 35.0, 25.0, 55.0 };
            else if (ltempAval == 5) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0 };
            else if (ltempAval == 6) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0 };
            else if (ltempAval == 7) return new double[] { 45.0, 35.0, 25.0, 55.0, 15.0, 65.0, 5.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau_gly/eau_Ecs ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'eau_glycolee_Ecs/eau
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_Glycolee_Eau(int ltempAval)
        {
            // Choices 1 to 5 give a growing subset of 23.5, 32.5, 42.5, 51.0 and 60.0, with 23.5
            // added first at choice 4. Other values return null.
            if (ltempAval == 1) return new double[] { 32.5 };
            else if (ltempAval == 2) return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3) return new double[] { 32.5, 42.5, 51.0 };
            else if (ltempAval == 4) return new double[] { 23.5, 32.5, 42.5, 51.0 };
            else if (ltempAval == 5) return new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
            else return null;
        }

        #endregion

        #region--------------------------- Eau_de_nappe/Air ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'Eau_de_nappe/Air
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Nappe_Air(int ltempAval)
        {
            // Choices 1 to 5 build a growing set drawn from 25, 20, 15, 10 and 5. Choice 3 adds 25
            // in front. Other values return null.
            if (ltempAval == 1) return new double[] { 20 };
            else if (ltempAval == 2) return new double[] { 20, 15 };
            else if (ltempAval == 3) return new double[] { 25, 20, 15 };
            else if (ltempAval == 4) return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5) return new double[] { 25, 20, 15, 10, 5 };
            else return null;
        }

        #endregion

        #region--------------------------- Eau_de_nappe/Air_Fr ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à l'Eau_de_nappe/Air_Fr
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Nappe_Air_Fr(int ltempAval)
        {
            // Choices 1 to 4 grow from 27.0 to 22.0, 27.0, 32.0, 37.0. Other values return null.
            if (ltempAval == 1) return new double[] { 27.0 };
            else if (ltempAval == 2) return new double[] { 22.0, 27.0 };
            else if (ltempAval == 3) return new double[] { 22.0, 27.0, 32.0 };
            else if (ltempAval == 4) return new double[] { 22.0, 27.0, 32.0, 37.0 };
            else return null;
        }

        #endregion

        #region--------------------------- eau_de_boucle/Air ------------------------------

        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à eau_de_boucle/Air
        /// </summary>
        /// <param name="ltempAval">Valeur de la temperature choisie</param>
        public double[] extractTemps_Aval_Eau_De_Boucle_Air(int ltempAval)
        {
            // Choices 1 to 5 build a growing set drawn from 25, 20, 15, 10 and 5, the same lists
            // as the Eau_De_Nappe_Air selector. Other values return null.
            if (ltempAval == 1) return new double[] { 20 };
            else if (ltempAval == 2) return new double[] { 20, 15 };
            else if (ltempAval == 3) return new double[] { 25, 20, 15 };
            else if (ltempAval == 4) return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5) return new double[] { 25, 20, 15, 10, 5 };
            else return null;
        }

        #endregion

        #region--------------------------- Sol /eau_Ch ------------------------------
        
        /// <summary>
        /// Méthode renvoyant la liste des temperatures correspondant à sol/eau_Ch
        /// </summary>
        /// <param name="ltempAval">Valeur de la tempeerature choisie</param>
        public double[] extractTemps_Aval_Sol_Eau_Ch(int ltempAval)
        {
            // Used by Create_Matrices_sol_eau_Ch through InstancePartagee. Every value belongs to
            // that method's downstream grid, and choice 5 covers all five of its rows. Other
            // values return null.
            if (ltempAval == 1) return new double[] { 32.5 };
            else if (ltempAval == 2) return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3) return new double[] { 32.5, 42.5, 51.0 };
            else if (ltempAval == 4) return new double[] { 23.5, 32.5, 42.5, 51.0 };
            else if (ltempAval == 5) return new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
            else return null;
        }

        #endregion

    }
}
