/*
 * Builds three 5 × 5 characteristic tables for a generator: performance, full-load absorbed power
 * and full-load auxiliary power. Rows are indexed by the downstream temperatures 30 to 60 and
 * columns by upstream temperatures. With Statut_Donnee 1, each method copies the user matrices
 * after checking their shape, pivot cell and unused cells, then applies the COR corrections; with
 * Statut_Donnee 2, it seeds only the pivot cell from scalar inputs. It then fills every cell still
 * at zero by chaining fixed coefficients outward from the pivot, and multiplies both power tables
 * by 1000. The two methods differ only in the upstream grid, pivot cell, fallback formulas and
 * coefficient values, and they return everything through the ref arguments, which are reallocated
 * on each call.
 */
using System;
using System.Linq;

namespace RT2012.Extensions
{
    /// <summary>
        /// Les données de ces Méthodes de générateurs sont celles demandées par les études RT - En cas de modèle différent de celui de l'Instruction
        /// technique INCAL - Cotenit reprendre celui préconisé dans l'Intruction technique.
        /// </summary>
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Air-source variant: the upstream columns are -15, -7, 2, 7 and 20, and the pivot cell is
        /// [4,3], that is downstream 60 with upstream 7. A Statut_Donnee other than 1 or 2 skips
        /// both input branches, so the three tables stay all zero and come back as zero tables
        /// without any exception.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(
                                        // Paramètres
                                        String Name,
                                        int Statut_Donnee,
                                        int Statut_GUE_Pivot,
                                        double Val_Pabs,
                                        double Val_GUE,
                                        double GUE_util_max,
                                        int Statut_Paux_Pivot,
                                        double Val_Paux_pc,
                                        // Entrées méthodes
                                        double[,] Pabs,
                                        double[,] GUE,
                                        double[,] Paux_pc,
                                        double[,] COR,
                                        // Sorties méthodes
                                        ref double[] Val_Temp_Amont,
                                        ref double[] Val_Temp_Aval,
                                        ref double[,] Matrice_Performances,
                                        ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
                                        ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
                                        int lChoix_Temps_Aval,
                                        int lChoix_Temps_Amont)
        {

            // Performance row coefficients: column 2 is column 3 × 0.9, column 1 is column 2 ×
            // 0.9, column 0 is column 1 × 0.8, and column 4 in rows 2 to 4 is column 3 × 1.1.
            // Which cell each factor produces is set by where the fill code uses it.
            double k_EER_pc_GEER_35_45 = 0.8;
            double k_EER_pc_GEER_45_45 = 0.9;
            double k_EER_pc_GEER_55_45 = 0.9;
            double k_EER_pc_GEER_6_55 = 1.1;

            // Absorbed power coefficients: 1.0 carries the pivot up column 3 and across to column
            // 4, 1.06 gives column 2 from column 3, 1.03 gives column 1 from column 2, and 1.0
            // gives column 0 from column 1.
            double k_Pabs_pc_GEER_35_45 = 1.0;
            double k_Pabs_pc_GEER_45_45 = 1.03;
            double k_Pabs_pc_GEER_55_45 = 1.06;
            double k_Pabs_pc_GEER_6_55 = 1.0;

            // Performance column 3 above the pivot: [3,3] is [4,3] × 1.15, then [2,3] and [1,3]
            // each take a further 1.05.
            double k_EER_pc_GEER_30_45 = 1.05;
            double k_EER_pc_GEER_30_35 = 1.05;
            double k_EER_pc_GEER_30_30 = 1.15;

            // The coefficients from here to k_EER_pc_GEER_Standup are all 1.0 and serve the
            // absorbed power column 3 and the auxiliary table, so each cell they derive simply
            // copies its source cell.
            double k_EER_pc_GEER_20_45 = 1.0;
            double k_EER_pc_GEER_20_35 = 1.0;

            double k_EER_pc_GEER_7_45 = 1.0;
            double k_EER_pc_GEER_7_35 = 1.0;

            double k_EER_pc_GEER_2_45 = 1.0;
            double k_EER_pc_GEER_2_35 = 1.0;

            double k_EER_pc_GEER_15_45 = 1.0;
            double k_EER_pc_GEER_15_35 = 1.0;

            double k_EER_pc_GEER_Standup = 1.0;

            // Upstream values (columns) and downstream values (rows) are written back to the
            // caller; every fixed index below assumes five of each.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20};
            Val_Temp_Aval = new double[] { 30, 35, 45, 50, 60};

            int Nombre_Point_Temp_Amont = Val_Temp_Amont.Length;
            int Nombre_Point_Temp_Aval = Val_Temp_Aval.Length;

            // Fresh zero-filled arrays: a zero cell means "not yet known" to the fill steps below,
            // and anything the ref arguments held before is discarded.
            Matrice_Performances = new double[Nombre_Point_Temp_Aval, Nombre_Point_Temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nombre_Point_Temp_Aval, Nombre_Point_Temp_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Nombre_Point_Temp_Aval, Nombre_Point_Temp_Amont];
            
            // Shape checks run before any cell is read, so the fixed pivot index and the copy
            // loops stay in range; each user matrix must be exactly 5 rows (downstream) by 5
            // columns (upstream).
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }

                if (Pabs.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }

                if (COR.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }

                if (Paux_pc.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }
            
            //Matrices de performances
            //Matrice puissance consommée
            //Matrice Puissance 
            if (Statut_Donnee == 1) //Données utilisateurs
            {
                //Case [0,0] non tetsée
                if (Pabs[4, 3] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                // Together with the Pabs check above, each value table must have a nonzero pivot
                // at [4,3]. Every derived cell comes from it by multiplication, so a zero pivot
                // would leave the derived cells of column 3, and through them whole rows, at zero.
                if (GUE[4, 3] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_pc[4, 3] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); };

                // Picks the downstream and upstream temperatures needed for the chosen options.
                // checkValeursDefauts receives the full grids and these subsets, and a false
                // result for any of the four tables stops with an error naming that table.
                double[] Tab_Aval_Utile = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                double[] Tab_Amont_Utile = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile))
                { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile))
                { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }

                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile))
                { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }

                 if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile))
                { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles"); }

                // User tables are copied cell by cell into the freshly allocated outputs, so the
                // COR corrections and fills below never write into the caller's input arrays.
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

                // COR code per cell: 2 lowers the performance value by 10%, 1 keeps it, and any
                // other code is accepted only where the performance value is zero. Example: GUE
                // 1.5 with COR 2 gives 1.35, while COR 0 beside a nonzero value throws. The
                // correction runs before the fill, so cells derived from a corrected cell inherit
                // the reduction.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) // Softax
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
                // The same codes are checked again against the auxiliary table, which is also
                // scaled by 0.9 where COR is 2. A code other than 1 or 2 throws here if the
                // auxiliary cell is nonzero, even when the performance check passed. Absorbed
                // power receives no COR correction.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) // Softax
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2) //Moteur de calcul
            {
                // Calculation mode seeds only the pivot cell of each table and leaves the rest to
                // the fill steps. A zero Val_Pabs throws, because both the absorbed power table
                // and the auxiliary floor scale from it.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Val_Pabs;
                }
                else { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }

                // Statut_GUE_Pivot 1 uses the user pivot; any other value falls back to
                // GUE_util_max.
                if (Statut_GUE_Pivot == 1) //Donnée pivot utilisateur
                {                    
                    if (Val_GUE == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    // The user pivot is derated to 80% and capped at GUE_util_max. Example:
                    // Val_GUE 1.6 with GUE_util_max 1.2 gives min(1.28, 1.2) = 1.2.
                    Matrice_Performances[4, 3] = Math.Min(0.8 * Val_GUE , GUE_util_max);
                }
                else //Valeur pivot max               
                {
                    // Without a user pivot, the performance pivot is 80% of GUE_util_max, so 1.2
                    // gives 0.96. GUE_util_max is not tested here, and a zero leaves the whole
                    // performance table at zero.
                    Matrice_Performances[4, 3] = 0.8 * GUE_util_max;
                }

                // Statut_Paux_Pivot 1 uses Val_Paux_pc; any other value uses the default formula.
                if (Statut_Paux_Pivot == 1) //Donnée pivot utilisateur
                {
                    if (Val_Paux_pc == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    // The user auxiliary pivot is raised by 20% and floored at 4.16% of Val_Pabs.
                    // Example: Val_Paux_pc 0.3 with Val_Pabs 10 gives max(0.36, 0.416) = 0.416,
                    // which becomes 416 after the final × 1000.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                }
                else //Valeur pivot max
                {
                    // Default auxiliary pivot: the larger of 0.5 and 5% of Val_Pabs, in the same
                    // unit as Val_Pabs before scaling. Val_Pabs 20 gives max(0.5, 1.0) = 1.0, then
                    // 1000.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Math.Max(500.0 / 1000.0, 0.05 * Val_Pabs);
                }
            }

            // Le remplissage des matrices des performances est le même que si les valeurs pivots sont les valeurs Utilisateurs ou les valeurs calculées.
            //Matrices de performances
            #region fichier matrice des performances
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[4, 3] * k_EER_pc_GEER_30_30; //4 nb points, 3 nb points
            // Column 3 is completed upward from the pivot before the row loop, because each row
            // derives its other columns from its own column-3 cell. Only zero cells are written,
            // so a nonzero user value is kept and becomes the source for its neighbours. Example
            // with pivot 1.2: [3,3] = 1.38, [2,3] = 1.449, [1,3] = 1.52145, and [0,3] copies that.
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[3, 3] * k_EER_pc_GEER_30_35; //3 nb points, 3 nb points
            if (Matrice_Performances[1, 3] == 0)
                Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * k_EER_pc_GEER_30_45;
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3];

            // Each row spreads left from column 3 and right to column 4. Example for row 4 with
            // pivot 1.2: columns 2, 1 and 0 become 1.08, 0.972 and 0.7776, and column 4 becomes
            // 1.32.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * k_EER_pc_GEER_45_45;
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * k_EER_pc_GEER_55_45;
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * k_EER_pc_GEER_35_45;
                
                // These two fixed cells are written on the first pass (i = 0), before the general
                // column-4 rule reaches rows 0 and 1. Those rows therefore copy column 3 into
                // column 4 without the 1.1 factor, and later passes find the cells nonzero and
                // skip them.
                if (Matrice_Performances[0, 4] == 0)
                    Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                
                if (Matrice_Performances[1, 4] == 0)
                    Matrice_Performances[1, 4] = Matrice_Performances[1, 3];

                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * k_EER_pc_GEER_6_55;
            }
            #endregion
            
            //Matrices de puissances absorbées //Les matrices sont en KW dans le fichier excel (pas en W)
            #region fichier matrice des puissances absorbees
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * k_Pabs_pc_GEER_6_55;
            // With [3,3] set just above, column 3 of absorbed power continues upward. All its
            // factors are 1.0, so in calculation mode rows 0 to 3 of column 3 equal the pivot.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * k_EER_pc_GEER_20_35;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * k_EER_pc_GEER_20_45;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];

            // Row spread for absorbed power: column 2 is 6% above column 3, column 1 a further 3%,
            // column 0 equals column 1, and column 4 equals column 3. Example pivot row 10:
            // columns 0 to 4 become 10.918, 10.918, 10.6, 10 and 10.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * k_Pabs_pc_GEER_55_45;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * k_Pabs_pc_GEER_45_45;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * k_Pabs_pc_GEER_35_45;
                
                if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[0, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[0, 3];
                if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * k_Pabs_pc_GEER_6_55;
            }
            // Scaling runs after all fills, so user cells and derived cells are both multiplied
            // and kW values become W. Example: 10.6 becomes 10600.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                for (int j = 0; j < Nombre_Point_Temp_Amont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
            #endregion

            //Matrices de puissances auxilaires absorbées
            #region fichier matrice des puisssances absorbees auxi
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[4, 3] * k_EER_pc_GEER_2_35;
            // Auxiliary column 3 above the pivot. Every factor used in this table is 1.0, so each
            // filled cell copies its source, and in calculation mode the whole table equals the
            // auxiliary pivot.
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * k_EER_pc_GEER_7_35;
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * k_EER_pc_GEER_15_35;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * k_EER_pc_GEER_20_35;

            // Row spread of the auxiliary table, from column 3 to columns 2, 1 and 0 in turn and
            // to column 4, all with factor 1.0.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * k_EER_pc_GEER_7_45;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * k_EER_pc_GEER_2_45;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * k_EER_pc_GEER_15_45;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * k_EER_pc_GEER_Standup;
            }
            // Same × 1000 scaling as for absorbed power, applied to every cell including user
            // input; a default pivot of 0.5 becomes 500.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                for (int j = 0; j < Nombre_Point_Temp_Amont; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }

            }
            #endregion
        }

        /// <summary>
        /// Water/glycol-water variant: the upstream columns are -2.5, 2.5, 7.5, 12.5 and 17.5, with
        /// the subset taken from extractTemps_Amont_Eau_Capteur_Geothermiques. The pivot is [4,0],
        /// downstream 60 with upstream -2.5. Validation, COR handling and scaling match the air
        /// variant, but the default performance pivot is 90% of GUE_util_max and the auxiliary
        /// floors are lower.
        /// </summary>
        public void Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(
                                        // Paramètres
                                        String Name,
                                        int Statut_Donnee,
                                        int Statut_GUE_Pivot,
                                        double Val_Pabs,
                                        double Val_GUE,
                                        double GUE_util_max,
                                        int Statut_Paux_Pivot,
                                        double Val_Paux_pc,
                                        // Entrées méthodes
                                        double[,] Pabs,
                                        double[,] GUE,
                                        double[,] Paux_pc,
                                        double[,] COR,
                                        // Sorties méthodes
                                        ref double[] Val_Temp_Amont,
                                        ref double[] Val_Temp_Aval,
                                        ref double[,] Matrice_Performances,
                                        ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
                                        ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
                                        int lChoix_Temps_Aval,
                                        int lChoix_Temps_Amont)
        {

            // Performance row coefficients for rows 2 to 4: moving right, each column is 2%, then
            // 3%, 3% and 3% above its left neighbour.
            double k_EER_pc_GEER_10_55 = 1.02;
            double k_EER_pc_GEER_14_55 = 1.03;
            double k_EER_pc_GEER_18_55 = 1.03;
            double k_EER_pc_GEER_22_55 = 1.03;

            // All 1.0. The absorbed power fill uses these four for column 0, and only
            // k_Pabs_pc_GEER_10_55 along the rows, so every derived absorbed power cell equals its
            // source.
            double k_Pabs_pc_GEER_10_55 = 1.0;
            double k_Pabs_pc_GEER_14_55 = 1.0;
            double k_Pabs_pc_GEER_18_55 = 1.0;
            double k_Pabs_pc_GEER_22_55 = 1.0;

            // Column 0 above the pivot: 1.1 three times going up, then 1.05 for the top row.
            double k_EER_pc_GEER_30_55 = 1.05;
            double k_EER_pc_GEER_30_45 = 1.1;
            double k_EER_pc_GEER_30_35 = 1.1;
            double k_EER_pc_GEER_30_30 = 1.1;

            // The coefficients from here on are all 1.0; the auxiliary fill draws on them, so its
            // derived cells copy their source.
            double k_EER_pc_GEER_20_55 = 1.0;
            double k_EER_pc_GEER_20_45 = 1.0;
            double k_EER_pc_GEER_20_35 = 1.0;
            double k_EER_pc_GEER_20_30 = 1.0;

            double k_EER_pc_GEER_15_55 = 1.0;
            double k_EER_pc_GEER_15_45 = 1.0;

            double k_EER_pc_GEER_10_45 = 1.0;
            double k_EER_pc_GEER_10_35 = 1.0;

            double k_EER_pc_GEER_05_55 = 1.0;
            double k_EER_pc_GEER_05_45 = 1.0;

            double k_EER_pc_GEER_00_55 = 1.0;
            double k_EER_pc_GEER_00_45 = 1.0;

            // Same 5 × 5 shape as the air variant, which the fixed indices below rely on.
            Val_Temp_Amont = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5};
            Val_Temp_Aval = new double[] { 30, 35, 45, 50, 60 };

            int Nombre_Point_Temp_Amont = Val_Temp_Amont.Length;
            int Nombre_Point_Temp_Aval = Val_Temp_Aval.Length;

            // Freshly zeroed outputs; a zero cell is what the fill steps treat as still to derive.
            Matrice_Performances = new double[Nombre_Point_Temp_Aval, Nombre_Point_Temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nombre_Point_Temp_Aval, Nombre_Point_Temp_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Nombre_Point_Temp_Aval, Nombre_Point_Temp_Amont];
            
            //Matrices de performances
            //Matrice puissance consommée
            //Matrice Puissance
            if (Statut_Donnee == 1) //Données utilisateurs
            {
                // Shape checks before any fixed index is read: each user matrix must be 5 rows by
                // 5 columns.
                if (GUE.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }

                if (Pabs.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }

                if (COR.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }

                if (Paux_pc.GetLength(0) != Nombre_Point_Temp_Aval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Point_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != Nombre_Point_Temp_Amont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nombre_Point_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }

            if (Statut_Donnee == 1) //Données utilisateurs
            {
                //Case [0,0] non tetsée
                if (Pabs[4, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                // Together with the Pabs check above, each value table must have a nonzero pivot
                // at [4,0]. A nonzero [4,3] alone would not pass here.
                if (GUE[4, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_pc[4, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); };

                double[] Tab_Aval_Utile = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                // The upstream subset comes from extractTemps_Amont_Eau_Capteur_Geothermiques
                // rather than the outdoor-air selection; the four checkValeursDefauts calls then
                // work as in the air variant.
                double[] Tab_Amont_Utile = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Tab_Aval_Utile, Tab_Amont_Utile)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles"); }

                // Copies into the fresh outputs, so the corrections and fills leave the caller's
                // input arrays untouched.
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

                // Same COR rule as the air variant, applied before filling. Example: a pivot of
                // 1.0 with COR 2 becomes 0.9, and [3,0] is then derived as 0.99.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) // Softax
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
                // Auxiliary table under the same COR codes; absorbed power stays uncorrected.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) // Softax
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2)
            {
                // Absorbed power pivot at [4,0]. A zero value throws, since the auxiliary floor
                // and the whole table derive from it.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] = Val_Pabs;
                }
                else { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }

                if (Statut_GUE_Pivot == 1) //Donnée pivot utilisateur
                {
                    if (Val_GUE == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    // Same 80% derating and cap as the air variant: Val_GUE 1.4 with a cap of 1.5
                    // gives 1.12.
                    Matrice_Performances[4, 0] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else //Valeur pivot max               
                {
                    // Here the default pivot is 90% of GUE_util_max, so 1.5 gives 1.35.
                    Matrice_Performances[4, 0] = 0.9 * GUE_util_max;
                }

                if (Statut_Paux_Pivot == 1) //Donnée pivot utilisateur
                {
                    if (Val_Paux_pc == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    // The floor is 1.67% of Val_Pabs: Val_Paux_pc 0.1 with Val_Pabs 20 gives
                    // max(0.12, 0.334) = 0.334, so 334 after scaling.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else //Valeur pivot max
                {
                    // Default: the larger of 0.25 and 2% of Val_Pabs. Val_Pabs 10 gives max(0.25,
                    // 0.2) = 0.25, later 250.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Math.Max(250.0 / 1000.0, 0.02 * Val_Pabs);
                }
            }


            // Le remplissage des matrices des performances est le même que si les valeurs pivots sont les valeurs Utilisateurs ou les valeurs calculées.
            //Matrices de performances
            #region fichier matrice des performances
            if (Matrice_Performances[3, 0] == 0)
                Matrice_Performances[3, 0] = Matrice_Performances[4, 0] * k_EER_pc_GEER_30_30; //4 nb points, 3 nb points
            // With [3,0] set just above, column 0 is completed upward, because both following
            // blocks read it. Example with pivot 1.0: [3,0] 1.1, [2,0] 1.21, [1,0] 1.331, [0,0]
            // 1.39755.
            if (Matrice_Performances[2, 0] == 0)
                Matrice_Performances[2, 0] = Matrice_Performances[3, 0] * k_EER_pc_GEER_30_45; //3 nb points, 3 nb points
            if (Matrice_Performances[1, 0] == 0)
                Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * k_EER_pc_GEER_30_35;
            if (Matrice_Performances[0, 0] == 0)
                Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * k_EER_pc_GEER_30_55;

            // Rows 0 and 1 take column 1 from [1,0] × 1.02 (1.35762 in the example), and [0,1]
            // copies that rather than using [0,0]. This must run before the next loop, which
            // copies column 1 across.
            if (Matrice_Performances[1, 1] == 0)
                Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * k_EER_pc_GEER_10_55;
            if (Matrice_Performances[0, 1] == 0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];


            // Rows 0 and 1 stay flat from column 1 to column 4.
            for (int i = 0; i < 2; i++)
            {
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1];
                if (Matrice_Performances[i, 3] == 0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 1];
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 1];
            }

            // Rows 2 to 4 rise to the right: a pivot row of 1.0 gives 1.02, 1.0506, 1.082118 and
            // about 1.1146 for columns 1 to 4.
            for (int i = 2; i < Nombre_Point_Temp_Aval; i++)
            {
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 0] * k_EER_pc_GEER_10_55;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * k_EER_pc_GEER_14_55;
                if (Matrice_Performances[i, 3] == 0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * k_EER_pc_GEER_18_55;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * k_EER_pc_GEER_22_55;
            }
            #endregion

            //Matrices de puissances absorbées //Les matrices sont en KW dans le fichier excel (pas en W)
            #region fichier matrice des puissances absorbees
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * k_Pabs_pc_GEER_10_55;
            // With [3,0] set just above, column 0 of absorbed power continues upward; every factor
            // is 1.0, so each derived cell equals the one below it.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] * k_Pabs_pc_GEER_14_55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * k_Pabs_pc_GEER_18_55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * k_Pabs_pc_GEER_22_55;

            // Rows spread right with the same 1.0 factor in every column, so in calculation mode
            // the whole table equals Val_Pabs before scaling.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] * k_Pabs_pc_GEER_10_55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * k_Pabs_pc_GEER_10_55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * k_Pabs_pc_GEER_10_55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * k_Pabs_pc_GEER_10_55;
            }

            // Converts kW to W on every cell, user values included; Val_Pabs 12 gives 12000
            // everywhere in calculation mode.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                for (int j = 0; j < Nombre_Point_Temp_Amont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
            #endregion

            //Matrices de puissances auxilaires absorbées
            #region fichier matrice des puissances auxi
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[4, 0] * k_EER_pc_GEER_20_55;
            // With [3,0] set just above, auxiliary column 0 continues upward and the rows then
            // spread right; every factor used is 1.0.
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Matrice_Puissance_Auxi_Pleine_Charge[3, 0] * k_EER_pc_GEER_20_45;
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * k_EER_pc_GEER_20_35;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * k_EER_pc_GEER_20_30;

            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 0] * k_EER_pc_GEER_05_55;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * k_EER_pc_GEER_05_45;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 3] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 3] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * k_EER_pc_GEER_00_55;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * k_EER_pc_GEER_00_45;
            }

            // Final × 1000 for the auxiliary table; a default pivot of 0.25 becomes 250.
            for (int i = 0; i < Nombre_Point_Temp_Aval; i++)
            {
                for (int j = 0; j < Nombre_Point_Temp_Amont; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }
            #endregion
        }
    }
}
