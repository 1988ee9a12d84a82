/*
 * Builds three temperature-indexed matrices for a generator and returns them, with the two
 * temperature axes, through ref parameters: a performance matrix, a full-load absorbed power
 * matrix and a full-load auxiliary power matrix. One method covers heating (Ch) and the other
 * cooling (Fr). With Statut_Donnee 1 the caller's complete matrices are size-checked, validated,
 * copied, and reduced by 10 percent where COR holds 2. With Statut_Donnee 2 only one pivot cell
 * per matrix is set from scalar inputs. Both modes then fill every remaining zero cell from the
 * pivot through fixed ratios and multiply the two power matrices by 1000.
 */
using System;
using System.Linq;

namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Produces the heating matrices on a 5x5 grid, with rows indexed by Val_Temp_Aval and
        /// columns by Val_Temp_Amont. The arrays passed in the ref parameters are replaced by new
        /// ones, not filled in place. Statut_Donnee 1 reads the full input matrices and 2 reads
        /// only the scalar pivot inputs. Any other value leaves all three matrices at zero, and
        /// they stay zero through the fill steps because every derived cell is a multiple of a zero
        /// cell.
        /// </summary>
        public void Create_Matrices_Pac_Gaz_air_exterieur_air_Ch(string Name,
                                                                         int Statut_Donnee,
                                                                         int Statut_GUE_Pivot,
                                                                         double Val_Pabs,
                                                                         double Val_GUE,
                                                                          double GUE_util_max,
                                                                         int Statut_Paux_Pivot,
                                                                         double Val_Paux_pc,
                                                                         double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR,
                                                                         ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
                                                                         ref double[,] Matrice_Performances,
                                                                         ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                         ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
                                                                     int lChoix_Temps_Aval,
                                                                    int lChoix_Temps_Amont,
                                                                          double aTheta_am_moteur_seul
                                                                         )
        {

            // Pivot cell [3,3] is Val_Temp_Aval 20 and Val_Temp_Amont 7. Every derived cell below
            // is a chain of ratios from this cell, so both input modes reject a zero pivot.
            int LigRef = 3;
            int ColRef = 3;

            //Coefficients
            double ratio1_CCh_INC = 0.75;
            // ratio1, ratio2 and ratio3 turn column 3 of the performance matrix into columns 1, 2
            // and 4 of the same row.
            double ratio2_CCh_INC = 0.8;
            double ratio3_CCh_INC = 1.05;

            // The numbered ratios are used as follows: 96 derives performance column 0 from column
            // 1; 107, 117 and 127 derive absorbed power columns 1, 2 and 4 from column 3; 137
            // derives absorbed power column 0 from column 1; 147, 157 and 167 derive auxiliary
            // columns 1, 2 and 4; 177 derives auxiliary column 0 from column 1.
            double ratio_CCh_INC_96 = 1;
            double ratio_CCh_INC_107 = 1.35;
            double ratio_CCh_INC_117 = 1.15;
            double ratio_CCh_INC_127 = 0.95;
            double ratio_CCh_INC_137 = 1;
            double ratio_CCh_INC_147 = 0.3;
            double ratio_CCh_INC_157 = 0.65;
            double ratio_CCh_INC_167 = 1;
            double ratio_CCh_INC_177 = 0.3;

            // The Q_ratio values scale the pivot into column 3 of rows 0, 1, 2 and 4. PCA, CD_V,
            // VTS2_ref and GPC_VT serve the performance matrix. CD_VT, MD_V, PM_V and TE_V serve
            // absorbed power. VM_VT, CO_VT, CAO_VT and DSD_VT serve auxiliary power and all equal
            // 1.
            double Q_ratio_VTS2_ref = 0.97;

            double Q_ratio_GPC_VT = 0.92;


            double Q_ratio_CD_V = 0.94;


            double Q_ratio_PCA = 0.91;


            double Q_ratio_PM_V = 1.05;
            double Q_ratio_TE_V = 1;
            double Q_ratio_MD_V = 1.1;

            double Q_ratio_CD_VT = 1.15;


            double Q_ratio_CAO_VT = 1;


            double Q_ratio_DSD_VT = 1;


            double Q_ratio_CO_VT = 1;
            double Q_ratio_VM_VT = 1;



            // Both axes are fixed here and handed back to the caller. In mode 1, entry [1] of the
            // upstream axis is overwritten further down.
            Val_Temp_Amont = new double[5] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[5] { 5, 10, 15, 20, 25 };

            // These lengths set the size of the new matrices and the dimensions that the input
            // matrices must match.
            int nbreTcAmont = Val_Temp_Amont.Length;
            int nbreTcAval = Val_Temp_Aval.Length;

            // The freshly allocated arrays start at zero, and zero is the marker that the fill
            // steps below treat as a missing cell.
            Matrice_Performances = new double[nbreTcAval, nbreTcAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbreTcAval, nbreTcAmont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nbreTcAval, nbreTcAmont];

            // Initialisation
            if (Statut_Donnee == 1)
            {
                // Every input matrix must be exactly 5 by 5, or the copy loops would misalign or
                // index out of range. The check runs only in mode 1, because mode 2 never reads
                // the input matrices.
                if (GUE.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des performances doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des performances doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");



                if (COR.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }


            if (Statut_Donnee == 1)
            {
                // The three matrices that feed the ratio fill need a nonzero pivot. COR has no
                // pivot and is not checked here.
                if (Pabs[LigRef, ColRef] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[LigRef, ColRef] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[LigRef, ColRef] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
                //Controle des valeurs hors defauts

                double[] lValeurTempAval = extractTemps_Aval_Air_Exterieur_Air_Recycle(lChoix_Temps_Aval);
                // The selected temperatures come from the lChoix values. checkValeursDefauts
                // receives both the full axes and these selections, and a false result for any of
                // the four matrices aborts with a message naming that matrix.
                double[] lValeurTempAmont = extractTemps_Amont_Air_Exterieur_Air_Recycle(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // Replaces the second upstream temperature, initially -7, with
                // aTheta_am_moteur_seul. This runs after the checkValeursDefauts calls, so those
                // checks still saw -7. The caller receives the changed axis through the ref
                // parameter.
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;



                // Values are copied cell by cell into the newly allocated array, so the later COR
                // scaling, filling and ×1000 act on that array rather than on Pabs.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); i2++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, i2] = Pabs[i, i2];
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < Matrice_Performances.GetLength(1); i2++)
                        Matrice_Performances[i, i2] = GUE[i, i2];
                }

                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); i2++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, i2] = Paux_pc[i, i2];
                }



                // A COR of 2 lowers the performance cell by 10 percent, for example 3.0 becomes
                // 2.7. A COR of 1 leaves it unchanged. Any other COR value is accepted only where
                // the performance cell is zero. This runs before the fill, so a COR of 2 on the
                // pivot carries its 10 percent cut into every derived cell.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < COR.GetLength(1); i2++)
                    {
                        if (COR[i, i2] == 2)
                            Matrice_Performances[i, i2] = Matrice_Performances[i, i2] * 0.9;
                        else if (COR[i, i2] != 1 && Matrice_Performances[i, i2] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

                // The same COR rule is applied to auxiliary power, while absorbed power is never
                // adjusted by COR. This loop tests the auxiliary value, so it can throw on a cell
                // the previous loop accepted.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < COR.GetLength(1); i2++)
                    {
                        if (COR[i, i2] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, i2] = Matrice_Puissance_Auxi_Pleine_Charge[i, i2] * 0.9;
                        else if (COR[i, i2] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, i2] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

            }
            else if (Statut_Donnee == 2)
            {
                //L'onglet Gaz_air_exterieur_air_ch s’affiche


                //Le remplissage de la cellule correspondant à la case F361 de l
                //‘onglet  Dispo4_Gaz_air_exterieur_air_ch doit être réalisé.

                if (Val_Pabs != 0)
                {
                    // In mode 2 only the pivot cell receives Val_Pabs, and every other absorbed
                    // power cell comes from the ratio fill below.
                    Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                //Le groupe de cases A389 (si la case F377 est sélectionnée) et A363 du Pré-Processeur se remplit

                if (Statut_GUE_Pivot == 1)
                {
                    // Example: with Val_GUE 1.5 and GUE_util_max 1.3 the pivot is min(1.2, 1.3) =
                    // 1.2. On the other branch Val_GUE is ignored and the pivot is 0.8 × 1.3 =
                    // 1.04.
                    if (Val_GUE == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[LigRef, ColRef] = Math.Min(0.8 * Val_GUE, GUE_util_max);

                }
                else
                {
                    Matrice_Performances[LigRef, ColRef] = 0.8 * GUE_util_max;
                }


                // The auxiliary pivot has a floor of 3 percent of Val_Pabs, so Val_Pabs 10 gives
                // 0.3.
                double Val_Paux_pc_min = 0.03 * Val_Pabs;

                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");

                    // Example with floor 0.3: Val_Paux_pc 0.2 gives max(0.24, 0.3) = 0.3, while
                    // Val_Paux_pc 0.5 gives 0.6.
                    Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] = Math.Max(1.2 * Val_Paux_pc, Val_Paux_pc_min);
                }
                else
                {
                    // With no declared auxiliary value, the pivot is 1.2 times the floor, for
                    // example 1.2 × 0.3 = 0.36.
                    Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] = 1.2 * Val_Paux_pc_min;
                }
            }







            //Remplissage des matrices des performances, des puissances absorbées et des indicateurs forfaitaires représentatifs
            //du coefficent des pertes à charge minimale
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[LigRef, ColRef] * Q_ratio_PCA;
            // Column 3 of rows 0, 1, 2 and 4 is derived from the pivot only where the cell is
            // still zero; nonzero cells supplied in mode 1 are kept. With pivot 1.2, rows 0, 1, 2
            // and 4 become 1.092, 1.128, 1.164 and 1.104.
            if (Matrice_Performances[1, 3] == 0)
                Matrice_Performances[1, 3] = Matrice_Performances[LigRef, ColRef] * Q_ratio_CD_V;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[LigRef, ColRef] * Q_ratio_VTS2_ref;
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[LigRef, ColRef] * Q_ratio_GPC_VT;

            //Pour remplir les cases manquantes des colonnes 1, 2 et 4
            for (int i = 0; i < nbreTcAval; i++)
            {
                // This loop must follow the column 3 step, because columns 1, 2 and 4 read column
                // 3 of their own row. On pivot row 3 with 1.2, it gives 0.9, 0.96 and 1.26.
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * ratio1_CCh_INC;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * ratio2_CCh_INC;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * ratio3_CCh_INC;

            }


            // Pour remplir les cases manquantes de la colonnes 0
            for (int i = 0; i < nbreTcAval; i++)
            {
                // Column 0 equals column 1 because the ratio is 1, so this loop must run after the
                // one above. The pivot row gets 0.9.
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * ratio_CCh_INC_96;
            }



            //Puissance absorbée


            //Remplissage des matrices des performances, des puissances absorbées et des indicateurs forfaitaires représentatifs
            //du coefficent des pertes à charge minimale
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * Q_ratio_CD_VT;
            // Absorbed power column 3 with pivot 10: row 0 becomes 11.5, row 1 becomes 11, row 2
            // becomes 10.5 and row 4 becomes 10.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * Q_ratio_MD_V;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * Q_ratio_PM_V;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * Q_ratio_TE_V;

            //Pour remplir les cases manquantes des colonnes 1, 2 et 4
            for (int i = 0; i < nbreTcAval; i++)
            {
                // On the pivot row with 10, column 1 becomes 13.5, column 2 becomes 11.5 and
                // column 4 becomes 9.5.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_CCh_INC_107;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_CCh_INC_117;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_CCh_INC_127;
            }

            // Pour remplir les cases manquantes de la colonnes 0
            for (int i = 0; i < nbreTcAval; i++)
            {
                // Column 0 copies column 1 (ratio 1), so the pivot row gets 13.5.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * ratio_CCh_INC_137;

            }


            // Every cell is multiplied by 1000 only after filling, so the Pabs input and Val_Pabs
            // are given unscaled; the pivot 10 ends as 10000. The performance matrix is never
            // scaled.
            for (int i = 0; i < nbreTcAval; i++)
            {
                for (int i2 = 0; i2 < nbreTcAmont; i2++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, i2] *= 1000;
            }






            //Puissance Auxi à pleine charge 
            //Remplissage des matrices des performances, des puissances absorbées et des indicateurs forfaitaires représentatifs
            //du coefficent des pertes à charge minimale
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * Q_ratio_VM_VT;
            // All four auxiliary column 3 ratios are 1, so rows 0, 1, 2 and 4 simply take the
            // pivot value wherever they are zero.
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * Q_ratio_CO_VT;
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * Q_ratio_CAO_VT;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * Q_ratio_DSD_VT;

            //Pour remplir les cases manquantes des colonnes 1, 2 et 4
            for (int i = 0; i < nbreTcAval; i++)
            {
                // With an auxiliary pivot of 0.36, column 1 becomes 0.108, column 2 becomes 0.234
                // and column 4 becomes 0.36.
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_CCh_INC_147;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_CCh_INC_157;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_CCh_INC_167;
            }

            // Pour remplir les cases manquantes de la colonnes 0
            for (int i = 0; i < nbreTcAval; i++)
            {
                // Column 0 takes 0.3 times column 1, which is 9 percent of column 3; the pivot row
                // gets 0.0324.
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * ratio_CCh_INC_177;

            }

            // After the ×1000 scaling the pivot row reads 32.4, 108, 234, 360 and 360.
            for (int i = 0; i < nbreTcAval; i++)
            {
                for (int i2 = 0; i2 < nbreTcAmont; i2++)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, i2] *= 1000;
            }
        }







        /// <summary>
        /// Produces the cooling matrices on a 4 by 5 grid, with 4 rows indexed by Val_Temp_Aval and
        /// 5 columns by Val_Temp_Amont. It uses the same two input modes, the same COR rule and the
        /// same ×1000 step as the heating method. One set of ratios serves all three matrices, and
        /// the upstream axis is never overridden.
        /// </summary>
        public void Create_Matrices_Pac_Gaz_air_exterieur_air_Fr(string Name,
                                                                                int Statut_Donnee,
                                                                         int Statut_EER_Pivot,
                                                                         double Val_Pabs,
                                                                         double Val_EER,
                                                                          double EER_util_max,
                                                                         int Statut_Paux_Pivot,
                                                                         double Val_Paux_pc,
                                                                         double[,] Pabs, double[,] EER, double[,] Paux_pc, double[,] COR,
                                                                         ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
                                                                         ref double[,] Matrice_Performances,
                                                                         ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                         ref double[,] Matrice_Puissance_Auxi_Pleine_Charge,
                                                                     int lChoix_Temps_Aval,
                                                                    int lChoix_Temps_Amont
                                                                         )
        {

            // Pivot cell [1,3] is Val_Temp_Aval 27 and Val_Temp_Amont 35.
            int LigRef = 1;
            int ColRef = 3;

            //Coefficients
            double ratio1_Fr_INC = 1.3;
            // ratio2 feeds column 1 (×1.19), ratio3 feeds column 2 (×1.1), _94 feeds column 4
            // (×0.7) and ratio1 feeds column 0 (×1.3), each taken from column 3 of the same row.
            double ratio2_Fr_INC = 1.19;
            double ratio3_Fr_INC = 1.1;
            double ratio_Fr_INC_94 = 0.7;

            // _104, _114 and _124 scale the pivot into column 3 of rows 0, 2 and 3.
            double ratio_Fr_INC_104 = 0.97;

            double ratio_Fr_INC_114 = 1.01;

            double ratio_Fr_INC_124 = 1.01;


            // The upstream axis has five values and the downstream axis four, so every matrix here
            // has 4 rows and 5 columns.
            Val_Temp_Amont = new double[5] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[4] { 22, 27, 32, 37 };

            int nbreTcAmont = Val_Temp_Amont.Length;
            int nbreTcAval = Val_Temp_Aval.Length;

            // The new arrays start at zero, which the fill steps treat as a missing cell.
            Matrice_Performances = new double[nbreTcAval, nbreTcAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbreTcAval, nbreTcAmont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nbreTcAval, nbreTcAmont];

            // Initialisation
            if (Statut_Donnee == 1)
            {
                // Each input matrix must be exactly 4 by 5 in mode 1. A heating-sized 5 by 5
                // matrix is rejected here.
                if (EER.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des performances doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (EER.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des performances doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");



                if (COR.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != nbreTcAval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbreTcAval + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != nbreTcAmont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nbreTcAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }


            if (Statut_Donnee == 1)
            {
                // The pivot is checked at [1,3] in the three matrices that feed the ratio fill.
                if (Pabs[LigRef, ColRef] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (EER[LigRef, ColRef] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[LigRef, ColRef] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
                //Controle des valeurs hors defauts
                double[] lValeurTempAval = extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
                // Uses the _Fr variants of the temperature selectors, and a false result from
                // checkValeursDefauts aborts for the matrix named in the message.
                double[] lValeurTempAmont = extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);
                if (!checkValeursDefauts(EER, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lValeurTempAval, lValeurTempAmont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");



                // Copies the input values into the new arrays, so the later COR scaling, filling
                // and ×1000 act on those arrays rather than on Pabs.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); i2++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, i2] = Pabs[i, i2];
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < Matrice_Performances.GetLength(1); i2++)
                        Matrice_Performances[i, i2] = EER[i, i2];
                }

                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); i2++)
                        Matrice_Puissance_Auxi_Pleine_Charge[i, i2] = Paux_pc[i, i2];
                }



                // A COR of 2 lowers the performance cell by 10 percent. Any value other than 1 or
                // 2 is accepted only where the performance cell is zero. This runs before filling,
                // so a reduced pivot carries its cut into every derived cell.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < COR.GetLength(1); i2++)
                    {
                        if (COR[i, i2] == 2)
                            Matrice_Performances[i, i2] = Matrice_Performances[i, i2] * 0.9;
                        else if (COR[i, i2] != 1 && Matrice_Performances[i, i2] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

                // The same rule is applied to auxiliary power and tested against the auxiliary
                // value; absorbed power is left unadjusted.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int i2 = 0; i2 < COR.GetLength(1); i2++)
                    {
                        if (COR[i, i2] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, i2] = Matrice_Puissance_Auxi_Pleine_Charge[i, i2] * 0.9;
                        else if (COR[i, i2] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, i2] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

            }
            else if (Statut_Donnee == 2)
            {
                if (Val_Pabs != 0)
                {
                    // In mode 2 only the pivot cell is set from Val_Pabs.
                    Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_EER_Pivot == 1)
                {
                    if (Val_EER == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // Example: with Val_EER 4 and EER_util_max 3.5 the pivot is min(3.2, 3.5) =
                    // 3.2.
                    Matrice_Performances[LigRef, ColRef] = Math.Min(0.8 * Val_EER, EER_util_max);

                }
                else
                {
                    // Without a declared value the pivot is 0.8 × EER_util_max, so 3.5 gives 2.8.
                    Matrice_Performances[LigRef, ColRef] = 0.8 * EER_util_max;
                }


                // The auxiliary floor is 3 percent of Val_Pabs, so 10 gives 0.3.
                double Val_Paux_pc_min = 0.03 * Val_Pabs;

                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");

                    // Example: Val_Paux_pc 0.2 gives max(0.24, 0.3) = 0.3, while Val_Paux_pc 0.5
                    // gives 0.6.
                    Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] = Math.Max(1.2 * Val_Paux_pc, Val_Paux_pc_min);
                }
                else
                {
                    // With no declared auxiliary value the pivot is 1.2 × 0.3 = 0.36.
                    Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] = 1.2 * Val_Paux_pc_min;
                }



            }






            //Remplissage des matrices des performances, des puissances absorbées et des indicateurs forfaitaires représentatifs
            //du coefficent des pertes à charge minimale
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[LigRef, ColRef] * ratio_Fr_INC_104;
            // Column 3 is filled for rows 0, 2 and 3, since row 1 holds the pivot. With pivot 3.2
            // these become 3.104, 3.232 and 3.232.
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[LigRef, ColRef] * ratio_Fr_INC_114;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[LigRef, ColRef] * ratio_Fr_INC_124;


            //Pour remplir les cases manquantes des colonnes 1, 2 et 4
            for (int i = 0; i < nbreTcAval; i++)
            {
                // These columns need column 3 already filled. On the pivot row with 3.2, column 1
                // becomes 3.808, column 2 becomes 3.52 and column 4 becomes 2.24.
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * ratio2_Fr_INC;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * ratio3_Fr_INC;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * ratio_Fr_INC_94;

            }


            // Pour remplir les cases manquantes de la colonnes 0
            for (int i = 0; i < nbreTcAval; i++)
            {
                // Column 0 here reads column 3, not column 1 as in heating, so it does not depend
                // on the previous loop. The pivot row gets 4.16.
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * ratio1_Fr_INC;
            }



            //Puissance absorbée


            //Remplissage des matrices des performances, des puissances absorbées et des indicateurs forfaitaires représentatifs
            //du coefficent des pertes à charge minimale
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * ratio_Fr_INC_104;
            // Absorbed power column 3 with pivot 10: row 0 becomes 9.7, and rows 2 and 3 become
            // 10.1.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * ratio_Fr_INC_114;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigRef, ColRef] * ratio_Fr_INC_124;

            //Pour remplir les cases manquantes des colonnes 1, 2 et 4
            for (int i = 0; i < nbreTcAval; i++)
            {
                // On the pivot row with 10, column 1 becomes 11.9, column 2 becomes 11 and column
                // 4 becomes 7.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio2_Fr_INC;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio3_Fr_INC;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio_Fr_INC_94;
            }

            // Pour remplir les cases manquantes de la colonnes 0
            for (int i = 0; i < nbreTcAval; i++)
            {
                // Column 0 of the pivot row becomes 13.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ratio1_Fr_INC;

            }


            // The scaling runs after filling, so pivot 10 ends as 10000 and column 0 as 13000.
            for (int i = 0; i < nbreTcAval; i++)
            {
                for (int i2 = 0; i2 < nbreTcAmont; i2++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, i2] *= 1000;
            }



            //Puissance Auxi à pleine charge 
            //Remplissage des matrices des performances, des puissances absorbées et des indicateurs forfaitaires représentatifs
            //du coefficent des pertes à charge minimale
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * ratio_Fr_INC_104;
            // Auxiliary column 3 with pivot 0.36: row 0 becomes 0.3492, and rows 2 and 3 become
            // 0.3636.
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * ratio_Fr_INC_114;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigRef, ColRef] * ratio_Fr_INC_124;

            //Pour remplir les cases manquantes des colonnes 1, 2 et 4
            for (int i = 0; i < nbreTcAval; i++)
            {
                // On the pivot row with 0.36, column 1 becomes 0.4284, column 2 becomes 0.396 and
                // column 4 becomes 0.252.
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio2_Fr_INC;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio3_Fr_INC;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio_Fr_INC_94;
            }

            // Pour remplir les cases manquantes de la colonnes 0
            for (int i = 0; i < nbreTcAval; i++)
            {
                // Column 0 of the pivot row becomes 0.468.
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * ratio1_Fr_INC;
            }




            // After scaling, the pivot row reads 468, 428.4, 396, 360 and 252.
            for (int i = 0; i < nbreTcAval; i++)
            {
                for (int i2 = 0; i2 < nbreTcAmont; i2++)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, i2] *= 1000;
            }
        }


    }
}
