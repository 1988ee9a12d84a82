/*
 * Builds the full-load performance matrix and the full-load absorbed power matrix on a fixed
 * temperature grid for three kinds of water-output heat pump, returning the grids and matrices
 * through ref parameters. Rows follow downstream temperatures and columns follow upstream
 * temperatures. When Statut_Donnee is 1, each method copies certified matrices after checking them
 * and applies a 0.9 factor where COR marks a cell 2; when it is 2, it seeds only one pivot cell
 * from scalar inputs. Both paths then share a fill-in stage in which every cell still at zero is
 * derived from the pivot by fixed ratios, first down the pivot column and then across each row.
 * Absorbed power is multiplied by 1000 last, while performance values keep their unit.
 */
using System;
using System.Linq;

namespace RE2020
{
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Heating case for outdoor-air units: a 5 by 5 grid with its pivot at row 1, column 3,
        /// which is downstream 32.5 and upstream 7. Every ref output is replaced by a new array, so
        /// whatever the caller passes in for them is ignored. Pabs, Performance and COR are read
        /// only when Statut_Donnee is 1. Any value other than 1 or 2 skips both input branches and
        /// leaves all-zero matrices, which the fill-in keeps at zero because every derived cell is
        /// a multiple of zero.
        /// </summary>
        public void Create_Matrices_Pac_air_exterieur_eau_Ch(
            string Name,
            int Statut_Donnee,
            int Statut_Val_Pivot,
            double Val_Pabs,
            double Val_Cop,
            double COP_util_max,
            double[,] Pabs,
            double[,] Performance,
            double[,] COR,
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont)
        {

            #region Default values
            // Fixed ratios for the fill-in stage. The COP2VRA 'Lim' ratios spread performance
            // rows, and the COP2VRA 'Util' ratios plus the 40o one spread absorbed-power rows. The
            // first ratio is reassigned from the pivot before use, so its 0.5 here is only a
            // starting value.
            double Rapport_COPDet_COP2VRA7oVLim = 0.5;
            double Rapport_COPDet_COP2VRA12oVLim = 0.8;
            double Rapport_COPDet_COP2VRA2oVLim = 1.25;
            double Rapport_COPDet_COP2VRA40oVLim = 0.8;
            double Rapport_COPDet_COP2VRA7oVUtil = 0.86;
            double Rapport_COPDet_COP2VRA12oVUtil = 0.95;
            double Rapport_COPDet_COP2VRA2oVUtil = 1.13;
            double Rapport_COPDet_COP2VRA40o = 0.92;

            // Column-3 ratios: the four 'Lim' values build performance down column 3, and the four
            // 'Util' values build absorbed power down column 3.
            double Rapport_CoPelecDet_CoPelecVRA7oVLim = 0.8;
            double Rapport_CoPelecDet_CoPelecVRA40oVLim = 0.8;
            double Rapport_CoPelecDet_CoPelecVRA12oVLim = 1.1;
            double Rapport_CoPelecDet_CoPelecVRA2oVLim = 0.8;
            double Rapport_CoPelecDet_CoPelecVRA40oVUtil = 0.9;
            double Rapport_CoPelecDet_CoPelecVRA7oVUtil = 0.915;
            double Rapport_CoPelecDet_CoPelecVRA12oVUtil = 1.09;
            double Rapport_CoPelecDet_CoPelecVRA2oVUtil = 0.91;
            #endregion

            // Upstream temperatures index the columns and downstream temperatures index the rows,
            // and both output matrices take that shape.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            int NbreColonnes = Val_Temp_Amont.Count();
            int NbreLignes = Val_Temp_Aval.Count();
            // New arrays start at zero, and every later step treats a zero cell as not yet known.
            Matrice_Performances = new double[NbreLignes, NbreColonnes];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbreLignes, NbreColonnes];

            #region Intégration des valeurs si Statut_Donnee = 1, coefficients 'certifiés'
            if (Statut_Donnee == 1)
            {
                // The dimension checks run before any indexing, so a matrix of the wrong size
                // fails with a readable InputDataException instead of an index error at the pivot
                // read.
                if (Performance.GetLength(0) != NbreLignes)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != NbreColonnes)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != NbreLignes)
                    throw new InputDataException("La matrice des puissances absorbées en chauffage doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != NbreColonnes)
                    throw new InputDataException("La matrice des puissances absorbées performances en chauffage doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != NbreLignes)
                    throw new InputDataException("La matrice des indiateurs de certification en chauffage doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != NbreColonnes)
                    throw new InputDataException("La matrice des indiateurs de certification en chauffage doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot cells must be given, because every derived cell is a multiple of them;
                // a zero here would spread into all-zero matrices.
                if (Pabs[1, 3] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[1, 3] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // The temperatures picked by the two choice codes are passed, together with the
                // full grids, to checkValeursDefauts. A false result for any of the three matrices
                // aborts with an InputDataException.
                double[] tempAvalSelect = extractTemps_Aval_Air_Eau_Ch(lChoix_Temps_Aval);
                double[] tempAmontSelect = extractTemps_Amont_Air_Eau_Ch(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // Values are copied element by element into the freshly allocated outputs, so the
                // derating and scaling that follow change the outputs rather than the caller's
                // Pabs and Performance.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    { Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j]; }
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    { Matrice_Performances[i, j] = Performance[i, j]; }
                }

                // Each COR cell acts on the matching performance cell. A 2 derates it by 10
                // percent, so 3.2 becomes 2.88, and a 1 keeps it unchanged. Any other code is
                // accepted only where the performance cell is zero, which the fill-in then
                // replaces. This pass must run after the copy for the factor to reach the output.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else
                        {
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            #endregion

            #region Intégration des valeurs si Statut_Donnee = 2, coefficients construits à partir du pivot
            else if (Statut_Donnee == 2)
            {
                // Only the pivot cell of each matrix is seeded in this branch; the rest of both
                // matrices stays zero for the fill-in. A zero Val_Pabs throws before any COP is
                // set.
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // With Statut_Val_Pivot at 1, the declared COP is cut to 80 percent and then
                // capped. Any other status uses 80 percent of COP_util_max alone and never reads
                // Val_Cop.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // For example, Val_Cop 4 with COP_util_max 3 gives min(3.2, 3) = 3.
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                {
                    Matrice_Performances[1, 3] = 0.8 * COP_util_max;
                }
            }
            #endregion

            #region coefficients issus des pivots
            // The column-1 row ratio is chosen from the pivot before column 3 is filled. A pivot
            // below 0.1 keeps 0.5; otherwise the ratio is 0.6.
            if (Matrice_Performances[1, 3] * 1000 < 100)
            { Rapport_COPDet_COP2VRA7oVLim = 0.5; }
            else
            { Rapport_COPDet_COP2VRA7oVLim = 0.6; };
            // Column 3 is filled first because the row pass below derives each row from its
            // column-3 cell. Rows 3 and 4 chain from rows 2 and 3, so this order must hold. A
            // pivot of 3 gives row 0 = 3.3, row 2 = 2.4, row 3 = 1.92 and row 4 = 1.536. Non-zero
            // cells, such as certified ones, are kept.
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Rapport_CoPelecDet_CoPelecVRA12oVLim;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Rapport_CoPelecDet_CoPelecVRA7oVLim;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Rapport_CoPelecDet_CoPelecVRA40oVLim;
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Rapport_CoPelecDet_CoPelecVRA2oVLim;

            // Each row spreads outward from column 3. Column 0 is taken from column 1, so it must
            // stay last. Row 1 at 3 with ratio 0.6 gives column 1 = 1.8, column 2 = 2.4, column 4
            // = 3.75 and column 0 = 1.44.
            for (int i = 0; i < NbreLignes; i++)
            {
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA7oVLim;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA12oVLim;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA2oVLim;
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Rapport_COPDet_COP2VRA40oVLim;
            }

            // Absorbed power uses the same two-stage scheme with its own ratios. A pivot of 2
            // gives row 0 = 2.18, row 2 = 1.8, row 3 = 1.647 and row 4 about 1.499, with rows 3
            // and 4 chained from the row above.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Rapport_CoPelecDet_CoPelecVRA12oVUtil;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Rapport_CoPelecDet_CoPelecVRA40oVUtil;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Rapport_CoPelecDet_CoPelecVRA7oVUtil;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Rapport_CoPelecDet_CoPelecVRA2oVUtil;

            // Column 0 again comes from column 1. Column 3 at 2 gives column 1 = 1.72, column 2 =
            // 1.9, column 4 = 2.26 and column 0 about 1.582.
            for (int i = 0; i < NbreLignes; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_COPDet_COP2VRA7oVUtil;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_COPDet_COP2VRA12oVUtil;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_COPDet_COP2VRA2oVUtil;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Rapport_COPDet_COP2VRA40o;
            }
            #endregion

            #region transformation en W
            // Scaling comes after all derivation, so the ratios and the pivot threshold above work
            // in the input unit. A cell of 2.5 leaves as 2500, and the performance matrix is not
            // scaled.
            for (int i = 0; i < NbreLignes; i++)
            {
                for (int j = 0; j < NbreColonnes; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                };
            };
            #endregion
        }

        /// <summary>
        /// Heating case for exhaust-air units, with the same flow and 5 by 5 shape as the
        /// outdoor-air method. It differs in four ways: the upstream grid runs from 5 to 25,
        /// another upstream temperature helper is used, no ratio depends on the pivot, and every
        /// row cell is taken straight from column 3 instead of being chained.
        /// </summary>
        public void Create_Matrices_Pac_air_extrait_eau_Ch(
            string Name,
            int Statut_Donnee,
            int Statut_Val_Pivot,
            double Val_Pabs,
            double Val_Cop,
            double COP_util_max,
            double[,] Pabs,
            double[,] Performance,
            double[,] COR,
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont)
        {

            #region Default values
            // Ratios are grouped by stage: 'Lim' ratios build performance column 3 and 'Util'
            // ratios build absorbed-power column 3. COPDet ratios spread performance rows, and
            // PabsDet ratios spread absorbed-power rows.
            double Rapport_CoPelecDet_CoPelecVRA40oVLim = 0.86;
            double Rapport_CoPelecDet_CoPelecVRA7oVLim = 1.13;
            double Rapport_CoPelecDet_CoPelecVRA12oVLim = 0.86;
            double Rapport_CoPelecDet_CoPelecVRA2oVLim = 0.83;
            double Rapport_CoPelecDet_CoPelecVRA40oVUtil = 1.22;
            double Rapport_CoPelecDet_CoPelecVRA7oVUtil = 0.8;
            double Rapport_CoPelecDet_CoPelecVRA12oVUtil = 1.15;
            double Rapport_CoPelecDet_CoPelecVRA2oVUtil = 1.14;

            double Rapport_COPDet_COP2VRA40o = 1.04;
            double Rapport_COPDet_COP2VRA7o = 0.67;
            double Rapport_COPDet_COP2VRA12o = 0.93;
            double Rapport_COPDet_COP2VRA2o = 0.89;

            double Rapport_PabsDet_Pabs2VRA40o = 1.11;
            double Rapport_PabsDet_Pabs2VRA7o = 0.89;
            double Rapport_PabsDet_Pabs2VRA12o = 0.78;
            double Rapport_PabsDet_Pabs2VRA2o = 0.67;
            #endregion

            // This is the exhaust-air upstream grid. The downstream grid and the resulting 5 by 5
            // shape match the outdoor-air heating method.
            Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            int NbreColonnes = Val_Temp_Amont.Count();
            int NbreLignes = Val_Temp_Aval.Count();
            Matrice_Performances = new double[NbreLignes, NbreColonnes];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbreLignes, NbreColonnes];
            // These two indices drive the validation and the status-2 seeding only. The fill-in
            // below writes the literal indices 1 and 3, so changing these variables alone would
            // not move the pivot used there.
            int indexLigne_ValPivot = 1;
            int indexColonne_ValPivot = 3;

            #region Intégration des valeurs si Statut_Donnee = 1, coefficients 'certifiés'
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != NbreLignes)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != NbreColonnes)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != NbreLignes)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != NbreColonnes)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != NbreLignes)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != NbreColonnes)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot must be non-zero, since every derived cell is a multiple of it.
                if (Pabs[indexLigne_ValPivot, indexColonne_ValPivot] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[indexLigne_ValPivot, indexColonne_ValPivot] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                double[] tempAvalSelect = extractTemps_Aval_Air_Eau_Ch(lChoix_Temps_Aval);
                // The upstream selection uses the exhaust-air helper, matching this method's 5 to
                // 25 grid.
                double[] tempAmontSelect = extractTemps_Amont_Air_Extrait_Eau_Ch(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // Element-by-element copies into the fresh outputs keep the caller's arrays
                // untouched by the derating and scaling.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    { Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j]; }
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    { Matrice_Performances[i, j] = Performance[i, j]; }
                }

                // Same COR rule as before: a 2 derates performance by 10 percent, a 1 keeps it,
                // and other codes are allowed only where performance is zero.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else
                        {
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            #endregion

            #region Intégration des valeurs si Statut_Donnee = 2, coefficients construits à partir du pivot
            else if (Statut_Donnee == 2)
            {
                // Status 2 seeds only the two pivot cells, and a zero Val_Pabs throws first.
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[indexLigne_ValPivot, indexColonne_ValPivot] = Val_Pabs;
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // For example, Val_Cop 5 with COP_util_max 3.5 gives min(4, 3.5) = 3.5. Without a
                // declared value, the pivot COP is 0.8 times COP_util_max.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[indexLigne_ValPivot, indexColonne_ValPivot] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                {
                    Matrice_Performances[indexLigne_ValPivot, indexColonne_ValPivot] = 0.8 * COP_util_max;
                }
            }
            #endregion

            #region coefficients issus des pivots
            // Column 3 is filled first, with rows 3 and 4 chained from the row above. A pivot of 3
            // gives row 0 = 3.39, row 2 = 2.58, row 3 = 2.2188 and row 4 about 1.842.
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Rapport_CoPelecDet_CoPelecVRA7oVLim;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Rapport_CoPelecDet_CoPelecVRA40oVLim;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Rapport_CoPelecDet_CoPelecVRA12oVLim;
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Rapport_CoPelecDet_CoPelecVRA2oVLim;

            // Each row cell comes straight from column 3, so the order within the row does not
            // matter. Row 1 at 3 gives 2.01, 2.79, 2.67 and 3.12 for columns 0, 1, 2 and 4.
            for (int i = 0; i < NbreLignes; i++)
            {
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA7o;
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA12o;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA2o;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Rapport_COPDet_COP2VRA40o;
            }

            // A pivot of 2 gives row 0 = 1.6, row 2 = 2.44, row 3 = 2.806 and row 4 about 3.199.
            // Rows 3 and 4 depend on the row above being filled first.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Rapport_CoPelecDet_CoPelecVRA7oVUtil;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Rapport_CoPelecDet_CoPelecVRA40oVUtil;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Rapport_CoPelecDet_CoPelecVRA12oVUtil;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Rapport_CoPelecDet_CoPelecVRA2oVUtil;

            // Column 3 at 2 gives 1.78, 1.56, 1.34 and 2.22 for columns 0, 1, 2 and 4.
            for (int i = 0; i < NbreLignes; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_PabsDet_Pabs2VRA7o;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_PabsDet_Pabs2VRA12o;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_PabsDet_Pabs2VRA2o;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_PabsDet_Pabs2VRA40o;
            }
            #endregion

            #region transformation en W
            // Conversion runs last, as in the other methods, and covers only the absorbed-power
            // matrix.
            for (int i = 0; i < NbreLignes; i++)
            {
                for (int j = 0; j < NbreColonnes; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                };
            };
            #endregion
        }

        /// <summary>
        /// Hot-water (ECS) case for exhaust-air units: 7 downstream rows by 6 upstream columns,
        /// with the pivot at row 4, column 3 (downstream 45, upstream 20). Validation, COR handling
        /// and status-2 seeding follow the heating methods but use their own temperature helpers.
        /// The fill-in derives every column-3 cell directly from the pivot row, and every other row
        /// cell directly from column 3, with no chaining.
        /// </summary>
        public void Create_Matrices_Pac_air_extrait_eau_Ecs(
            string Name,
            int Statut_Donnee,
            int Statut_Val_Pivot,
            double Val_Pabs,
            double Val_Cop,
            double COP_util_max,
            double[,] Pabs,
            double[,] Performance,
            double[,] COR,
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
            int lChoix_Temps_Aval,
            int lChoix_Temps_Amont)
        {

            #region Default values
            // The 'forced' ratios spread each performance row from column 3, and the CO..VRA55
            // ratios fill performance column 3 from the pivot row. The Pabs ratios serve both
            // stages for absorbed power, and the 1.1 ratio is used in both.
            double Rapport_COP_CO5forcedVRA55 = 0.7;
            double Rapport_COP_CO15forcedVRA55 = 0.8;
            double Rapport_COP_CO25forcedVRA55 = 0.9;
            double Rapport_COP_CO45forcedVRA55 = 1.1;
            double Rapport_COP_CO65forcedVRA55 = 1.2;

            double Rapport_COP_CO5VRA55 = 1.8;
            double Rapport_COP_CO15VRA55 = 1.6;
            double Rapport_COP_CO25VRA55 = 1.4;
            double Rapport_COP_CO35VRA55 = 1.2;
            double Rapport_COP_CO45VRA55 = 0.8;
            double Rapport_COP_CO55VRA55 = 0.6;

            double Rapport_Pabs_VAR2VRA55 = 1.4;
            double Rapport_Pabs_VAR5VRA55 = 1.3;
            double Rapport_Pabs_VAR10VRA55 = 1.2;
            double Rapport_Pabs_VAR15VRA55 = 1.1;
            double Rapport_Pabs_VAR20VRA55 = 1.05;
            double Rapport_Pabs_VAR25VRA55 = 0.95;
            double Rapport_Pabs_VAR30VRA55 = 0.9;
            double Rapport_Pabs_VAR35VRA55 = 0.8;
            double Rapport_Pabs_VAR40VRA55 = 0.9;
            double Rapport_Pabs_VAR45VRA55 = 0.85;
            #endregion

            // Six upstream columns and seven downstream rows give 7 by 6 matrices, so status-1
            // inputs must have that shape too.
            Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
            int NbreColonnes = Val_Temp_Amont.Count();
            int NbreLignes = Val_Temp_Aval.Count();
            Matrice_Performances = new double[NbreLignes, NbreColonnes];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbreLignes, NbreColonnes];
            // The pivot sits at downstream 45 and upstream 20. The fill-in below reads row 4 and
            // column 3 by literal index.
            int indexLigne_ValPivot = 4;
            int indexColonne_ValPivot = 3;

            #region Intégration des valeurs si Statut_Donnee = 1, coefficients 'certifiés'
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != NbreLignes)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != NbreColonnes)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != NbreLignes)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != NbreColonnes)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != NbreLignes)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbreLignes + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != NbreColonnes)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbreColonnes + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs[indexLigne_ValPivot, indexColonne_ValPivot] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[indexLigne_ValPivot, indexColonne_ValPivot] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // Both temperature selections use the ECS helpers that match this grid.
                double[] tempAvalSelect = extractTemps_Aval_Air_Extrait_Eau_Ecs(lChoix_Temps_Aval);
                double[] tempAmontSelect = extractTemps_Amont_Air_Extrait_Eau_Ecs(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, tempAvalSelect, tempAmontSelect))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // The copies into the fresh 7 by 6 outputs happen before the COR derating, which
                // then acts on the outputs only.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    { Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j]; }
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    { Matrice_Performances[i, j] = Performance[i, j]; }
                }

                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else
                        {
                            if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            #endregion

            #region Intégration des valeurs si Statut_Donnee = 2, coefficients construits à partir du pivot
            else if (Statut_Donnee == 2)
            {
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[indexLigne_ValPivot, indexColonne_ValPivot] = Val_Pabs;
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // For example, Val_Cop 3 with COP_util_max 4 gives min(2.4, 4) = 2.4; without a
                // declared value, the pivot COP is 0.8 times COP_util_max.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[indexLigne_ValPivot, indexColonne_ValPivot] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                {
                    Matrice_Performances[indexLigne_ValPivot, indexColonne_ValPivot] = 0.8 * COP_util_max;
                }
            }
            #endregion

            #region coefficients issus des pivots
            // Column 3 is filled outward from row 4 with no chain, so the row order here is free.
            // A pivot of 2.5 gives 4.5, 4, 3.5, 3, 2 and 1.5 for rows 0, 1, 2, 3, 5 and 6.
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[4, 3] * Rapport_COP_CO5VRA55;
            if (Matrice_Performances[1, 3] == 0)
                Matrice_Performances[1, 3] = Matrice_Performances[4, 3] * Rapport_COP_CO15VRA55;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[4, 3] * Rapport_COP_CO25VRA55;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[4, 3] * Rapport_COP_CO35VRA55;
            if (Matrice_Performances[5, 3] == 0)
                Matrice_Performances[5, 3] = Matrice_Performances[4, 3] * Rapport_COP_CO45VRA55;
            if (Matrice_Performances[6, 3] == 0)
                Matrice_Performances[6, 3] = Matrice_Performances[4, 3] * Rapport_COP_CO55VRA55;

            // This pass must run after the column-3 stage, since each row reads its column-3 cell.
            // Row 4 at 2.5 gives 1.75, 2, 2.25, 2.75 and 3 for columns 0, 1, 2, 4 and 5.
            for (int i = 0; i < NbreLignes; i++)
            {
                if (Matrice_Performances[i, 0] == 0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * Rapport_COP_CO5forcedVRA55;
                if (Matrice_Performances[i, 1] == 0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Rapport_COP_CO15forcedVRA55;
                if (Matrice_Performances[i, 2] == 0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Rapport_COP_CO25forcedVRA55;
                if (Matrice_Performances[i, 4] == 0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Rapport_COP_CO45forcedVRA55;
                if (Matrice_Performances[i, 5] == 0)
                    Matrice_Performances[i, 5] = Matrice_Performances[i, 3] * Rapport_COP_CO65forcedVRA55;
            }

            // A pivot of 1.5 gives 2.1, 1.95, 1.8, 1.65, 1.35 and 1.2 for rows 0, 1, 2, 3, 5 and
            // 6.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Rapport_Pabs_VAR2VRA55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Rapport_Pabs_VAR5VRA55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Rapport_Pabs_VAR10VRA55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Rapport_Pabs_VAR15VRA55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Rapport_Pabs_VAR30VRA55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Rapport_Pabs_VAR35VRA55;

            // Row 4 at 1.5 gives 1.275, 1.35, 1.425, 1.575 and 1.65 for columns 0, 1, 2, 4 and 5.
            for (int i = 0; i < NbreLignes; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_Pabs_VAR45VRA55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_Pabs_VAR40VRA55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_Pabs_VAR25VRA55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_Pabs_VAR20VRA55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rapport_Pabs_VAR15VRA55;
            }
            #endregion

            #region transformation en W
            // Scaling by 1000 happens after derivation, and the 7 by 6 loop bounds come from the
            // grids above.
            for (int i = 0; i < NbreLignes; i++)
            {
                for (int j = 0; j < NbreColonnes; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                };
            };
            #endregion
        }


    }
}
