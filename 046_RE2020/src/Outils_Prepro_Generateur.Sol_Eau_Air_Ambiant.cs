/*
 * Builds the full-load performance (COP) and absorbed-power matrices for three generator kinds:
 * ground-to-water for hot water, ambient-air-to-water for hot water, and ground-to-water for
 * heating. Rows follow a downstream temperature grid and columns an upstream one. Each method
 * fixes its two grids and allocates zeroed outputs. It then either copies user matrices after
 * checking them (Statut_Donnee 1) or places only the pivot cell from scalar inputs (Statut_Donnee
 * 2). Zero cells are then treated as holes: column 2 is filled from the pivot with fixed factors,
 * then the other columns of each row from that row's column 2. Last, every absorbed-power cell is
 * multiplied by 1000 to convert kW to W.
 */
using System;

namespace RE2020
{
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Static builder for the ground-to-water hot-water case. Pos_Pivot must hold exactly two
        /// indices (row, column), because it is passed to Array.GetValue/SetValue on 2-D arrays,
        /// which throw if the index count differs. The ref outputs are replaced by new arrays, not
        /// filled in place. Pabs_Nom and Pn_Gen are written only when Statut_Donnee is 1 or 2. For
        /// any other status both matrices stay all zero after the fills, and Pn_Gen becomes 0.
        /// </summary>
        public static void Create_Matrices_sol_eau_Ecs(string Name, int Statut_Donnee, int Statut_Pivot, int[] Pos_Pivot, double[,] Pabs, ref double Pabs_Nom, int Theta_Aval_Sol_Eau_Ecs, int Theta_Amont_Sol_Eau_Ecs, double[,] Performance, ref double[,] Matrice_Performances, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, double[,] COR, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, double Val_Pabs, double Val_Cop, double lVal_Utile_Max, ref double Pn_Gen)
        {

            #region corrections par defaut

            //Les correction suivantes sont appliquées:
            double corCop5_2 = 0.8;
            double corCop15_2 = 0.95;
            double corCop25_2 = 1.07;
            double corCop45_2 = 1.2;
            double corCop55_2 = 1.4;
            double corCop65_2 = 0.8;

            // The _1 factors (1.6, 0.6, 1.8) and some _2 factors are applied to the pivot cell to
            // fill rows of column 2. Factors 5_2, 15_2 and 25_2 later derive columns 0, 1 and 3
            // from column 2.
            double corCop45_1 = 1.6;
            double corCop55_1 = 0.6;
            double corCop65_1 = 1.8;

            double corPabs_45_2 = 1.1;
            double corPabs_55_2 = 1.2;
            double corPabs_15_2 = 0.9;
            double corPabs_25_2 = 1.3;
            double corPabs_65_2 = 0.8;
            double corPabs_55_1 = 1.4;

            // These three absorbed-power factors are 1.0, so the per-row fill copies column 2
            // unchanged into columns 0, 1 and 3.
            double corPabs5_2 = 1.0;
            double corPabs15_2 = 1.0;
            double corPabs25_2 = 1.0;

            #endregion

            // The grid lengths fix the matrix shape at 7 rows by 4 columns. The fill code below
            // uses hard-coded indexes up to row 6 and column 3, so changing a grid length also
            // requires changing those indexes.
            Val_Temp_Amont = new double[] { -4, 1.5, 4, 6.5 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            int NTA = Val_Temp_Amont.Length;
            int NTA_Aval = Val_Temp_Aval.Length;

            // construction des matrices pour la performance,  la puissance pleine charge et les indicateurs de certification
            Matrice_Performances = new double[NTA_Aval, NTA];
            // New arrays start at 0.0, and 0 is what the fill passes treat as a hole. Any cell not
            // set by the chosen status is therefore filled later.
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NTA_Aval, NTA];

            #region verification de congruence

            // Shapes are only checked in status 1, because status 2 never reads Performance, Pabs
            // or COR.
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != NTA_Aval)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                }
                if (Performance.GetLength(1) != NTA)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                }
                if (Pabs.GetLength(0) != NTA_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                }
                if (Pabs.GetLength(1) != NTA)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                }
                if (COR.GetLength(0) != NTA_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                }
                if (COR.GetLength(1) != NTA)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                }
            }


            #endregion

            if (Statut_Donnee == 1)
            {
                // Valeur nominale de la puissance absorbée
                if (((double)Pabs.GetValue(Pos_Pivot)) != 0)
                {
                    Pabs_Nom = (double)Pabs.GetValue(Pos_Pivot) * 1000; //* passage en W

                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle " + Name);
                }
                // test de la valeur de COP de la matrice des performances
                if (((double)Performance.GetValue(Pos_Pivot)) == 0)
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle " + Name);
                }

                // vérification 
                int Choix_Temps_Aval = Theta_Aval_Sol_Eau_Ecs;
                int Choix_Temps_Amont = Theta_Amont_Sol_Eau_Ecs;
                double[] lTemps_Aval = InstancePartagee.extractTemps_Aval_Sol_Eau_Ecs(Choix_Temps_Aval);
                double[] lTemps_Amont = InstancePartagee.extractTemps_Amont_Sol_Eau_Ecs(Choix_Temps_Amont);

                // The checks run on the caller's matrices before copying, so a rejected input
                // leaves the new output matrices unused.
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles" + Name);
                }
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles" + Name);
                }
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles" + Name);
                }

                // Copying keeps later hole filling and the kW-to-W scaling off the caller's Pabs
                // and Performance arrays. After the shape checks, the loop bounds equal the input
                // dimensions.
                for (int no_ligne = 0; no_ligne < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); no_colonne++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] = Pabs[no_ligne, no_colonne];

                // The certification correction below receives this copy, not the caller's
                // Performance array.
                for (int no_ligne = 0; no_ligne < Matrice_Performances.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < Matrice_Performances.GetLength(1); no_colonne++)
                        Matrice_Performances[no_ligne, no_colonne] = Performance[no_ligne, no_colonne];


                // Test de certification du générateur (1 indique que le ratio nécessaire est atteint, la performance est conservée et 2 indique le contraire la performance est donc dégradée de 10%, par défaut COR est initialisée à 1)

                AppliqueCorrectionSiNonCertifie(Matrice_Performances, COR);
            }

            //* Création de la matrice des performances à pleine charge
            else if (Statut_Donnee == 2)
            {
                //* mise à jour de la valeur nominale de la puissance absorbée
                if (Val_Pabs != 0)
                {
                    // In status 2 only the pivot cell receives a value, still in kW. Every other
                    // cell stays zero and is generated by the fill passes.
                    Pabs_Nom = Val_Pabs * 1000; //* passage en W
                    Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(Val_Pabs, Pos_Pivot);
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" + Name);
                }

                // With Statut_Pivot 1, the declared COP is reduced to 80 % and capped by
                // lVal_Utile_Max. For example, Val_Cop 4 and a cap of 3 give min(3.2, 3) = 3.
                if (Statut_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle " + Name);
                    }
                    Matrice_Performances.SetValue(Math.Min(0.8 * Val_Cop, lVal_Utile_Max), Pos_Pivot);
                }
                else
                {
                    // Without a declared COP, the pivot becomes 80 % of the cap: a cap of 5 gives
                    // 4.
                    Matrice_Performances.SetValue(0.8 * lVal_Utile_Max, Pos_Pivot);
                }
            }

            //* Calcul de la puissance nominale pour chaque machine
            Pn_Gen = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * (double)Matrice_Performances.GetValue(Pos_Pivot) * 1000; //* passage en W;


            //* Comble des trous de la matrice des performances
            //* On fait le tour des trous de la matrice identifiés par défaut

            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop65_1;
            // Pn_Gen, computed just above as pivot Pabs (kW) × pivot COP × 1000, is in W: 2 kW × 3
            // gives 6000 W. It must stay before the final ×1000 loop, which would otherwise scale
            // it twice. Here column 2 is filled from the pivot: with pivot COP 3, row 0 gets 3 ×
            // 1.8 = 5.4, row 1 gets 4.8, row 2 gets 4.2, and row 3 gets 3.6.
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop45_1;
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop55_2;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop45_2;
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop65_2;
            // Rows 5 and 6 get 0.8 and 0.6 times the pivot. Row 4 of column 2 is not touched by
            // this sequence, so a zero there stays zero and its row's other columns derive from
            // zero.
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop55_1;


            //* On comble les trous qui sont sur la première et la dernière colonne
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
            {
                // This pass must run after the column-2 fill, since each row's columns 0, 1 and 3
                // are derived from that row's column 2. Example: column 2 = 5.4 gives 4.32, 5.13
                // and 5.778. Non-zero cells, whether supplied or already set, are kept.
                if (Matrice_Performances[no_ligne, 0] == 0) Matrice_Performances[no_ligne, 0] = Matrice_Performances[no_ligne, 2] * corCop5_2;
                if (Matrice_Performances[no_ligne, 1] == 0) Matrice_Performances[no_ligne, 1] = Matrice_Performances[no_ligne, 2] * corCop15_2;
                if (Matrice_Performances[no_ligne, 3] == 0) Matrice_Performances[no_ligne, 3] = Matrice_Performances[no_ligne, 2] * corCop25_2;
            };

            //* Comble des trous de la matrice des puissances absorbées
            //* On fait le tour des trous de la matrice
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corPabs_55_1;
            // This is the same pattern for absorbed power, still in kW. With a 2 kW pivot, rows 0,
            // 1, 2, 3, 5 and 6 of column 2 become 2.8, 2.6, 2.4, 2.2, 1.8 and 1.6.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corPabs_25_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corPabs_55_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corPabs_45_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corPabs_15_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corPabs_65_2;

            //* On comble les trous qui sont sur la première et la dernière colonne

            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
            {
                // All three factors are 1.0, so columns 0, 1 and 3 repeat column 2 of the same
                // row. A zero in column 2 leaves zeros in that row.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs5_2;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs15_2;
                // The loop after this one multiplies every cell by 1000 once, so 2.8 kW becomes
                // 2800 W. Pabs_Nom and Pn_Gen are already in W and are not touched by it.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs25_2;
            };

            //* Unité des matrices Pabs est le kW tandis que l'unité des données de l'EN16147 est le Watt. On passe en Watt
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
                for (int no_colonne = 0; no_colonne < NTA; no_colonne++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] * 1000;
        }

        /// <summary>
        /// Instance builder for the ambient-air-to-water hot-water case. The pivot is fixed at row
        /// 4, column 2 instead of a Pos_Pivot argument, and no nominal absorbed power or nominal
        /// power is returned. The modes match the static methods: status 1 copies checked matrices,
        /// status 2 sets the pivot from Val_Pabs and the COP, and any other status leaves both
        /// matrices zero.
        /// </summary>
        public void Create_Matrices_Pac_Air_Ambiant_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            //Les correction suivantes sont appliquées:
            double corCop40_1 = 1.1;
            // The _40 pair derives columns 3 (×1.1) and 1 (×0.9) of each row from column 2 in the
            // performance matrix.
            double corCop40_2 = 0.9;

            double corCop55 = 1.2;
            double corCop65 = 1.3;

            double corCop15 = 0.8;
            double corCop25 = 1.2;
            double corCop35 = 1.4;
            double corCop_15 = 0.8;
            double corCop_35 = 1.6;
            double corCop_65 = 0.6;
            double corCop_75 = 1.8;



            // Here the _40 pair sets rows 3 (×1.1) and 5 (×0.9) of absorbed-power column 2 from
            // the pivot.
            double corPabs_40_1 = 1.1;
            double corPabs_40_2 = 0.9;

            double corPabs55 = 1.4;

            double corPabs_10 = 0.8;
            double corPabs15 = 1.2;
            double corPabs25 = 1.3;
            double corPabs_15 = 0.9;
            double corPabs5 = 1.05;
            double corPabs_5 = 0.95;
            double corPabs45 = 1.1;
            double corPabs50 = 1.15;

            // Six upstream values make the matrices 7×6. The per-row fills below address columns
            // up to 5 and rows up to 6 by hand.
            Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            int NTA = Val_Temp_Amont.Length;
            int NTA_Aval = Val_Temp_Aval.Length;

            // construction des matrices pour la performance,  la puissance pleine charge et les indicateurs de certification
            Matrice_Performances = new double[NTA_Aval, NTA];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NTA_Aval, NTA];

            // These checks throw System.Exception rather than InputDataException, so a handler
            // catching only InputDataException does not receive them.
            if (Statut_Donnee == 1)
            {
                #region verification de congruence

                if (Performance.GetLength(0) != NTA_Aval)
                {
                    throw new Exception("La matrice des performances doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                }
                if (Performance.GetLength(1) != NTA)
                {
                    throw new Exception("La matrice des performances doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                }
                if (Pabs.GetLength(0) != NTA_Aval)
                {
                    throw new Exception("La matrice des puissances absorbées doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                }
                if (Pabs.GetLength(1) != NTA)
                {
                    throw new Exception("La matrice des puissances absorbées performances doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                }
                if (COR.GetLength(0) != NTA_Aval)
                {
                    throw new Exception("La matrice des indiateurs de certification doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                }
                if (COR.GetLength(1) != NTA)
                {
                    throw new Exception("La matrice des indiateurs de certification doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                }

                #endregion

                //* test de la valeur pivot
                if (Pabs[4, 2] == 0)
                {
                    throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                };
                // The pivot is hard-coded at [4, 2], and the earlier shape checks guarantee that
                // the index exists. A zero pivot in either matrix aborts, since every filled cell
                // is a multiple of it.
                if (Performance[4, 2] == 0)
                {
                    throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                };

                // vérification 
                double[] lTemps_Aval = extractTemps_Aval_Air_Ambiant_Eau_Ecs(lChoix_Temps_Aval);
                // These lookups and checkValeursDefauts below are called on this instance, not on
                // InstancePartagee as in the static builders.
                double[] lTemps_Amont = extractTemps_Amont_Air_Ambiant_Eau_Ecs(lChoix_Temps_Amont);

                // Each supplied matrix, including COR, must pass the same check against the grids
                // and the selected temperature lists.
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                //* Création des constructeurs des matrices en se basant sur les données par défaut du prétraitement
                for (int no_ligne = 0; no_ligne < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); no_colonne++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] = Pabs[no_ligne, no_colonne];

                // The performance copy is what the COR loop below degrades, so the caller's
                // Performance array is left unchanged.
                for (int no_ligne = 0; no_ligne < Matrice_Performances.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < Matrice_Performances.GetLength(1); no_colonne++)
                        Matrice_Performances[no_ligne, no_colonne] = Performance[no_ligne, no_colonne];

                // COR is read cell by cell against the performance copy. The loop runs before hole
                // filling, so if COR[4, 2] is 2, the degraded pivot feeds every generated cell.
                for (int no_ligne = 0; no_ligne < COR.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < COR.GetLength(1); no_colonne++)
                    {
                        // A COR value of 2 lowers the cell by 10 %: 3.0 becomes 2.7.
                        if (COR[no_ligne, no_colonne] == 2)
                        {
                            Matrice_Performances[no_ligne, no_colonne] = Matrice_Performances[no_ligne, no_colonne] * 0.9;
                        }
                        else if (COR[no_ligne, no_colonne] != 1 && Matrice_Performances[no_ligne, no_colonne] != 0)
                        {
                            // Values other than 1 or 2 are accepted only where the performance
                            // cell is zero. For example, COR 0 beside an empty cell passes, but
                            // COR 0 beside a value of 3.2 throws.
                            throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    };

            }

            //* Création de la matrice des performances à pleine charge
            else if (Statut_Donnee == 2)
            {
                //* mise à jour de la valeur nominale de la puissance absorbée
                if (Val_Pabs != 0)
                {
                    // Only the pivot is set, in kW, and the fill passes generate every other cell
                    // from it.
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
                }
                else
                {
                    throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    // For example, Val_Cop 3 and COP_util_max 5 give min(2.4, 5) = 2.4.
                    Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);

                }
                else
                {
                    // Without a declared COP, the pivot is 80 % of COP_util_max: 5 gives 4.
                    Matrice_Performances[4, 2] = 0.8 * COP_util_max;
                }
            }

            //* Comble des trous de la matrice des performances
            //* On fait le tour des trous de la matrice identifiés par défaut
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * corCop_75;
            // Column 2 is filled from the pivot. With pivot 2.4, row 0 gets 4.32, row 1 gets 3.84,
            // row 2 gets 3.36, row 3 gets 2.88, row 5 gets 1.92 and row 6 gets 1.44.
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * corCop_35;
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * corCop35;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * corCop25;
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * corCop_15;
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * corCop_65;

            //* Comble des trous de la matrice des performances
            //* On fait le tour des la 1er et la dernière colonne de la matrice des performances pour boucher les trous de ces colonnes

            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
            {
                // Each row then fills columns 0, 1, 3, 4 and 5 from its column 2 with factors 0.8,
                // 0.9, 1.1, 1.2 and 1.3. Row 0 at 4.32 gives a column 5 value of 5.616. This must
                // follow the column-2 pass.
                if (Matrice_Performances[no_ligne, 0] == 0) Matrice_Performances[no_ligne, 0] = Matrice_Performances[no_ligne, 2] * corCop15;
                if (Matrice_Performances[no_ligne, 1] == 0) Matrice_Performances[no_ligne, 1] = Matrice_Performances[no_ligne, 2] * corCop40_2;
                if (Matrice_Performances[no_ligne, 3] == 0) Matrice_Performances[no_ligne, 3] = Matrice_Performances[no_ligne, 2] * corCop40_1;
                if (Matrice_Performances[no_ligne, 4] == 0) Matrice_Performances[no_ligne, 4] = Matrice_Performances[no_ligne, 2] * corCop55;
                if (Matrice_Performances[no_ligne, 5] == 0) Matrice_Performances[no_ligne, 5] = Matrice_Performances[no_ligne, 2] * corCop65;
            };

            //* Comble des trous de la matrice des puissances absorbées
            //* On fait le tour des trous de la matrice
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * corPabs55;
            // With a 1.5 kW pivot, column 2 rows 0, 1, 2, 3, 5 and 6 become 2.1, 1.95, 1.8, 1.65,
            // 1.35 and 1.2 kW.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * corPabs25;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * corPabs15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * corPabs_40_1;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * corPabs_40_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * corPabs_10;

            //* Comble des trous de la matrice des puissances absorbées
            //* On fait le tour des la 1er et la dernière colonne de la matrice des puissances absorbées pour boucher les trous de ces colonnes
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
            {
                // Columns 0, 1, 3, 4 and 5 take 0.9, 0.95, 1.05, 1.1 and 1.15 times column 2. Row
                // 0 at 2.1 kW gives 1.89 kW in column 0.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs_15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs_5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs45;
                // After this loop, the final pass scales every cell to W once: 1.89 kW becomes
                // 1890 W.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 5] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs50;
            };

            //* Unité des matrices Pabs est le kW tandis que l'unité des données de l'EN16147 est le Watt. On passe en Watt
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
                for (int no_colonne = 0; no_colonne < NTA; no_colonne++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] * 1000;
        }

        #region Sol-Eau et eau glacée

        /// <summary>
        /// Static builder for the ground-to-water heating case, with the same two modes, Pos_Pivot
        /// handling and Pn_Gen output as the hot-water builder. It uses five downstream rows and a
        /// chained fill for column 2, where some cells derive from a neighbouring filled cell
        /// rather than from the pivot.
        /// </summary>
        public static void Create_Matrices_sol_eau_Ch(string Name, int Statut_Donnee, int Statut_Pivot, int[] Pos_Pivot, double[,] Pabs, ref double Pabs_Nom, int Theta_Aval_Sol_Eau_Ch, int Theta_Amont_Sol_Eau_Ch, double[,] Performance, ref double[,] Matrice_Performances, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, double[,] COR, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, double Val_Pabs, double Val_Cop, double lVal_Utile_Max, ref double Pn_Gen)
        {
            // corCop_35_2 (1.1) and corCop_35_1 (0.8) apply to the pivot. corCop15_2 and corCop5_2
            // chain down column 2. The corCop_35_3, corCop35_2, corCop_70_3 and corCop10_4 values
            // are used in the absorbed-power column-2 fill.
            double corCop_35_2 = 1.1;
            double corCop_35_1 = 0.8;
            double corCop15_2 = 0.8;
            double corCop5_2 = 0.8;
            double corCop_5_2 = 0.8;
            double corCop_15_2 = 0.95;
            double corCop25_2 = 1.07;
            double corCop35_2 = 1.1;
            double corCop_35_3 = 0.8;
            double corCop_70_3 = 0.8;
            double corCop10_4 = 0.8;
            // These absorbed-power column factors are 1.0, so columns 0, 1 and 3 repeat column 2
            // of the same row.
            double corPabs_35_2 = 1.0;
            double corPabs_70_3 = 1.0;
            double corPabs10_4 = 1.0;

            // The five downstream values make the matrices 5×4. The fill code addresses up to row
            // 4 and column 3 by hand.
            Val_Temp_Amont = new double[] { -4, 1.5, 4, 6.5 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

            int NTA = Val_Temp_Amont.Length;
            int NTA_Aval = Val_Temp_Aval.Length;

            //*construction des matrices pour la performance,  la puissance pleine charge et les indicateurs de certification
            Matrice_Performances = new double[NTA_Aval, NTA];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NTA_Aval, NTA];

            #region verification de congruence
            // As in the hot-water builder, shape checks apply only to status 1, because status 2
            // never reads the input matrices.
            if (Statut_Donnee == 1)
            {
                if (Performance.GetLength(0) != NTA_Aval)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                }
                if (Performance.GetLength(1) != NTA)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                }
                if (Pabs.GetLength(0) != NTA_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                }
                if (Pabs.GetLength(1) != NTA)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                }
                if (COR.GetLength(0) != NTA_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NTA_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                }
                if (COR.GetLength(1) != NTA)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NTA.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                }
            }


            #endregion

            if (Statut_Donnee == 1)
            {
                // Valeur nominale de la puissance absorbée
                if (((double)Pabs.GetValue(Pos_Pivot)) != 0)
                {
                    // The pivot value is in kW, and Pabs_Nom is stored in W: 3 kW gives 3000.
                    Pabs_Nom = (double)Pabs.GetValue(Pos_Pivot) * 1000; //* passage en W

                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle");
                }
                // test de la valeur de CoP de la matrice des performances
                if (((double)Performance.GetValue(Pos_Pivot)) == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des performances est nulle");
                }

                // vérification 
                int Choix_Temps_Aval = Theta_Aval_Sol_Eau_Ch;
                int Choix_Temps_Amont = Theta_Amont_Sol_Eau_Ch;
                // The heating temperature lists come from the shared instance, selected by the two
                // theta choices.
                double[] lTemps_Aval = InstancePartagee.extractTemps_Aval_Sol_Eau_Ch(Choix_Temps_Aval);
                double[] lTemps_Amont = InstancePartagee.extractTemps_Amont_Sol_Eau_Ch(Choix_Temps_Amont);

                // These messages omit Name, unlike the pivot errors above.
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTemps_Aval, lTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                //* Création des constructeurs des matrices en se basant sur les données par défaut du prétraitement
                for (int no_ligne = 0; no_ligne < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); no_colonne++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] = Pabs[no_ligne, no_colonne];

                // The certification correction works on this copy, so the caller's Performance
                // array is not the one passed to it.
                for (int no_ligne = 0; no_ligne < Matrice_Performances.GetLength(0); no_ligne++)
                    for (int no_colonne = 0; no_colonne < Matrice_Performances.GetLength(1); no_colonne++)
                        Matrice_Performances[no_ligne, no_colonne] = Performance[no_ligne, no_colonne];

                //* Test de certification du générateur (1 indique que le ratio nécessaire est atteint, la performance est conservée et 2 indique le contraire la performance est donc dégradée de 10%, par défaut COR est initialisée à 1)
                AppliqueCorrectionSiNonCertifie(Matrice_Performances, COR);
            }
            //* Création de la matrice des performances à pleine charge
            else if (Statut_Donnee == 2)
            {
                //* mise à jour de la valeur nominale de la puissance absorbée
                if (Val_Pabs != 0)
                {
                    // Status 2 stores only the pivot, in kW, and the fills derive the rest from
                    // it.
                    Pabs_Nom = Val_Pabs * 1000; //* passage en W
                    Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(Val_Pabs, Pos_Pivot);
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + " La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle " + Name);
                }
                // Affectation des performances à pleine charge
                if (Statut_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des performances est nulle");
                    }
                    // Val_Cop 4 with lVal_Utile_Max 5 gives min(3.2, 5) = 3.2.
                    Matrice_Performances.SetValue(Math.Min(0.8 * Val_Cop, lVal_Utile_Max), Pos_Pivot);
                }
                else
                {
                    // With no declared COP, the pivot is 0.8 × lVal_Utile_Max.
                    Matrice_Performances.SetValue(0.8 * lVal_Utile_Max, Pos_Pivot);
                }
            }

            //* Calcul de la puissance nominale pour chaque machine
            Pn_Gen = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * (double)Matrice_Performances.GetValue(Pos_Pivot) * 1000;  //* passage en W;

            //* Comble des trous de la matrice des performances
            //* On fait le tour des trous de la matrice identifiés par défaut
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop_35_1;
            // Pn_Gen is computed just above, before the kW-to-W loop, so it is already in W.
            // Column 2 is then filled as a chain: with pivot COP 4, row 2 becomes 3.2 and row 0
            // becomes 4.4.
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * corCop_35_2;
            // Row 3 derives from row 2, not from the pivot, so row 2 must be filled first: 3.2 ×
            // 0.8 = 2.56.
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[2, 2] * corCop15_2;
            // Row 4 derives from row 3: 2.56 × 0.8 = 2.048. Row 1 of column 2 is not touched by
            // this chain.
            if (Matrice_Performances[4, 2] == 0) Matrice_Performances[4, 2] = Matrice_Performances[3, 2] * corCop5_2;

            //* On comble les trous qui sont sur la première et la dernière colonne
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
            {
                // Each row's columns 1, 0 and 3 take 0.95, 0.8 and 1.07 times its column 2. Row 2
                // at 3.2 gives 3.04, 2.56 and 3.424.
                if (Matrice_Performances[no_ligne, 1] == 0) Matrice_Performances[no_ligne, 1] = Matrice_Performances[no_ligne, 2] * corCop_15_2;
                if (Matrice_Performances[no_ligne, 0] == 0) Matrice_Performances[no_ligne, 0] = Matrice_Performances[no_ligne, 2] * corCop_5_2;
                if (Matrice_Performances[no_ligne, 3] == 0) Matrice_Performances[no_ligne, 3] = Matrice_Performances[no_ligne, 2] * corCop25_2;
            }

            //* Comble des trous de la matrice des puissances absorbées
            //* On fait le tour des trous de la matrice
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corCop_35_3;
            // With a 2 kW pivot, the absorbed-power chain gives row 2 = 1.6, row 0 = 2.2, then row
            // 3 = 1.6 × 0.8 = 1.28 and row 4 = 1.28 × 0.8 = 1.024 kW.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * corCop35_2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] * corCop_70_3;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * corCop10_4;

            //* On comble les trous qui sont sur la première et la dernière colonne
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
            {
                // With factors of 1.0, columns 1, 0 and 3 copy column 2 of their row.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs_70_3;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs_35_2;
                // The final loop after this one scales each cell to W once, so 1.024 kW becomes
                // 1024 W.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, 2] * corPabs10_4;
            }

            //* Unité des matrices Pabs est le kW tandis que l'unité des données de l'EN16147 est le Watt. On passe en Watt
            for (int no_ligne = 0; no_ligne < NTA_Aval; no_ligne++)
                for (int no_colonne = 0; no_colonne < NTA; no_colonne++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] = Matrice_Puissance_Absorbee_Pleine_Charge[no_ligne, no_colonne] * 1000;
        }
        #endregion
    }
}
