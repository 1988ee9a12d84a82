using System;

namespace RE2020;

internal partial class Outils_Prepro_Generateur
{
    private static Outils_Prepro_Generateur _instance;

    /// <summary>
    /// The first access creates the instance; every later access returns that same instance.
    /// </summary>
    public static Outils_Prepro_Generateur InstancePartagee
    {
        get
        {
            if (_instance == null)
            {
                _instance = new Outils_Prepro_Generateur();
            }
            return _instance;
        }
    }

    /// <summary>
    /// Calcul des 2 matrices Pabs et Perf de la Pac Ch.<br />Cf. Méthode Ch 6.2.4<br />
    /// </summary>
    /// <param name="Name">le nom du générateur</param>
    /// <param name="Statut_Donnee">Saisie manuelle = 1, calcul = 2</param>
    /// <param name="Statut_Val_Pivot">Val_Pivot saisie manuelle = 1, Valeur forfaitaire = 2</param>
    /// <param name="Val_Pabs">La valeur saisie de Pabs pivot</param>
    /// <param name="Val_Cop">La valeur saisie de COP pivot</param>
    /// <param name="COP_util_max">Valeur max du COP pivot dont fonction du type de générateur</param>
    /// <param name="Pabs">la matrice de puissance absorbée en saisie directe de l'utilisateur</param>
    /// <param name="Performance">la matrice de performance en saisie directe de l'utilisateur</param>
    /// <param name="COR">la matrice des codes</param>
    /// <param name="Val_Temp_Amont">Les 5 autorisées en entrée</param>
    /// <param name="Val_Temp_Aval">Les 5 autorisées en sortie</param>
    /// <param name="Matrice_Performances">matrice performance calculée</param>
    /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">matrice Pabs calculée</param>
    /// <param name="lChoix_Temps_Aval">BASE 27/35 OU BASSE TEMPERATURE 20/27</param>
    /// <param name="lChoix_Temps_Amont">BASE 27/35 OU BASSE TEMPERATURE 20/27</param>
    public void Create_Matrices_Pac_air_exterieur_air_recycle_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
    {
        // Définition des méplats calculés à partir des valeurs utilisées
        const double Coef_Mepl_Perf_35_Sec_cold = 1.1;
        const double Coef_Mepl_Perf_35_Sec_hot = 0.9;
        const double Coef_Mepl_Perf_25_Sec_hot = 1.2;
        const double Coef_Mepl_Perf_15_Sec_hot = 1.3;
        const double Coef_Mepl_Pabs_35_Sec_cold = 1.05;
        const double Coef_Mepl_Pabs_35_Sec_hot = 0.95;
        const double Coef_Mepl_Pabs_25_Sec_hot = 1.1;
        const double Coef_Mepl_Pabs_15_Sec_hot = 1.15;

        double Coef_Mepl_Perf_7_25_h = 0.5;

        const double Coef_Mepl_Perf_Peu_25_hot = 0.8;
        const double Coef_Mepl_Perf_Peu_35_hot = 1.25;
        const double Coef_Mepl_Perf_Peff_25_hot = 0.8;

        double Coef_Mepl_Pabs_7_25_hot = 0.86;

        const double Coef_Mepl_Pabs_Peu_25_hot = 0.95;
        const double Coef_Mepl_Pabs_Peu_35_cold = 1.13;
        const double Coef_Mepl_Pabs_Peu_35_hot = 0.92;

        // These arrays replace whatever the caller passed in, so the two ref parameters act as
        // outputs. Both matrices have one row per Val_Temp_Aval value and one column per
        // Val_Temp_Amont value. The pivot [3,3] is therefore row 20, column +7.
        Val_Temp_Amont = new double[5]
        {
            -15,
            -7,
            +2,
            +7,
            +20
        };
        Val_Temp_Aval = new double[5]
        {
            5,
            10,
            15,
            20,
            25
        };

        var lLong_Mat = Val_Temp_Amont.Length;
        var lLat_Mat = Val_Temp_Aval.Length;
        // Fresh arrays are allocated on every call, so any array the caller held from an earlier
        // call is left untouched.
        Matrice_Performances = new double[lLat_Mat, lLong_Mat];
        Matrice_Puissance_Absorbee_Pleine_Charge = new double[lLat_Mat, lLong_Mat];

        // The dimension checks come before any fixed index such as [3,3], so those accesses stay
        // in range. In mode 2, Pabs, Performance, COR and the lChoix values are never read, so
        // their content does not matter there.
        if (Statut_Donnee == 1)
        {
            // Valider les dimensions et contenu des matrices pour le générateur
            if (Performance.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des performances doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Performance.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des performances doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Pabs.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des puissances absorbées doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Pabs.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (COR.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (COR.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            // Vérification de la présence du pivot de chaque matrice
            if (Pabs[3, 3] == 0.0)
            {
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            }

            if (Performance[3, 3] == 0.0)
            {
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
            }

            // The lChoix values are used only here, to select which cells may hold entered data.
            var Pabs_Temps_Aval = extractTemps_Aval_Air_Exterieur_Air_Recycle(lChoix_Temps_Aval);
            var Pabs_Temps_amont = extractTemps_Amont_Air_Exterieur_Air_Recycle(lChoix_Temps_Amont);
            // Vérification que toutes les valeurs de la matrice COP en dehors de celles à utiliser sont null
            if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Pabs_Temps_Aval, Pabs_Temps_amont))
            {
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
            }

            // Vérification que toutes les valeurs de la matrice PABS en dehors de celles à utiliser sont null
            if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Pabs_Temps_Aval, Pabs_Temps_amont))
            {
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
            }

            // Vérification que toutes les valeurs de la matrice COR en dehors de celles à utiliser sont null
            if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Pabs_Temps_Aval, Pabs_Temps_amont))
            {
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
            }

            // Recopie de la matrice Pabs dans la matrice à utiliser
            for (var i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
            {
                for (var j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
            }
            // Recopie de la matrice performance dans la matrice à utiliser
            for (var i = 0; i < Matrice_Performances.GetLength(0); i++)
            {
                for (var j = 0; j < Matrice_Performances.GetLength(1); j++)
                {
                    Matrice_Performances[i, j] = Performance[i, j];
                }
            }
            // Arbitrage entre les valeurs de COR et les matrices de saisie
            for (var i = 0; i < COR.GetLength(0); i++)
            {
                for (var j = 0; j < COR.GetLength(1); j++)
                {
                    // COR changes only the performance matrix; Pabs is copied unchanged. A code of
                    // 2 lowers the entered value by 10% before any filling, so the reduction
                    // carries into every cell later derived from it. For example, a pivot of 4.0
                    // with code 2 becomes 3.6, and cell [0,3] then gets 3.6 × 1.3 = 4.68.
                    if (COR[i, j] == 2)
                    {
                        Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                    }
                    else
                    {
                        // Any code other than 1 or 2, including 0, is accepted only where the
                        // performance cell is zero. Such cells are filled by the coefficients
                        // below.
                        if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
        }
        else
        {
            // Any Statut_Donnee other than 1 or 2 skips both branches. The matrices then stay all
            // zero, the filling only multiplies zeros, and no exception is raised.
            if (Statut_Donnee == 2)
            {
                // Valeur des puissances absorbées à pleine charge à 35 °C et eaux de 30/35 °C pour usage chauffage (mode istallation)<br />Nominal Absorbed Power Values of the General AT Calculation (A7/W30) at 35 °C - low temperature application (mode installation)<br />
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // Valeur calcul COP nominal (COP_util)
                if (Statut_Val_Pivot == 1)
                {
                    // Valeur du COP nominal
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    // The entered COP is reduced by 20% and then capped. Val_Cop 4.5 with
                    // COP_util_max 3.2 gives min(3.6, 3.2) = 3.2, while Val_Cop 3.5 gives 2.8. Any
                    // Statut_Val_Pivot other than 1 takes the flat-rate branch, which gives 0.8 ×
                    // COP_util_max, i.e. 2.56 for a maximum of 3.2.
                    Matrice_Performances[3, 3] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                {
                    // Valeur forfaitaire pour COP en mode installation.
                    Matrice_Performances[3, 3] = 0.8 * COP_util_max;
                }
            }
        }

        // The threshold is tested on the pivot before the final ×1000, so 100 is in the input unit
        // of Pabs, not in the scaled unit. A pivot of 50 selects 0.5 and a pivot of 150 selects
        // 0.6. The initial 0.5 set above is always replaced here.
        if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] < 100)
        {
            Coef_Mepl_Perf_7_25_h = 0.5;
        }
        else
        {
            Coef_Mepl_Perf_7_25_h = 0.6;
        }

        // Perf
        if (Matrice_Performances[0, 3] == 0)
        {
            Matrice_Performances[0, 3] = Matrice_Performances[3, 3] * Coef_Mepl_Perf_15_Sec_hot;
        }

        if (Matrice_Performances[1, 3] == 0)
        {
            Matrice_Performances[1, 3] = Matrice_Performances[3, 3] * Coef_Mepl_Perf_25_Sec_hot;
        }

        if (Matrice_Performances[2, 3] == 0)
        {
            Matrice_Performances[2, 3] = Matrice_Performances[3, 3] * Coef_Mepl_Perf_35_Sec_cold;
        }

        if (Matrice_Performances[4, 3] == 0)
        {
            Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Coef_Mepl_Perf_35_Sec_hot;
        }

        for (var i = 0; i < lLat_Mat; i++)
        {
            // Each row is completed from its own column 3. For row 3 that cell is the pivot; for
            // the other rows it was set by the first pass above.
            if (Matrice_Performances[i, 1] == 0)
            {
                Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_7_25_h;
            }

            if (Matrice_Performances[i, 2] == 0)
            {
                Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_Peff_25_hot;
            }

            if (Matrice_Performances[i, 4] == 0)
            {
                Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_Peu_35_hot;
            }

            // Column 0 is derived from column 1, not from column 3, so this step must stay after
            // the column 1 step. Otherwise an empty column 1 would still be zero here and column 0
            // would stay zero. Example with a COP pivot of 3.2 and a Pabs pivot under 100: [0,3] =
            // 4.16, [0,1] = 2.08, and [0,0] = 2.08 × 0.8 = 1.664.
            if (Matrice_Performances[i, 0] == 0)
            {
                Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Coef_Mepl_Perf_Peu_25_hot;
            }
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Coef_Mepl_Pabs_15_Sec_hot;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Coef_Mepl_Pabs_25_Sec_hot;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Coef_Mepl_Pabs_35_Sec_cold;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Coef_Mepl_Pabs_35_Sec_hot;
        }

        for (var i = 0; i < lLat_Mat; i++)
        {
            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Pabs_7_25_hot;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Pabs_Peu_25_hot;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Pabs_Peu_35_cold;
            }

            // The same ordering rule applies to Pabs: column 0 comes from the just-filled column
            // 1. Example with a pivot of 50: [0,3] = 57.5, [0,1] = 57.5 × 0.86 = 49.45, and [0,0]
            // = 49.45 × 0.92 = 45.494, which is stored as 45494 after scaling.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_Mepl_Pabs_Peu_35_hot;
            }
        }

        // Remise à l'échelle des valeurs de Pabs pour tenir compte de l'unité Kw
        for (var i = 0; i < lLat_Mat; i++)
        {
            for (var j = 0; j < lLong_Mat; j++)
            {
                // Every cell, whether entered or derived, is multiplied by 1000. The performance
                // matrix is not scaled.
                Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000d;
            }
        }
    }

    /// <summary>
    /// Calcul des 2 matrices Pabs et Perf de la Pac Fr.<br />Cf. Méthode Ch 6.2.4<br />
    /// </summary>
    /// <param name="Name">le nom du générateur</param>
    /// <param name="Statut_Donnee">Saisie manuelle = 1, calcul = 2</param>
    /// <param name="Statut_Val_Pivot">Val_Pivot saisie manuelle = 1, Valeur forfaitaire = 2</param>
    /// <param name="Val_Pabs">La valeur saisie de Pabs pivot</param>
    /// <param name="Val_Cop">La valeur saisie de COP pivot</param>
    /// <param name="COP_util_max">Valeur max du COP pivot dont fonction du type de générateur</param>
    /// <param name="Pabs">la matrice de puissance absorbée en saisie directe de l'utilisateur</param>
    /// <param name="Performance">la matrice de performance en saisie directe de l'utilisateur</param>
    /// <param name="COR">la matrice des codes</param>
    /// <param name="Val_Temp_Amont">Les 5 autorisées en entrée</param>
    /// <param name="Val_Temp_Aval">Les 4 autorisées en sortie</param>
    /// <param name="Matrice_Performances">matrice performance calculée</param>
    /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">matrice Pabs calculée</param>
    /// <param name="lChoix_Temps_Aval">BASE 27/35 OU BASSE TEMPERATURE 20/27</param>
    /// <param name="lChoix_Temps_Amont">BASE 27/35 OU BASSE TEMPERATURE 20/27</param>
    public void Create_Matrices_Pac_air_exterieur_air_recycle_Fr(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
    {
        // Définition des méplats calculés à partir des valeurs utilisées

        const double Coef_Mepl_Perf_20_Sec_cold = 0.9;
        const double Coef_Mepl_Perf_35_Sec_hot = 1.075;
        const double Coef_Mepl_Pabs_20_Sec_cold = 0.9;
        const double Coef_Mepl_Pabs_35_Sec_hot = 0.95;
        const double Coef_Mepl_Perf_35_Sec_cold = 1.15;
        const double Coef_Mepl_Pabs_35_Sec_cold = 1.05;
        const double Coef_Mepl_Perf_20_Sec_hot = 1.2;
        const double Coef_Mepl_Perf_15_Sec_hot = 1.4;
        const double Coef_Mepl_Perf_Peff_10_Sec_hot = 0.8;
        const double Coef_Mepl_Perf_Peff_25_hot = 1.6;
        const double Coef_Mepl_Perf_Peu_10_Sec_hot = 1.1;
        const double Coef_Mepl_Pabs_10_hot = 1.1;
        const double Coef_Mepl_Pabs_15_hot = 1.2;
        const double Coef_Mepl_Pabs_35_hot = 1.3;
        // Here the matrices are 4 rows by 5 columns. The pivot is [1,3], which is row 27, column
        // 35.
        Val_Temp_Amont = new double[5]
        {
            5,
            15,
            25,
            35,
            45
        };
        Val_Temp_Aval = new double[4]
        {
            22,
            27,
            32,
            37
        };

        var lLong_Mat = Val_Temp_Amont.Length;
        var lLat_Mat = Val_Temp_Aval.Length;
        Matrice_Performances = new double[lLat_Mat, lLong_Mat];
        Matrice_Puissance_Absorbee_Pleine_Charge = new double[lLat_Mat, lLong_Mat];

        if (Statut_Donnee == 1)
        {
            // Valider les dimensions et contenu des matrices pour le générateur
            if (Performance.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des performances doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Performance.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des performances doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Pabs.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des puissances absorbées doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Pabs.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (COR.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (COR.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            // Vérification de la présence du pivot de chaque matrice
            if (Pabs[1, 3] == 0.0)
            {
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            }

            if (Performance[1, 3] == 0.0)
            {
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
            }

            var Pabs_Temps_Aval = extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
            var Pabs_Temps_amont = extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);
            // Vérification que toutes les valeurs de la matrice COP en dehors de celles à utiliser sont null
            if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Pabs_Temps_Aval, Pabs_Temps_amont))
            {
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
            }

            // Vérification que toutes les valeurs de la matrice PABS en dehors de celles à utiliser sont null
            if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Pabs_Temps_Aval, Pabs_Temps_amont))
            {
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
            }

            // Vérification que toutes les valeurs de la matrice COR en dehors de celles à utiliser sont null
            if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Pabs_Temps_Aval, Pabs_Temps_amont))
            {
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
            }

            // Recopie de la matrice Pabs dans la matrice à utiliser
            for (var i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
            {
                for (var j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
            }
            // Recopie de la matrice performance dans la matrice à utiliser
            for (var i = 0; i < Matrice_Performances.GetLength(0); i++)
            {
                for (var j = 0; j < Matrice_Performances.GetLength(1); j++)
                {
                    Matrice_Performances[i, j] = Performance[i, j];
                }
            }
            // Arbitrage entre les valeurs de COR et les matrices de saisie
            for (var i = 0; i < COR.GetLength(0); i++)
            {
                for (var j = 0; j < COR.GetLength(1); j++)
                {
                    // Same COR rule as for heating: code 2 scales only the performance cell by
                    // 0.9, and any other code except 1 is accepted only on a zero cell.
                    if (COR[i, j] == 2)
                    {
                        Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                    }
                    else
                    {
                        if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
        }
        else
        {
            if (Statut_Donnee == 2)
            {
                // Valeur des puissances absorbées à pleine charge à 35 °C et eaux de 30/35 °C pour usage chauffage (mode istallation)<br />Nominal Absorbed Power Values of the General AT Calculation (A7/W30) at 35 °C - low temperature application (mode installation)<br />
                if (Val_Pabs != 0)
                {
                    // A zero Val_Pabs raises before the COP pivot is examined, so a missing Pabs
                    // is reported first.
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // Valeur calcul COP nominal (COP_util)
                if (Statut_Val_Pivot == 1)
                {
                    // Valeur du COP nominal
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    // Same reduction and cap as for heating. For example, Val_Cop 4.0 with
                    // COP_util_max 3.5 gives min(3.2, 3.5) = 3.2.
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                {
                    // Valeur forfaitaire pour COP en mode installation.
                    Matrice_Performances[1, 3] = 0.8 * COP_util_max;
                }
            }
        }

        // Perf
        if (Matrice_Performances[0, 3] == 0)
        {
            // Rows 0, 2 and 3 of column 3 come from pivot row 1. A pivot of 3.0 gives 2.7, 3.225
            // and 3.45.
            Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Coef_Mepl_Perf_20_Sec_cold;
        }

        if (Matrice_Performances[2, 3] == 0)
        {
            Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Coef_Mepl_Perf_35_Sec_hot;
        }

        if (Matrice_Performances[3, 3] == 0)
        {
            Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * Coef_Mepl_Perf_35_Sec_cold;
        }

        // Unlike the heating case, every column here is derived from column 3 of the same row, so
        // the order of the four steps within a row does not change the result. For row 1 with a
        // pivot of 3.0, columns 1, 2, 4 and 0 get 4.2, 3.6, 2.4 and 4.8. No coefficient in this
        // method depends on the pivot.
        for (var i = 0; i < lLat_Mat; i++)
        {
            if (Matrice_Performances[i, 1] == 0)
            {
                Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_15_Sec_hot;
            }

            if (Matrice_Performances[i, 2] == 0)
            {
                Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_20_Sec_hot;
            }

            if (Matrice_Performances[i, 4] == 0)
            {
                Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_Peff_10_Sec_hot;
            }

            if (Matrice_Performances[i, 0] == 0)
            {
                Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * Coef_Mepl_Perf_Peff_25_hot;
            }
        }

        // Column 3 of Pabs follows the same pattern with 0.95, 1.05 and 1.1 applied to row 1. A
        // pivot of 40 gives 38, 42 and 44 before scaling.
        if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Mepl_Pabs_35_Sec_hot;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Mepl_Pabs_35_Sec_cold;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Mepl_Pabs_10_hot;
        }

        // All four Pabs columns come from column 3 of the same row. For row 1 with a pivot of 40,
        // columns 1, 2, 4 and 0 get 48, 44, 36 and 52, then 48000, 44000, 36000 and 52000 after
        // scaling.
        for (var i = 0; i < lLat_Mat; i++)
        {
            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Pabs_15_hot;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Perf_Peu_10_Sec_hot;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Pabs_20_Sec_cold;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Coef_Mepl_Pabs_35_hot;
            }
        }

        // Remise à l'échelle des valeurs de Pabs pour tenir compte de l'unité Kw
        for (var i = 0; i < lLat_Mat; i++)
        {
            for (var j = 0; j < lLong_Mat; j++)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000d;
            }
        }
    }

    /// <summary>
    /// Calcul des 2 matrices Pabs et Perf de la Pac Ecs.<br />Cf. Méthode Ch 6.2.4<br />
    /// </summary>
    /// <param name="Name">le nom du générateur</param>
    /// <param name="Statut_Donnee">Saisie manuelle = 1, calcul = 2</param>
    /// <param name="Statut_Val_Pivot">Val_Pivot saisie manuelle = 1, Valeur forfaitaire = 2</param>
    /// <param name="Val_Pabs">La valeur saisie de Pabs pivot</param>
    /// <param name="Val_Cop">La valeur saisie de COP pivot</param>
    /// <param name="COP_util_max">Valeur max du COP pivot dont fonction du type de générateur</param>
    /// <param name="Pabs">la matrice de puissance absorbée en saisie directe de l'utilisateur</param>
    /// <param name="Performance">la matrice de performance en saisie directe de l'utilisateur</param>
    /// <param name="COR">la matrice des codes</param>
    /// <param name="Val_Temp_Amont">Les 5 autorisées en entrée</param>
    /// <param name="Val_Temp_Aval">Les 7 autorisées en sortie</param>
    /// <param name="Matrice_Performances">matrice performance calculée</param>
    /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">matrice Pabs calculée</param>
    public void Create_Matrices_Pac_eau_glycolee_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge)
    {
        // Définition des méplats calculés à partir des valeurs utilisées

        const double Coef_Mepl_Perf_55_Sec_cold = 1.1;
        const double Coef_Mepl_Perf_65_Sec_cold = 1.2;
        const double Coef_Mepl_Perf_45_Sec_cold = 0.9;
        const double Coef_Mepl_Perf_35_Sec_cold = 1.3;
        const double Coef_Mepl_Perf_25_Sec_cold = 1.2;
        const double Coef_Mepl_Perf_15_Sec_cold = 1.4;
        const double Coef_Mepl_Perf_5_Sec_cold = 0.8;
        const double Coef_Mepl_Perf_10_hot = 1.6;
        const double Coef_Mepl_Perf_m10_m5_hot = 0.6;
        const double Coef_Mepl_Perf_m5_hot = 1.8;
        const double Coef_Mepl_Pabs_55_Sec_cold = 0.9;
        const double Coef_Mepl_Pabs_65_Sec_cold = 1.1;
        const double Coef_Mepl_Pabs_45_Sec_cold = 0.95;
        const double Coef_Mepl_Pabs_35_Sec_cold = 1.15;
        const double Coef_Mepl_Pabs_25_Sec_cold = 1.1;
        const double Coef_Mepl_Pabs_15_Sec_cold = 1.2;
        const double Coef_Mepl_Pabs_5_Sec_cold = 0.9;
        const double Coef_Mepl_Pabs_10_hot = 1.3;
        const double Coef_Mepl_Pabs_m10_m5_hot = 0.8;
        const double Coef_Mepl_Pabs_m5_hot = 1.4;

        // Here the matrices are 7 rows by 5 columns. The pivot [4,1] is row 45, column -1.5.
        Val_Temp_Amont = new double[5]
        {
            -6.5,
            -1.5,
            +3.5,
            +8.5,
            +13.5
        };
        Val_Temp_Aval = new double[7]
        {
            5,
            15,
            25,
            35,
            45,
            55,
            65
        };

        var lLong_Mat = Val_Temp_Amont.Length;
        var lLat_Mat = Val_Temp_Aval.Length;
        Matrice_Performances = new double[lLat_Mat, lLong_Mat];
        Matrice_Puissance_Absorbee_Pleine_Charge = new double[lLat_Mat, lLong_Mat];

        // This method takes no lChoix values. In mode 1 only the dimensions and the pivot are
        // checked, and every other entered cell is copied as it stands.
        if (Statut_Donnee == 1)
        {
            // Valider les dimensions et contenu des matrices pour le générateur
            if (Performance.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des performances doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Performance.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des performances doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Pabs.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des puissances absorbées doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (Pabs.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (COR.GetLength(0) != lLat_Mat)
            {
                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLat_Mat + " lignes pour cette machine. Cf. Méthode Section 10.21");
            }

            if (COR.GetLength(1) != lLong_Mat)
            {
                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLong_Mat + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            // Vérification de la présence du pivot de chaque matrice
            if (Pabs[4, 1] == 0.0)
            {
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            }

            if (Performance[4, 1] == 0.0)
            {
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
            }

            // Recopie de la matrice Pabs dans la matrice à utiliser
            for (var i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
            {
                for (var j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
            }
            // Recopie de la matrice performance dans la matrice à utiliser
            for (var i = 0; i < Matrice_Performances.GetLength(0); i++)
            {
                for (var j = 0; j < Matrice_Performances.GetLength(1); j++)
                {
                    Matrice_Performances[i, j] = Performance[i, j];
                }
            }
            // Arbitrage entre les valeurs de COR et les matrices de saisie
            for (var i = 0; i < COR.GetLength(0); i++)
            {
                for (var j = 0; j < COR.GetLength(1); j++)
                {
                    // Same COR rule: only the performance matrix is scaled by 0.9 for code 2, and
                    // this happens before the filling.
                    if (COR[i, j] == 2)
                    {
                        Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                    }
                    else
                    {
                        if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
        }
        else
        {
            if (Statut_Donnee == 2)
            {
                // Valeur des puissances absorbées à pleine charge à 35 °C et eaux de 30/35 °C pour usage chauffage (mode istallation)<br />Nominal Absorbed Power Values of the General AT Calculation (A7/W30) at 35 °C - low temperature application (mode installation)<br />
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // Valeur calcul COP nominal (COP_util)
                if (Statut_Val_Pivot == 1)
                {
                    // Valeur du COP nominal
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    Matrice_Performances[4, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else
                {
                    // Valeur forfaitaire pour COP en mode installation.
                    Matrice_Performances[4, 1] = 0.8 * COP_util_max;
                }
            }
        }

        // Perf
        if (Matrice_Performances[0, 1] == 0)
        {
            // Here the pivot column is 1. Rows 0 to 3, 5 and 6 of that column come from row 4. A
            // pivot of 2.5 gives [0,1] = 4.5 and [6,1] = 1.5.
            Matrice_Performances[0, 1] = Matrice_Performances[4, 1] * Coef_Mepl_Perf_m5_hot;
        }

        if (Matrice_Performances[1, 1] == 0)
        {
            Matrice_Performances[1, 1] = Matrice_Performances[4, 1] * Coef_Mepl_Perf_10_hot;
        }

        if (Matrice_Performances[2, 1] == 0)
        {
            Matrice_Performances[2, 1] = Matrice_Performances[4, 1] * Coef_Mepl_Perf_15_Sec_cold;
        }

        if (Matrice_Performances[3, 1] == 0)
        {
            Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * Coef_Mepl_Perf_25_Sec_cold;
        }

        if (Matrice_Performances[5, 1] == 0)
        {
            Matrice_Performances[5, 1] = Matrice_Performances[4, 1] * Coef_Mepl_Perf_5_Sec_cold;
        }

        if (Matrice_Performances[6, 1] == 0)
        {
            Matrice_Performances[6, 1] = Matrice_Performances[4, 1] * Coef_Mepl_Perf_m10_m5_hot;
        }

        // Columns 0, 2, 3 and 4 all come from column 1 of the same row, so their order within the
        // row does not matter. With row 4 at 2.5, they get 2.25, 2.75, 3.0 and 3.25.
        for (var i = 0; i < lLat_Mat; i++)
        {
            if (Matrice_Performances[i, 0] == 0)
            {
                Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Coef_Mepl_Perf_45_Sec_cold;
            }

            if (Matrice_Performances[i, 2] == 0)
            {
                Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * Coef_Mepl_Perf_55_Sec_cold;
            }

            if (Matrice_Performances[i, 3] == 0)
            {
                Matrice_Performances[i, 3] = Matrice_Performances[i, 1] * Coef_Mepl_Perf_65_Sec_cold;
            }

            if (Matrice_Performances[i, 4] == 0)
            {
                Matrice_Performances[i, 4] = Matrice_Performances[i, 1] * Coef_Mepl_Perf_35_Sec_cold;
            }
        }

        // A Pabs pivot of 2 gives [0,1] = 2.8 and [6,1] = 1.6. After the ×1000 scaling below,
        // these are stored as 2800 and 1600.
        if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coef_Mepl_Pabs_m5_hot;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coef_Mepl_Pabs_10_hot;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coef_Mepl_Pabs_15_Sec_cold;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coef_Mepl_Pabs_25_Sec_cold;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coef_Mepl_Pabs_5_Sec_cold;
        }

        if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coef_Mepl_Pabs_m10_m5_hot;
        }

        for (var i = 0; i < lLat_Mat; i++)
        {
            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_Mepl_Pabs_45_Sec_cold;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_Mepl_Pabs_55_Sec_cold;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_Mepl_Pabs_65_Sec_cold;
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coef_Mepl_Pabs_35_Sec_cold;
            }
        }

        // Remise à l'échelle des valeurs de Pabs pour tenir compte de l'unité Kw
        for (var i = 0; i < lLat_Mat; i++)
        {
            for (var j = 0; j < lLong_Mat; j++)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000d;
            }
        }
    }
}
