/*
 * Builds three full-load matrices for a heat-pump generator: performance, absorbed power and
 * auxiliary power. Rows are downstream temperatures and columns are upstream temperatures, and
 * there is a standard variant and a high-temperature variant. Each method sets the temperature
 * axes and allocates zeroed outputs. It then either copies and checks a detailed matrix set
 * (Statut_Donnee 1) or seeds only the pivot cell [2,0] from single declared values (Statut_Donnee
 * 2). A shared fill stage then replaces each zero cell with a ratio of an already filled
 * neighbour, working outward from the pivot, so statement order matters. Both power matrices are
 * then multiplied by 1000; the performance matrix is not scaled.
 */
using System;

namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Standard variant: four downstream rows (30, 35, 45, 50) by five upstream columns (-2.5
        /// to 17.5). Every ref argument is replaced by a new array, so whatever the caller passes
        /// in is discarded. The pivot [2,0] is downstream 45 with upstream -2.5, and each derived
        /// cell traces back to it. If Statut_Donnee is neither 1 nor 2, neither branch runs and the
        /// matrices stay zero; the fill stage keeps them zero because each derived value is a
        /// product of zeros.
        /// </summary>
        public void Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            //Param General
            double _ratio_GUE_65_55 = 1.05; //GUE 65/55 = (vérif NF) GUE 80/95 x 1,05
            // These ratios multiply an already filled neighbour, and they compound. In the fill,
            // _ratio_GUE_80_65 derives row 1 from the pivot row and _ratio_GUE_65_55 derives row 0
            // from row 1. A pivot of 1.2 therefore gives 1.32 and then 1.386.
            double _ratio_GUE_80_65 = 1.1; //GUE 80/65 = (vérif NF) GUE 80/95 x 1,1
            double _ratio_GUE_45_30 = 1.0; //GUE 45/30 = GUE 35/30
            double _ratio_GUE_50_30 = 1.05; //GUE 50/30 = (vérif NF) GUE 80/95 x 1,05
            // Applied three times in a chain along rows 2 and 3, so column 4 ends at column 1 ×
            // 1.05³, about 1.158 times column 1.
            double _ratio_GUE_60_30 = 1.05; //GUE 60/30 = (vérif NF) GUE 80/95 x 1,05
            // Every Pabs and Paux ratio is 1.0, so each derived cell of those two matrices equals
            // the cell it is taken from. In mode 2 that makes both matrices uniform.
            double _ratio_Pabs_65_55 = 1.0; //Pabs 65/55 = Pabs 80/95
            double _ratio_Pabs_80_65 = 1.0; //Pabs 80/65 = Pabs 80/95
            double _ratio_Pabs_45_30 = 1.0; //Pabs 45/30 = Pabs 35/30
            double _ratio_Pabs_50_30 = 1.0; //Pabs 50/30 = Pabs 80/95
            double _ratio_Pabs_60_30 = 1.0; //Pabs 60/30 = Pabs 80/95
            double _ratio_Paux_65_55 = 1.0; //Paux 65/55 = Paux 80/95
            double _ratio_Paux_80_65 = 1.0; //Paux 80/65 = Paux 80/95
            double _ratio_Paux_45_30 = 1.0; //Paux 45/30 = Paux 35/30
            double _ratio_Paux_50_30 = 1.0; //Paux 50/30 = Paux 80/95
            double _ratio_Paux_60_30 = 1.0; //Paux 60/30 = Paux 80/95

            // Obtention des températures aval et amont selon le statut de la matrice
            Val_Temp_Amont = new double[5] { -2.5, 2.5, 7.5, 12.5, 17.5 };
            // The axes are reassigned rather than filled in. Their lengths size the three outputs
            // and drive the row and column checks below.
            Val_Temp_Aval = new double[4] { 30.0, 35.0, 45.0, 50.0 };
            int nb_temp_Amont = Val_Temp_Amont.Length;
            int nb_temp_Aval = Val_Temp_Aval.Length;
            // The outputs start at zero, and a zero cell later means "not provided" and triggers
            // the fill stage. A provided cell that is exactly zero is therefore overwritten by a
            // derived value.
            Matrice_Performances = new double[nb_temp_Aval, nb_temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nb_temp_Aval, nb_temp_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nb_temp_Aval, nb_temp_Amont];
            // Si donnée
            if (Statut_Donnee == 1)
            {
                //Vérification de la cohérence des matrices
                if (!(GUE.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des performances doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                // The shape checks run before any indexing, so the reads of [2,0] and the copy
                // loops below stay in range. In mode 2 none of the four input matrices is read at
                // all.
                if (!(GUE.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des performances doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Pabs.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Pabs.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                // COR must match the other shapes because it is read cell by cell against the
                // performance and auxiliary matrices.
                if (!(COR.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(COR.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Paux_pc.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Paux_pc.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
            }

            // PREPROCESSEUR Section 6.22.1 Méthode: Remplissage de la matrice des puissances absorbées
            // Extraction de la température pivot pour la puissance à pleine charge pour la pompe à chaleur
            // givre
            if (Statut_Donnee == 1)
            {
                //Si donnée détaillée
                if (Pabs[2, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                // A zero pivot would make the whole derived part of a matrix zero, since the fill
                // multiplies outward from [2,0]. Each of the three pivots is therefore rejected
                // when it is zero.
                if (GUE[2, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_pc[2, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); }
                //Vérification de la cohérence des matrices
                double[] Temp_Aval = extractTemps_Aval_Eau_glycolee_Eau_classique(lChoix_Temps_Aval);
                double[] Temp_Amont = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles"); }
                // Copie dans la nouvelle matrice de sortie
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // The loop bounds come from the output matrix; the shape checks make them
                    // equal to the input's bounds, so every input cell is copied.
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
                // Copie dans la nouvelle matrice de sortie
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    // The copy is made before the COR pass, so the 0.9 reduction acts on the
                    // output and leaves the caller's GUE array unchanged.
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = GUE[i, j];
                }
                // Copie dans la nouvelle matrice de sortie
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    // Paux_pc is copied in its input unit; the ×1000 is applied only at the very
                    // end.
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                }
                // Modification température donnée non consolidées
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    // COR code 2 lowers a cell by 10%, so 1.5 becomes 1.35, and code 1 keeps the
                    // value. Any other code is accepted only on a cell that is zero, so an empty
                    // cell may carry an empty code but every filled cell must be coded 1 or 2.
                    for (int j = 0; j < COR.GetLength(1); j++)
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        // Et si le champ de certification n'est pas vide
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            // The check reads the copied output value, so a zero cell passes
                            // whatever its COR code is.
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                }
                // The second pass applies the same rule to the auxiliary matrix. The
                // absorbed-power matrix gets neither the 0.9 reduction nor the code check.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                        if (COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        }
                        // Et si le champ de certification n'est pas vide
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                }
            }
            // Si constructeur
            else if (Statut_Donnee == 2)
            {
                // On affecte la donnée constructeur
                if (Val_Pabs != 0)
                {
                    // Only the pivot is seeded here; every other cell stays zero and comes
                    // entirely from the fill stage. Only an exact zero is rejected.
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Val_Pabs;
                }
                else { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                //Application de la valeur pivot de GUE selon les statuts de renseignement
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    // The declared value is derated by 20% and capped. Val_GUE 1.5 with
                    // GUE_util_max 1.4 gives min(1.2, 1.4) = 1.2; with GUE_util_max 1.1 the cap
                    // wins at 1.1.
                    Matrice_Performances[2, 0] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    // With no declared value, the pivot is 80% of GUE_util_max, so 1.4 gives 1.12.
                    Matrice_Performances[2, 0] = 0.8 * GUE_util_max;
                }
                //Application de la valeur pivot de Paux selon les statuts de renseignement
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    // The declared auxiliary power is raised by 20%, with a floor proportional to
                    // Val_Pabs. Val_Paux_pc 0.1 and Val_Pabs 10 give max(0.12, 0.167) = 0.167,
                    // which becomes 167 after the final ×1000.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    // Default: 2% of Val_Pabs with a floor of 0.25. Val_Pabs 10 gives max(0.25,
                    // 0.2) = 0.25, later 250, while Val_Pabs 20 gives 0.4.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }

            // This fill is shared by both modes, and a cell is written only while it is still
            // zero, so provided values survive. Column 0 comes first because the row loops below
            // read it, and row 0 reads row 1, so these lines must keep this order. A pivot of 1.2
            // gives [1,0] = 1.32, [0,0] = 1.386 and [3,0] = 1.2.
            if (Matrice_Performances[1, 0] == 0) Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * _ratio_GUE_80_65;
            if (Matrice_Performances[0, 0] == 0) Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * _ratio_GUE_65_55;
            if (Matrice_Performances[3, 0] == 0) Matrice_Performances[3, 0] = Matrice_Performances[2, 0] * _ratio_GUE_45_30;

            // Rows 0 and 1 get one upstream value each. [1,1] is [1,0] × 1.05, which is 1.386 in
            // the example, and row 0 copies it unscaled. The loop below then copies column 1 into
            // columns 2 to 4, so these two rows are flat beyond column 0.
            if (Matrice_Performances[1, 1] == 0) Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * _ratio_GUE_50_30;
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            for (int k = 0; k < 2; k++)
            {
                if (Matrice_Performances[k, 2] == 0) Matrice_Performances[k, 2] = Matrice_Performances[k, 1];
                if (Matrice_Performances[k, 3] == 0) Matrice_Performances[k, 3] = Matrice_Performances[k, 1];
                if (Matrice_Performances[k, 4] == 0) Matrice_Performances[k, 4] = Matrice_Performances[k, 1];
            }

            // Rows 2 and 3 grow by 5% per column from column 0, so a pivot row starting at 1.2
            // becomes 1.26, 1.323, 1.389, 1.459. Each line reads the previous column and must stay
            // in ascending order.
            for (int l = 2; l < nb_temp_Aval; l++)
            {
                if (Matrice_Performances[l, 1] == 0) Matrice_Performances[l, 1] = Matrice_Performances[l, 0] * _ratio_GUE_50_30;
                if (Matrice_Performances[l, 2] == 0) Matrice_Performances[l, 2] = Matrice_Performances[l, 1] * _ratio_GUE_60_30;
                if (Matrice_Performances[l, 3] == 0) Matrice_Performances[l, 3] = Matrice_Performances[l, 2] * _ratio_GUE_60_30;
                if (Matrice_Performances[l, 4] == 0) Matrice_Performances[l, 4] = Matrice_Performances[l, 3] * _ratio_GUE_60_30;
            }
            //Application des formules de calcul des puissances absorbées
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * _ratio_Pabs_65_55;
            // This uses the same column-0 order as the performance fill, but because every ratio
            // is 1.0, mode 2 ends with the whole column equal to Val_Pabs.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * _ratio_Pabs_80_65;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * _ratio_Pabs_45_30;

            // Unlike the performance fill, this loop starts at row 0, so rows 0 and 1 are also
            // chained column by column instead of being copied.
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 0] * _ratio_Pabs_50_30;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 1] * _ratio_Pabs_60_30;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 2] * _ratio_Pabs_60_30;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 3] * _ratio_Pabs_60_30;
            }
            // Conversion en W
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                for (int h = 0; h < nb_temp_Amont; h++)
                {
                    // This runs after the fill, so provided and derived cells are scaled alike.
                    // The mode 2 auxiliary floor of 0.0167 × Val_Pabs was computed before this
                    // step, so both quantities were still in the same unit when compared.
                    Matrice_Puissance_Absorbee_Pleine_Charge[l, h] = Matrice_Puissance_Absorbee_Pleine_Charge[l, h] * 1000;
                }
            }

            // PREPROCESSEUR Section 6.22.1 Méthode:remplissage et extension de la matrice des puissances d'auxiliares
            // Extraction de la température pivot pour la puissance d'auxiliares à pleine charge pour la pompe à chaleur
            // givre
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * _ratio_Paux_65_55;
            // The auxiliary fill mirrors the absorbed-power fill with ratios of 1.0. In mode 1 the
            // COR reduction has already run, so a reduced cell is what spreads into its zero
            // neighbours.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * _ratio_Paux_80_65;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * _ratio_Paux_45_30;
            // The loop again covers all rows from 0 and fills each column from the previous one,
            // so mode 2 gives a uniform matrix equal to the seeded pivot.
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 1] = Matrice_Puissance_Auxi_Pleine_Charge[l, 0] * _ratio_Paux_50_30;
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 2] = Matrice_Puissance_Auxi_Pleine_Charge[l, 1] * _ratio_Paux_60_30;
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 3] = Matrice_Puissance_Auxi_Pleine_Charge[l, 2] * _ratio_Paux_60_30;
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 4] = Matrice_Puissance_Auxi_Pleine_Charge[l, 3] * _ratio_Paux_60_30;
            }
            // Conversion en W
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                for (int h = 0; h < nb_temp_Amont; h++)
                {
                    // Final scaling of the auxiliary matrix; for example, the default pivot 0.25
                    // becomes 250.
                    Matrice_Puissance_Auxi_Pleine_Charge[l, h] = Matrice_Puissance_Auxi_Pleine_Charge[l, h] * 1000;
                }
            }

        }

        /// <summary>
        /// High-temperature variant: same flow and same pivot [2,0], plus a fifth downstream row at
        /// 60 derived from row 3 (50). Its performance fill also differs. Column 1 is derived by
        /// ratio for rows 1 to 4, and only columns 2 to 4 of rows 2 to 4 are then chained.
        /// </summary>
        public void Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            //Param General
            double _ratio_GUE_65_55 = 1.05; //GUE 65/55 = (vérif NF) GUE 80/95 x 1,05
            double _ratio_GUE_80_65 = 1.1; //GUE 80/65 = (vérif NF) GUE 80/95 x 1,1
            double _ratio_GUE_45_30 = 1.0; //GUE 45/30 = GUE 35/30
            // Used only in this variant: row 4 column 0 is row 3 × 0.85, so a pivot of 1.2 gives
            // [3,0] = 1.2 and [4,0] = 1.02.
            double _ratio_GUE_55_45 = 0.85;
            // Derives column 1 from column 0 for rows 1 to 4, and is the start of the column chain
            // for rows 2 to 4.
            double _ratio_GUE_35_30 = 1.05;
            double _ratio_GUE_50_30 = 1.05;
            double _ratio_GUE_60_30 = 1.05;
            double _ratio_Pabs_65_55 = 1.0; //Pabs 65/55 = Pabs 80/95
            double _ratio_Pabs_80_65 = 1.0; //Pabs 80/65 = Pabs 80/95
            double _ratio_Pabs_45_30 = 1.0; //Pabs 45/30 = Pabs 35/30
            // The 55_45 ratios derive row 4 of the power matrices and are 1.0, so that row repeats
            // row 3.
            double _ratio_Pabs_55_45 = 1.0;
            double _ratio_Pabs_50_30 = 1.0; //Pabs 50/30 = Pabs 35_30
            double _ratio_Pabs_60_30 = 1.0; //Pabs 60/30 = Pabs 35_30
            double _ratio_Paux_65_55 = 1.0; //Paux 65/55 = Paux 80/95
            double _ratio_Paux_80_65 = 1.0; //Paux 80/65 = Paux 80/95
            double _ratio_Paux_45_30 = 1.0; //Paux 45/30 = Paux 35_30 car on ne possède pas de valeurs disponibles à 45°C
            double _ratio_Paux_55_45 = 1.0;
            double _ratio_Paux_50_30 = 1.0; //Paux 50/30 = Paux 80/95
            double _ratio_Paux_60_30 = 1.0; //Paux 60/30 = Paux 80/95

            // Obtention des températures aval et amont selon le statut de la matrice
            Val_Temp_Amont = new double[5] { -2.5, 2.5, 7.5, 12.5, 17.5 };
            // Five rows instead of four, so in mode 1 the shape checks below require 5 × 5 inputs.
            Val_Temp_Aval = new double[5] { 30.0, 35.0, 45.0, 50.0, 60.0 };
            int nb_temp_Amont = Val_Temp_Amont.Length;
            int nb_temp_Aval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[nb_temp_Aval, nb_temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nb_temp_Aval, nb_temp_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nb_temp_Aval, nb_temp_Amont];
            // Si donnée
            if (Statut_Donnee == 1)
            {
                //Vérification de la cohérence des matrices
                if (!(GUE.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des performances doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                // These are the standard checks with five rows, so a 4 × 5 matrix prepared for the
                // standard variant is rejected here.
                if (!(GUE.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des performances doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Pabs.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Pabs.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(COR.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(COR.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Paux_pc.GetLength(0) == nb_temp_Aval)) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nb_temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22"); }
                if (!(Paux_pc.GetLength(1) == nb_temp_Amont)) { throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nb_temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22"); }
            }

            // PREPROCESSEUR Section 6.22.1 Méthode: Remplissage de la matrice des puissances absorbées
            // Extraction de la température pivot pour la puissance à pleine charge pour la pompe à chaleur
            // givre
            if (Statut_Donnee == 1)
            {
                //Si donnée détaillée
                if (Pabs[2, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                // The pivot [2,0] is still downstream 45 with upstream -2.5, now the middle of
                // five rows.
                if (GUE[2, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                if (Paux_pc[2, 0] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle"); }
                //Vérification de la cohérence des matrices
                double[] Temp_Aval = extractTemps_Aval_Eau_glycolee_Eau_haute_temperature(lChoix_Temps_Aval);
                double[] Temp_Amont = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles"); }
                // Copie dans la nouvelle matrice de sortie
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
                // Copie dans la nouvelle matrice de sortie
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = GUE[i, j];
                }
                // Copie dans la nouvelle matrice de sortie
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                }
                // Modification température donnée non consolidées
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    // The COR rule covers all five rows, including the 60 row that the standard
                    // variant lacks.
                    for (int j = 0; j < COR.GetLength(1); j++)
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        // Et si le champ de certification n'est pas vide
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                }
                // As in the standard variant, only the auxiliary matrix gets this second pass;
                // absorbed power is neither reduced nor checked against COR.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                        if (COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        }
                        // Et si le champ de certification n'est pas vide
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                }
            }
            // Si constructeur
            else if (Statut_Donnee == 2)
            {
                // On affecte la donnée constructeur
                if (Val_Pabs != 0)
                {
                    // The declared-value branch matches the standard variant; the extra row is
                    // produced entirely by the fill stage.
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Val_Pabs;
                }
                else { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                //Application de la valeur pivot de GUE selon les statuts de renseignement
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                    Matrice_Performances[2, 0] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[2, 0] = 0.8 * GUE_util_max;
                }
                //Application de la valeur pivot de Paux selon les statuts de renseignement
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle"); }
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }

            // Column 0 now reaches row 4, and [4,0] must come after [3,0] because it reads it.
            if (Matrice_Performances[1, 0] == 0) Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * _ratio_GUE_80_65;
            if (Matrice_Performances[0, 0] == 0) Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * _ratio_GUE_65_55;
            if (Matrice_Performances[3, 0] == 0) Matrice_Performances[3, 0] = Matrice_Performances[2, 0] * _ratio_GUE_45_30;
            if (Matrice_Performances[4, 0] == 0) Matrice_Performances[4, 0] = Matrice_Performances[3, 0] * _ratio_GUE_55_45;

            // In column 1, rows 1 to 4 take column 0 × 1.05 and row 0 copies row 1. With a pivot
            // of 1.2, [2,1] = 1.26 and [4,1] = 1.071.
            if (Matrice_Performances[1, 1] == 0) Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * _ratio_GUE_35_30;
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[2, 0] * _ratio_GUE_35_30;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[3, 0] * _ratio_GUE_35_30;
            if (Matrice_Performances[4, 1] == 0) Matrice_Performances[4, 1] = Matrice_Performances[4, 0] * _ratio_GUE_35_30;

            // Rows 0 and 1 are then flat from column 1 onward, as in the standard variant.
            for (int k = 0; k < 2; k++)
            {
                if (Matrice_Performances[k, 2] == 0) Matrice_Performances[k, 2] = Matrice_Performances[k, 1];
                if (Matrice_Performances[k, 3] == 0) Matrice_Performances[k, 3] = Matrice_Performances[k, 1];
                if (Matrice_Performances[k, 4] == 0) Matrice_Performances[k, 4] = Matrice_Performances[k, 1];
            }

            // The loop starts at column 2 because column 1 was filled above. Row 4 continues
            // 1.071, 1.125, 1.181, 1.240.
            for (int l = 2; l < nb_temp_Aval; l++)
            {
                if (Matrice_Performances[l, 2] == 0) Matrice_Performances[l, 2] = Matrice_Performances[l, 1] * _ratio_GUE_50_30;
                if (Matrice_Performances[l, 3] == 0) Matrice_Performances[l, 3] = Matrice_Performances[l, 2] * _ratio_GUE_60_30;
                if (Matrice_Performances[l, 4] == 0) Matrice_Performances[l, 4] = Matrice_Performances[l, 3] * _ratio_GUE_60_30;
            }
            //Application des formules de calcul des puissances absorbées
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * _ratio_Pabs_65_55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * _ratio_Pabs_80_65;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * _ratio_Pabs_45_30;
            // Row 4 repeats row 3 through a 1.0 ratio, so in mode 2 the fifth row also equals
            // Val_Pabs.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] * _ratio_Pabs_55_45;
            // The column chain runs over all five rows from row 0, reading column 0 that the lines
            // above have just completed.
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 0] * _ratio_Pabs_50_30;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 1] * _ratio_Pabs_60_30;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 2] * _ratio_Pabs_60_30;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[l, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[l, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[l, 3] * _ratio_Pabs_60_30;
            }
            // Conversion en W
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                for (int h = 0; h < nb_temp_Amont; h++)
                {
                    // Scaling happens only after all five rows are filled, so the derived row 4 is
                    // converted like the others.
                    Matrice_Puissance_Absorbee_Pleine_Charge[l, h] = Matrice_Puissance_Absorbee_Pleine_Charge[l, h] * 1000;
                }
            }

            // PREPROCESSEUR Section 6.22.1 Méthode:remplissage et extension de la matrice des puissances d'auxiliares
            // Extraction de la température pivot pour la puissance d'auxiliares à pleine charge pour la pompe à chaleur
            // givre
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * _ratio_Paux_65_55;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * _ratio_Paux_80_65;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * _ratio_Paux_45_30;
            // Row 4 of the auxiliary matrix copies row 3 and must follow the [3,0] line, which it
            // reads.
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Matrice_Puissance_Auxi_Pleine_Charge[3, 0] * _ratio_Paux_55_45;
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 1] = Matrice_Puissance_Auxi_Pleine_Charge[l, 0] * _ratio_Paux_50_30;
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 2] = Matrice_Puissance_Auxi_Pleine_Charge[l, 1] * _ratio_Paux_60_30;
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 3] = Matrice_Puissance_Auxi_Pleine_Charge[l, 2] * _ratio_Paux_60_30;
                if (Matrice_Puissance_Auxi_Pleine_Charge[l, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[l, 4] = Matrice_Puissance_Auxi_Pleine_Charge[l, 3] * _ratio_Paux_60_30;
            }
            // Conversion en W
            for (int l = 0; l < nb_temp_Aval; l++)
            {
                for (int h = 0; h < nb_temp_Amont; h++)
                {
                    // The auxiliary values are multiplied by 1000, matching the absorbed-power
                    // matrix.
                    Matrice_Puissance_Auxi_Pleine_Charge[l, h] = Matrice_Puissance_Auxi_Pleine_Charge[l, h] * 1000;
                }
            }

        }
    }
}
