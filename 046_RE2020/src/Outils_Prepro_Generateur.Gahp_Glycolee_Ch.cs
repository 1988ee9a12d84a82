/*
 * Builds three full-load matrices (performance, absorbed power and auxiliary power) on a grid.
 * Rows follow the downstream temperatures in Val_Temp_Aval and columns follow the upstream
 * temperatures in Val_Temp_Amont. The two methods differ only by the extra 60 row of the second
 * one and its extra fill steps. With Statut_Donnee 1 the caller's matrices are checked, copied and
 * adjusted by COR; with Statut_Donnee 2 only the pivot cell at row 2, column 0 is seeded from
 * scalar inputs. Both paths then fill every cell still at zero outward from that pivot, and
 * finally convert the two power matrices from kW to W while the performance matrix keeps its unit.
 */
using System;
using System.Linq;

namespace RE2020
{
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Fills the three ref matrices for the 4-row grid. Every ref argument is replaced by a new
        /// array, so arrays passed in are never written to. Cells that are non-zero after the input
        /// step are kept, and only zero cells are derived from neighbours. With a Statut_Donnee
        /// other than 1 or 2 nothing is seeded, so each fill step multiplies zeros and all three
        /// matrices come out as zeros.
        /// </summary>
        public void Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(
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
            int lChoix_Temps_Amont
            )
        {
            // Ratios for the performance fill. Each ratio multiplies an already known cell to give
            // a zero neighbour, so chained steps compound: with a pivot of 1.2, cell [1,0] becomes
            // 1.32 and cell [0,0] becomes 1.386.
            Double lRatio_PAC_basdroite_milieu_Eau_glycolee_Eau_classique = 1.05;
            Double lRatio_PAC_basdroite_bashaut_Eau_glycolee_Eau_classique = 1.10;
            Double lRatio_PAC_basdroite_milieumilieu_Eau_glycolee_Eau_classique = 1.00;
            Double lRatio_PAC_bashaut_gauche_Eau_glycolee_Eau_classique = 1.05;
            Double lRatio_PAC_bashaut_milieu_Eau_glycolee_Eau_classique = 1.05;
            Double lRatio_PAC_bashaut_droite_Eau_glycolee_Eau_classique = 1.05;
            Double lRatio_PAC_bashaut_bas_Eau_glycolee_Eau_classique = 1.05;
            // Ratios for the absorbed-power fill. All of them are 1.0, so every derived cell
            // copies the pivot; for example, Val_Pabs 10 gives 10 in every cell before the kW-to-W
            // step.
            Double lRatio_consAbs_basdroite_milieu_Eau_glycolee_Eau_classique = 1.00;
            Double lRatio_consAbs_basdroite_bashaut_Eau_glycolee_Eau_classique = 1.00;
            Double lRatio_consAbs_basdroite_milieumilieu_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_consAbs_basdroite_milieugauche_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_consAbs_basdroite_milieudroite_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_consAbs_basdroite_hautmilieu_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_consAbs_basdroite_hautgauche_Eau_glycolee_Eau_classique = 1.0;
            // Ratios for the auxiliary-power fill, also all 1.0. As with absorbed power, every
            // derived cell ends up equal to the pivot, or to the nearest given cell on its fill
            // path.
            Double lRatio_Paux_basdroite_milieu_Eau_glycolee_Eau_classique = 1.00;
            Double lRatio_Paux_basdroite_bashaut_Eau_glycolee_Eau_classique = 1.00;
            Double lRatio_Paux_basdroite_milieumilieu_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_Paux_basdroite_milieugauche_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_Paux_basdroite_milieudroite_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_Paux_basdroite_hautmilieu_Eau_glycolee_Eau_classique = 1.0;
            Double lRatio_Paux_basdroite_hautgauche_Eau_glycolee_Eau_classique = 1.0;

            // Five upstream temperatures define the column count. Column 0, at -2.5, is the column
            // that holds the pivot.
            Val_Temp_Amont = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };

            // Four downstream temperatures define the row count. Row index 2 is 45, so the pivot
            // [2,0] sits at 45 downstream and -2.5 upstream.
            Val_Temp_Aval = new double[] { 30, 35, 45, 50 };

            // col and lig drive every allocation and every size check below. Changing either
            // temperature array changes the required input shape.
            int col = Val_Temp_Amont.Length;
            int lig = Val_Temp_Aval.Length;

            // The new arrays start as all zeros. The fill steps below depend on this, because a
            // zero cell is read as "not given".
            Matrice_Performances = new double[lig, col];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lig, col];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lig, col];

            /* Valeurs en entrée */
            if (Statut_Donnee == 1)
            {
                // The shapes must be checked before anything else, because the pivot test and the
                // copy loops index up to [lig-1, col-1]. A smaller input would otherwise end in an
                // index exception instead of this message.
                if (GUE.GetLength(0) != lig)
                    throw new InputDataException("La matrice des performances doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != col)
                    throw new InputDataException("La matrice des performances doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != lig)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != col)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(0) != lig)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != col)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != lig)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != col)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }

            /*
  #####################################################
  # Matrices Pabs, GUE et Paux pleine charge standard #
  #####################################################
            */

            if (Statut_Donnee == 1)
            {
                // The pivot is the root of every derived cell. A zero pivot would leave each
                // derived cell at zero, so it is rejected here for all three input matrices.
                if (Pabs[2, 0] == (double)0.0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 0] == (double)0.0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 0] == (double)0.0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // The downstream and upstream temperature sets chosen by lChoix_Temps_Aval and
                // lChoix_Temps_Amont are passed to checkValeursDefauts together with the full
                // grid.
                double[] lTempAval;
                double[] lTempAmont;
                lTempAval = extractTemps_Aval_Eau_glycolee_Eau_classique(lChoix_Temps_Aval);
                lTempAmont = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);

                // Each of the four input matrices, COR included, goes through the same check
                // against the chosen temperatures. A false result stops the run before any
                // copying, so the output matrices are never left half filled by this path.
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // The three copy loops take input values one to one. Their zero cells stay zero
                // and are filled later by the ratio rules.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }
                // Performance values are copied before the COR pass. That pass scales the copies
                // in Matrice_Performances, so the caller's GUE array is not changed.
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

                // COR is read cell by cell. A 2 multiplies the copied performance by 0.9, so an
                // input of 1.3 becomes 1.17, and a 1 leaves the cell as it is. Any other value is
                // accepted only where the performance cell is zero, so a COR of 0 beside an empty
                // cell passes. Because this runs before the fill, cells derived from a scaled
                // neighbour inherit the 0.9 factor.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == (double)2.0)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * (double)0.9;
                        else if (COR[i, j] != (double)1.0 && Matrice_Performances[i, j] != (double)0.0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

                // The same COR rule is applied a second time, now to auxiliary power and tested
                // against auxiliary-power cells. Absorbed power has no COR pass and keeps its
                // input values.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == (double)2.0)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * (double)0.9;
                        else if (COR[i, j] != (double)1.0 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != (double)0.0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            /*
##########################################################
# Matrices Pabs, GUE et Paux pleine charge par défaut PAC #
##########################################################
            */
            else if (Statut_Donnee == 2)
            {
                /*matrice Pabs*/
                if (Val_Pabs != (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Val_Pabs; /* unité en kW */
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                /*matrice GUE*/
                if (Statut_GUE_Pivot == 1)
                {
                    // In the default path, a pivot performance of zero is refused only when
                    // Statut_GUE_Pivot asks for the given value.
                    if (Val_GUE == (double)0.0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[2, 0] = Math.Min((double)0.8 * Val_GUE, GUE_util_max);

                }
                else
                    Matrice_Performances[2, 0] = 0.8 * GUE_util_max;
                /*matrice Paux*/
                if (Statut_Paux_Pivot == 1)
                {
                    // The given auxiliary pivot must be non-zero before it is scaled.
                    if (Val_Paux_pc == (double)0.0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs); /*unité de Val_Paux_pc: kW ;unité de 0.0167 * Val_Pabs: kW;*/
                }
                else
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(0.250, 0.02 * Val_Pabs);  /*unité de 0.250 et 0.02 * Val_Pabs :kW*/
            }



            /* GUE des sous matrices */
            /* règles de composition des matrices par défaut P33 */
            /* premiers pas */
            if (Matrice_Performances[1, 0] == (double)0.0)
                Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * lRatio_PAC_basdroite_bashaut_Eau_glycolee_Eau_classique;
            // Column 0 is filled first, outward from the pivot: row 1 from row 2, then row 0 from
            // row 1, then row 3 from row 2. Row 0 must come after row 1, because row 1 is its
            // source. With a pivot of 1.2 this gives 1.32, 1.386 and 1.2.
            if (Matrice_Performances[0, 0] == (double)0.0)
                Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * lRatio_PAC_basdroite_milieu_Eau_glycolee_Eau_classique;
            if (Matrice_Performances[3, 0] == (double)0.0)
                Matrice_Performances[3, 0] = Matrice_Performances[2, 0] * lRatio_PAC_basdroite_milieumilieu_Eau_glycolee_Eau_classique;
            // Row 1 takes its column 1 value from its own column 0 (1.386 in the example). Row 0
            // then copies that value, so rows 0 and 1 share column 1.
            if (Matrice_Performances[1, 1] == (double)0.0)
                Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * lRatio_PAC_bashaut_gauche_Eau_glycolee_Eau_classique;
            if (Matrice_Performances[0, 1] == (double)0.0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            // In rows 0 and 1, every zero cell in columns 2 to 4 copies column 1, so these two
            // rows stay flat across the upstream temperatures.
            for (int i = 0; i < 2; i++)
            {
                if (Matrice_Performances[i, 2] == (double)0.0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1];
                if (Matrice_Performances[i, 3] == (double)0.0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 1];
                if (Matrice_Performances[i, 4] == (double)0.0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 1];
            }

            // In rows 2 and up, each column multiplies the previous column by 1.05, left to right,
            // so each cell needs the one before it. Pivot 1.2 gives 1.26, 1.323, about 1.389 and
            // about 1.459. Row 3 matches row 2 when its column 0 was derived at ratio 1.00.
            for (int i = 2; i < lig; i++)
            {
                if (Matrice_Performances[i, 1] == (double)0.0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 0] * lRatio_PAC_bashaut_gauche_Eau_glycolee_Eau_classique;
                if (Matrice_Performances[i, 2] == (double)0.0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * lRatio_PAC_bashaut_milieu_Eau_glycolee_Eau_classique;
                if (Matrice_Performances[i, 3] == (double)0.0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * lRatio_PAC_bashaut_droite_Eau_glycolee_Eau_classique;
                if (Matrice_Performances[i, 4] == (double)0.0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * lRatio_PAC_bashaut_bas_Eau_glycolee_Eau_classique;
            }
            /* GUE des sous matrices */
            /*Matrice Pabs pleine charge */
            /* règles de composition des matrices par défaut P33 */
            /* Valeurs a 35°C Temp_aval et -2.5 Temp_amont */
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * lRatio_consAbs_basdroite_bashaut_Eau_glycolee_Eau_classique;
            // The absorbed-power column 0 follows the same order as performance: row 1 from the
            // pivot, row 0 from row 1, and row 3 from the pivot.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * lRatio_consAbs_basdroite_milieu_Eau_glycolee_Eau_classique;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * lRatio_consAbs_basdroite_milieumilieu_Eau_glycolee_Eau_classique;
            // Every row, the pivot row included, is filled left to right from its column 0. A
            // given cell part way along a row becomes the source for the cells to its right.
            for (int i = 0; i < lig; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] * lRatio_consAbs_basdroite_milieugauche_Eau_glycolee_Eau_classique;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lRatio_consAbs_basdroite_milieudroite_Eau_glycolee_Eau_classique;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lRatio_consAbs_basdroite_hautmilieu_Eau_glycolee_Eau_classique;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lRatio_consAbs_basdroite_hautgauche_Eau_glycolee_Eau_classique;
            }
            // This runs after the fill, so given and derived cells are both converted. For
            // example, a pivot of 10 becomes 10000 in every cell. Moving this loop before the fill
            // would not change the values, because the fill only multiplies.
            for (int i = 0; i < lig; i++)
            {
                for (int j = 0; j < col; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * (double)1000.0;  /* unité en Watt */
                }
            }
            /*Matrice Paux pleine charge */
            /* règles de composition des matrices par défaut P33 */
            /* premiers pas */
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * lRatio_Paux_basdroite_bashaut_Eau_glycolee_Eau_classique;
            // The auxiliary-power column 0 uses the same order as the other matrices, starting
            // from the pivot, which in the default path is already bounded.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * lRatio_Paux_basdroite_milieu_Eau_glycolee_Eau_classique;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * lRatio_Paux_basdroite_milieumilieu_Eau_glycolee_Eau_classique;
            // Rows are filled left to right as for absorbed power. With every ratio at 1.0, a
            // default pivot of 0.25 kW fills the whole matrix with 0.25.
            for (int i = 0; i < lig; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 0] * lRatio_Paux_basdroite_milieugauche_Eau_glycolee_Eau_classique;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lRatio_Paux_basdroite_milieudroite_Eau_glycolee_Eau_classique;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 3] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 3] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lRatio_Paux_basdroite_hautmilieu_Eau_glycolee_Eau_classique;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lRatio_Paux_basdroite_hautgauche_Eau_glycolee_Eau_classique;
            }
            // The conversion is last, so 0.25 kW becomes 250 W in every cell. The performance
            // matrix gets no such step.
            for (int i = 0; i < lig; i++)
            {
                for (int j = 0; j < col; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * (double)1000.0;  /* unité en Watt */
                }
            }
        }

        /// <summary>
        /// This variant works the same way on the 5-row grid that includes 60. Row 4 gets its own
        /// column 0 step and its own performance ratio before the row loops run. Every ref argument
        /// is replaced, and a Statut_Donnee other than 1 or 2 leaves all three matrices at zero.
        /// </summary>
        public void Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(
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
            int lChoix_Temps_Amont
            )
        {
            // Performance ratios. PAC_Ratio_milieu_gauche is used four times: for row 1, and again
            // for column 1 of rows 2 to 4.
            Double PAC_Ratio_basdroite_milieu = 1.05;
            Double PAC_Ratio_basdroite_bashaut = 1.10;
            Double PAC_Ratio_basdroite_milieumilieu = 1.00;
            // This 0.85 derives row 4, at 60, from row 3. A row 3 value of 1.2 gives 1.02 at 60.
            Double PAC_Ratio_basdroite_milieugauche = 0.85;
            Double PAC_Ratio_milieu_gauche = 1.05;
            Double PAC_Ratio_milieu_milieu = 1.05;
            Double PAC_Ratio_milieu_droite = 1.05;
            Double PAC_Ratio_milieu_bas = 1.05;
            // Absorbed-power ratios are all 1.00, so derived cells copy their source.
            Double composant_ratioAbs_basdroite_milieu = 1.00;
            Double composant_ratioAbs_basdroite_bashaut = 1.00;
            Double composant_ratioAbs_basdroite_milieumilieu = 1.00;
            Double composant_ratioAbs_basdroite_milieugauche = 1.00;
            Double composant_ratioAbs_basdroite_milieudroite = 1.00;
            Double composant_ratioAbs_basdroite_hautmilieu = 1.00;
            Double composant_ratioAbs_basdroite_hautgauche = 1.00;
            // Auxiliary-power ratios are all 1.00 as well.
            Double Paux_Ratio_basdroite_milieu = 1.00;
            Double Paux_Ratio_basdroite_bashaut = 1.00;
            Double Paux_Ratio_basdroite_milieumilieu = 1.00;
            Double Paux_Ratio_basdroite_milieugauche = 1.00;
            Double Paux_Ratio_basdroite_milieudroite = 1.00;
            Double Paux_Ratio_basdroite_hautmilieu = 1.00;
            Double Paux_Ratio_basdroite_hautgauche = 1.00;

            // The upstream temperatures and the column count are the same as in the 4-row variant.
            Val_Temp_Amont = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };

            // The fifth row, at 60, makes lig 5. Row index 2 is still 45, so the pivot stays at
            // [2,0].
            Val_Temp_Aval = new double[] { 30, 35, 45, 50, 60 };

            int col = Val_Temp_Amont.Length;
            int lig = Val_Temp_Aval.Length;

            // The zero-initialised arrays mark every cell as not given until an input or a fill
            // step writes it.
            Matrice_Performances = new double[lig, col];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lig, col];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[lig, col];

            /* Valeurs en entrée */
            if (Statut_Donnee == 1)
            {
                // Input matrices must have 5 rows here. A matrix shaped for the 4-row variant is
                // refused with this message before any indexing.
                if (GUE.GetLength(0) != lig)
                    throw new InputDataException("La matrice des performances doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != col)
                    throw new InputDataException("La matrice des performances doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != lig)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != col)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(0) != lig)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != col)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != lig)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + lig.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != col)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + col.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }

            /*
  #####################################################
  # Matrices Pabs, GUE et Paux pleine charge standard #
  #####################################################
            */

            if (Statut_Donnee == 1)
            {
                // A zero pivot is rejected because every derived cell is built from it.
                if (Pabs[2, 0] == (double)0.0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[2, 0] == (double)0.0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[2, 0] == (double)0.0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                double[] lTempAval;
                double[] lTempAmont;
                // Here the downstream temperature set comes from the high-temperature extractor.
                // The upstream one comes from the same extractor as in the 4-row variant.
                lTempAval = extractTemps_Aval_Eau_glycolee_Eau_haute_temperature(lChoix_Temps_Aval);
                lTempAmont = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);

                // All four matrices, COR included, must pass checkValeursDefauts before any
                // copying takes place.
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // The three input matrices are copied one to one, so their zero cells remain free
                // for the ratio fill.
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
                // A COR of 2 scales performance by 0.9; a COR of 1 keeps it. Other values are
                // allowed only where the performance cell is zero. Because this happens before the
                // fill, derived neighbours inherit the reduction.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == (double)2.0)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * (double)0.9;
                        else if (COR[i, j] != (double)1.0 && Matrice_Performances[i, j] != (double)0.0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }


                // The same COR rule is applied to auxiliary power. Absorbed power is left
                // unscaled.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == (double)2.0)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * (double)0.9;
                        else if (COR[i, j] != (double)1.0 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != (double)0.0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            /*
##########################################################
# Matrices Pabs, GUE et Paux pleine charge par défaut PAC #
##########################################################
            */
            else if (Statut_Donnee == 2)
            {
                /*matrice Pabs*/
                if (Val_Pabs != (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Val_Pabs; /* unité en kW */
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                /*matrice GUE*/
                if (Statut_GUE_Pivot == 1)
                {
                    // A zero given performance pivot is refused only when Statut_GUE_Pivot is 1.
                    if (Val_GUE == (double)0.0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The pivot is 0.8 times the given value, capped at GUE_util_max. For example,
                    // Val_GUE 2 and a cap of 1.5 give min(1.6, 1.5) = 1.5.
                    Matrice_Performances[2, 0] = Math.Min((double)0.8 * Val_GUE, GUE_util_max);

                }
                else
                    Matrice_Performances[2, 0] = 0.8 * GUE_util_max;
                /*matrice Paux*/
                if (Statut_Paux_Pivot == 1)
                {
                    // A zero given auxiliary pivot is refused before it is scaled.
                    if (Val_Paux_pc == (double)0.0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    // The larger of 1.2 × Val_Paux_pc and 0.0167 × Val_Pabs is used. For example,
                    // Val_Paux_pc 0.2 and Val_Pabs 10 give max(0.24, 0.167) = 0.24 kW.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs); /*unité de Val_Paux_pc: kW ;unité de 0.0167 * Val_Pabs: kW;*/
                }
                else
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = Math.Max(0.250, 0.02 * Val_Pabs);  /*unité de 0.250 et 0.02 * Val_Pabs :kW*/
            }


            /* GUE des sous matrices */
            /* règles de composition des matrices par défaut P33 */
            /* premiers pas */
            if (Matrice_Performances[1, 0] == (double)0.0)
                Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * PAC_Ratio_basdroite_bashaut;
            // Column 0 is filled downward in dependency order: row 0 after row 1, and row 4 after
            // row 3. With a pivot of 1.2 the column becomes 1.386, 1.32, 1.2, 1.2 and 1.02.
            if (Matrice_Performances[0, 0] == (double)0.0)
                Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * PAC_Ratio_basdroite_milieu;
            if (Matrice_Performances[3, 0] == (double)0.0)
                Matrice_Performances[3, 0] = Matrice_Performances[2, 0] * PAC_Ratio_basdroite_milieumilieu;
            // Row 4 exists only in this variant, and it is the only column 0 step below 1.0.
            if (Matrice_Performances[4, 0] == (double)0.0)
                Matrice_Performances[4, 0] = Matrice_Performances[3, 0] * PAC_Ratio_basdroite_milieugauche;
            if (Matrice_Performances[1, 1] == (double)0.0)
                Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * PAC_Ratio_milieu_gauche;
            if (Matrice_Performances[0, 1] == (double)0.0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            // Here column 1 of rows 2 to 4 is set from each row's column 0 before the row loop
            // runs, so that loop starts at column 2. For example, 1.2 gives 1.26, and 1.02 gives
            // 1.071.
            if (Matrice_Performances[2, 1] == (double)0.0)
                Matrice_Performances[2, 1] = Matrice_Performances[2, 0] * PAC_Ratio_milieu_gauche;
            if (Matrice_Performances[3, 1] == (double)0.0)
                Matrice_Performances[3, 1] = Matrice_Performances[3, 0] * PAC_Ratio_milieu_gauche;
            if (Matrice_Performances[4, 1] == (double)0.0)
                Matrice_Performances[4, 1] = Matrice_Performances[4, 0] * PAC_Ratio_milieu_gauche;
            // Rows 0 and 1 copy column 1 into any zero cells of columns 2 to 4, so they stay flat
            // across the upstream temperatures.
            for (int i = 0; i < 2; i++)
            {
                if (Matrice_Performances[i, 2] == (double)0.0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1];
                if (Matrice_Performances[i, 3] == (double)0.0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 1];
                if (Matrice_Performances[i, 4] == (double)0.0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 1];
            }

            // Rows 2 to 4 grow by 1.05 per column, left to right. Row 4 from 1.071 gives about
            // 1.125, 1.181 and 1.240.
            for (int i = 2; i < lig; i++)
            {
                if (Matrice_Performances[i, 2] == (double)0.0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * PAC_Ratio_milieu_milieu;
                if (Matrice_Performances[i, 3] == (double)0.0)
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * PAC_Ratio_milieu_droite;
                if (Matrice_Performances[i, 4] == (double)0.0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * PAC_Ratio_milieu_bas;
            }
            /* GUE des sous matrices */
            /*Matrice Pabs pleine charge */
            /* règles de composition des matrices par défaut P33 */
            /* Valeurs a 35°C Temp_aval et -2.5 Temp_amont */
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * composant_ratioAbs_basdroite_bashaut;
            // The absorbed-power column 0 is filled from the pivot in the same order as
            // performance.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * composant_ratioAbs_basdroite_milieu;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * composant_ratioAbs_basdroite_milieumilieu;
            // Row 4 is derived from row 3 using the milieugauche ratio, which is 1.00.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] == (double)0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] * composant_ratioAbs_basdroite_milieugauche;
            // Every row is filled left to right from its column 0. Each step needs the cell before
            // it, so the order of the four tests matters.
            for (int i = 0; i < lig; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] * composant_ratioAbs_basdroite_milieugauche;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * composant_ratioAbs_basdroite_milieudroite;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * composant_ratioAbs_basdroite_hautmilieu;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == (double)0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * composant_ratioAbs_basdroite_hautgauche;
            }
            // Given and derived absorbed-power cells are all converted from kW to W.
            for (int i = 0; i < lig; i++)
            {
                for (int j = 0; j < col; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * (double)1000.0;  /* unité en Watt */
                }
            }
            /*Matrice Paux pleine charge */
            /* règles de composition des matrices par défaut P33 */
            /* premiers pas */
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * Paux_Ratio_basdroite_bashaut;
            // The auxiliary-power column 0 is derived row by row from the pivot, with row 0 after
            // row 1.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * Paux_Ratio_basdroite_milieu;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * Paux_Ratio_basdroite_milieumilieu;
            // Row 4 copies row 3 here, since the ratio is 1.00.
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 0] == (double)0.0)
                Matrice_Puissance_Auxi_Pleine_Charge[4, 0] = Matrice_Puissance_Auxi_Pleine_Charge[3, 0] * Paux_Ratio_basdroite_milieugauche;

            // The row fill runs left to right for all five rows, so an all-default matrix ends up
            // uniform at the pivot value.
            for (int i = 0; i < lig; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 0] * Paux_Ratio_basdroite_milieugauche;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Paux_Ratio_basdroite_milieudroite;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 3] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 3] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Paux_Ratio_basdroite_hautmilieu;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == (double)0.0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Paux_Ratio_basdroite_hautgauche;
            }
            // The final kW-to-W step. For example, a pivot of 0.24 becomes 240 in every derived
            // cell.
            for (int i = 0; i < lig; i++)
            {
                for (int j = 0; j < col; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * (double)1000.0;  /* unité en Watt */
                }
            }
        }
    }
}
