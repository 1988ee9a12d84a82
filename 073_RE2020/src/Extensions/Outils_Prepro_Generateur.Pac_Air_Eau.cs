using System;

namespace RE2020.Extensions
{
    /// <summary>
    /// classe pour définir les matrices de performance des pompes à chaleur
    /// </summary>
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Définit les matrices de performance d'une pompe à chaleur en chauffage air-extèrieur - eau/eau
        /// </summary>
        /// <param name="Name">Nom du système de génération d’entrée des BV</param>
        /// <param name="Statut_Donnee">statut de la donnée : 1 (Description complète) ou 2(Description partielle) </param>
        /// <param name="Statut_Val_Pivot">Statut de la valeur pivot : 1 (valeur fournie) ou 2 (valeur uitlisateur par défaut)</param>
        /// <param name="Val_Pabs">valeur pivot de la puissance absorbée à pleine charge à A35_W45 (kW) fournie à l'entrée calculée en générale ou une valeur exemple ici</param>
        /// <param name="Val_Cop">valeur pivot du cop à pleine charge à A35_W45 (W/W) fournie à l'entrée si Statut_val_optimal = true sinon valeur par défaut = 0.8 x COP_util_max</param>
        /// <param name="COP_util_max">Valeur du cop utilisateur à A10_W35 (W/W) calculée en générale ou une valeur exemple ici</param>
        /// <param name="Pabs">matrice de la puissance absorbée à pleine charge à fournir si Statut_donnee = Description compléte</param>
        /// <param name="Performance">Matrice des performances à pleine charge à fournir si Statut_donnee = Description compléte</param>
        /// <param name="COR">Matrice de certification à fournir si Statut_donnee = Description compléte : valeur possible 1 ou 2</param>
        /// <param name="Val_Temp_Amont">Tableau des temperatures amont par défaut prélevée donc définition</param>
        /// <param name="Val_Temp_Aval">tableau des temperatures aval par défaut prélevée donc définition</param>
        /// <param name="Matrice_Performances">Matrice des performances en sortie à utiliser pour la suite</param>
        /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">Matrice des puissances absorbées à pleine charge en sortie à utiliser pour la suite</param>
        /// <param name="lChoix_Temps_Aval">Choix de la temperature aval par l'utilisateur à utiliser pour la suite en ECS ou chauffage</param>
        /// <param name="lChoix_Temps_Amont">Choix de la temperature aval par l'utilisateur à utiliser pour la suite en ECS ou chauffage</param>
        public void Create_Matrices_Pac_air_exterieur_eau_Ch(string Name, int Statut_Donnee,int Statut_Val_Pivot,
            double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs,double [,] Performance, double[,] COR,
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, 
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,int lChoix_Temps_Aval,int lChoix_Temps_Amont)
        {
            /// Définition des coefficients de corrections
            double Corr_A35_W35 = 0.5, Corr_A35_W55 = 0.8, Corr_A35_W65 = 1.25, Corr_Amin7_W45 = 0.8, Corr_A2_W45 = 0.86, Corr_A20_W45 = 0.95,
    Corr_min15_W45 = 1.13, Corr_A7_W35 = 0.92, Corr_A7_W55 = 0.8, Corr_A2_W65 = 0.8, Corr_A2_W35 = 1.10, Corr_A20_W55 = 0.8, Corr_A20_W35 = 0.90,
    Corr_A7_W65 = 0.915, Corr_min15_W65 = 1.09,
    Corr_A7_W35_P = 0.91;

            /// <summary>
            /// create matrices for a pompe à chaleur air extérieur vers eau/eau.
            /// ref : Méthode pour les calculs Th-BCE 2020-Section 10.21
            /// </summary>

            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            // The temperature axes are fixed here, and the caller's arrays are replaced through
            // ref. Both output matrices are indexed [aval row, amont column], so they are 5 × 5
            // for this machine. The pivot cell is [1,3]: aval 32.5 and amont 7.
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };

            int sizeTempAmont = Val_Temp_Amont.Length;
            int sizeTempAval = Val_Temp_Aval.Length;
            // The output matrices are always freshly allocated at zero. Throughout this method a
            // zero cell means "not supplied" and is filled from correction factors. If
            // Statut_Donnee is neither 1 nor 2, the fills multiply zeros and both matrices come
            // out all zero.
            Matrice_Performances = new double[sizeTempAval, sizeTempAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[sizeTempAval, sizeTempAmont];

            /// Description complète
            if (Statut_Donnee == 1)
            {
                /// Matrice des performances
                if (Performance.GetLength(0) != sizeTempAval)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                /// Matrice des puissances absorbées
                if (Pabs.GetLength(0) != sizeTempAval)
                    throw new InputDataException("La matrice des puissances absorbées en chauffage doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("La matrice des puissances absorbées performances en chauffage doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                /// Matrice de certification des performances
                if (COR.GetLength(0) != sizeTempAval)
                    throw new InputDataException("La matrice des indiateurs de certification en chauffage doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("La matrice des indiateurs de certification en chauffage doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot is checked before anything is copied because every missing cell is
                // derived from it. A zero pivot would turn the whole filled matrix to zero.
                if (Pabs[1, 3] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[1, 3] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // These selections feed checkValeursDefauts. Each input matrix must pass it, or an
                // exception is raised naming that matrix.
                var lTempAval = extractTemps_Aval_Air_Eau_Ch(lChoix_Temps_Aval);
                var lTempAmont = extractTemps_Amont_Air_Eau_Ch(lChoix_Temps_Amont);

                ///verification des valeurs ne sont pas celles nécessaires
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                /// Création des matrices de puissances 
                for (int row = 0; row < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++row)
                {
                    for (int col = 0; col < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++col)
                        Matrice_Puissance_Absorbee_Pleine_Charge[row, col] = Pabs[row, col];
                }
                /// Création des matrices de performance
                for (int row = 0; row < Matrice_Performances.GetLength(0); ++row)
                {
                    for (int col = 0; col < Matrice_Performances.GetLength(1); ++col)
                        Matrice_Performances[row, col] = Performance[row, col];
                }
                // This runs after the copy, so the certification reduction applies to the copied
                // values. Cells later filled from correction factors are derived from already
                // reduced neighbours and are not reduced again.
                for (int row = 0; row < COR.GetLength(0); ++row)
                {
                    for (int col = 0; col < COR.GetLength(1); ++col)
                    {
                        // A COR value of 2 lowers the supplied COP by 10 %, so 4.0 becomes 3.6.
                        // Any value other than 1 or 2 is accepted only where the COP cell is zero,
                        // that is, a cell left to be filled by correction factors. A zero COR next
                        // to a non-zero COP is rejected.
                        if (COR[row, col] == 2)
                            Matrice_Performances[row, col] = Matrice_Performances[row, col] * 0.9;
                        else if ((COR[row, col] != 1) && Matrice_Performances[row, col] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            /// description partielle
            else if (Statut_Donnee == 2)
            {
                /// valeur pivot de la puissance absorbée à pleine charge (kW)

                if (Val_Pabs != 0)
                {
                    // In partial description only the pivot cell is set, and every other cell
                    // comes from the factors below. The input matrices Pabs, Performance and COR
                    // are not read in this branch.
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                /// Valeur pivot de l'efficacité énergetique
                if (Statut_Val_Pivot == 1)
                {
                    /// si 1: Cop du produit est fourni. sinon
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // A supplied COP is taken at 80 % and capped by COP_util_max. Example: Val_Cop
                    // 4.0 with COP_util_max 3.0 gives min(3.2, 3.0) = 3.0.
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                /// c'est la valeur fournie par défaut
                else Matrice_Performances[1, 3] = 0.8 * COP_util_max;
            }

            // Corr_A35_W35 is set again here from the pivot COP, so its declared value only
            // matters if this block is removed. The test is on COP × 1000. A pivot of 3.2 gives
            // 3200, which is at least 100, so the factor is 0.6. Only a pivot below 0.1 keeps 0.5.
            if (Matrice_Performances[1, 3] * 1000 < 100)
                Corr_A35_W35 = 0.5;
            else
                Corr_A35_W35 = 0.6;

            /// Calcul des valeurs Cop à pleine charge en fonction de la valeur pivot

            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Corr_A2_W35;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Corr_A7_W55;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Corr_A2_W65;
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Corr_A20_W55;

            for (int row = 0; row < sizeTempAval; ++row)
            {
                if (Matrice_Performances[row, 1] == 0)
                    Matrice_Performances[row, 1] = Matrice_Performances[row, 3] * Corr_A35_W35;
                if (Matrice_Performances[row, 2] == 0)
                    Matrice_Performances[row, 2] = Matrice_Performances[row, 3] * Corr_A35_W55;
                if (Matrice_Performances[row, 4] == 0)
                    Matrice_Performances[row, 4] = Matrice_Performances[row, 3] * Corr_A35_W65;
                // Column 0 is derived from column 1, not from column 3. It must stay after the
                // column 1 fill in the same iteration. Example with [row,3] = 3.0: column 1 is 3.0
                // × 0.5 = 1.5, then column 0 is 1.5 × 0.8 = 1.2.
                if (Matrice_Performances[row, 0] == 0)
                    Matrice_Performances[row, 0] = Matrice_Performances[row, 1] * Corr_Amin7_W45;
            }

            /// Calcul des valeurs Pabs à pleine charge en fonction des valeurs pivot

            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Corr_min15_W65;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Corr_A20_W35;
            // This is a chain: [3,3] is built from [2,3], which may itself have just been derived
            // from the pivot. [4,3] is built from [3,3] in turn. Keep this order.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Corr_A7_W65;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Corr_A7_W35_P;

            for (int row = 0; row < sizeTempAval; ++row)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A2_W45;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A20_W45;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_min15_W45;
                // Column 0 is derived from column 1, so this must run after the column 1 fill
                // above. Example with [row,3] = 2.0 kW: column 1 is 2.0 × 0.86 = 1.72, then column
                // 0 is 1.72 × 0.92 ≈ 1.58 kW.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] * Corr_A7_W35;
            }

            /// Convertir Les matrices des puissances absorbées de Pleine charge en W

            for (int i = 0; i < sizeTempAval; i++)
            {
                for (int j = 0; j < sizeTempAmont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

                }
            }
        }

        /// <summary>
         /// create matrices pour la PAC air extrait tempréature amont extrait ref : Méthode pour les calculs Th-BCE 2020-Section 10.21
         /// </summary>
         /// <param name="Name">Nom du système de génération d’entrée des BV</param>
         /// <param name="Statut_Donnee">statut de la donnée : 1 (Description complète) ou 2(Description partielle) </param>
         /// <param name="Statut_Val_Pivot">Statut de la valeur pivot : 1 (valeur fournie) ou 2 (valeur uitlisateur par défaut)</param>
         /// <param name="Val_Pabs">valeur pivot de la puissance absorbée à pleine charge (kW) fournie à l'entrée calculée en générale ou une valeur exemple ici</param>
         /// <param name="Val_Cop">valeur pivot du cop à pleine charge (W/W) fournie à l'entrée si Statut_val_optimal = true sinon valeur par défaut = 0.8 x COP_util_max</param>
         /// <param name="COP_util_max">Valeur du cop utilisateur à A10_W35 (W/W) calculée en générale ou une valeur exemple ici</param>
         /// <param name="Pabs">matrice de la puissance absorbée à pleine charge à fournir si Statut_donnee = Description compléte</param>
         /// <param name="Performance">Matrice des performances à pleine charge à fournir si Statut_donnee = Description compléte</param>
         /// <param name="COR">Matrice de certification à fournir si Statut_donnee = Description compléte : valeur possible 1 ou 2</param>
         /// <param name="Val_Temp_Amont">Tableau des temperatures amont par défaut prélevée donc définition</param>
         /// <param name="Val_Temp_Aval">tableau des temperatures aval par défaut prélevée donc définition</param>
         /// <param name="Matrice_Performances">Matrice des performances en sortie à utiliser pour la suite</param>
         /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">Matrice des puissances absorbées à pleine charge en sortie à utiliser pour la suite</param>
         /// <param name="lChoix_Temps_Aval">Choix de la temperature aval par l'utilisateur à utiliser pour la suite en ECS ou chauffage</param>
         /// <param name="lChoix_Temps_Amont">Choix de la temperature aval par l'utilisateur à utiliser pour la suite en ECS ou chauffage</param>
        public void Create_Matrices_Pac_air_extrait_eau_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot,
            double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR,
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
    /// Définition des coefficients de corrections
    double Corr_A32_W55 = 0.86, Corr_A32_W65 = 0.86, Corr_A32_W35 = 1.13, Corr_A32_W20 = 0.83, Corr_A27_W35 = 1.22, Corr_A27_W65 = 1.15, Corr_A27_W20 = 0.8,
     Corr_A27_W55 = 1.14, Corr_A10_W35 = 0.67, Corr_A10_W55 = 0.93, Corr_A10_W65 = 0.89, Corr_A10_W20 = 1.04, Corr_A12_W35 = 0.89, Corr_A12_W65 = 0.78, Corr_A12_W20 = 0.67,
     Corr_A12_W55 = 1.11;

    // This uses the same 5 × 5 layout [aval row, amont column] as the outdoor-air heating method,
    // but the amont axis is 5 to 25. The pivot index variables A10 = 1 and W35 = 3 point at cell
    // [1,3].
    Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };

            int sizeTempAmont = Val_Temp_Amont.Length;
            int sizeTempAval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[sizeTempAval, sizeTempAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[sizeTempAval, sizeTempAmont];

            // These two values are the row and column of the pivot cell. The column-3 fills below
            // use the literal [1,3], which is the same cell, so changing these indices alone would
            // break that link.
            var A10 = 1;
            var W35 = 3;

            /// Description complète
            if (Statut_Donnee == 1)
            {
                /// Matrice des performances
                if (Performance.GetLength(0) != sizeTempAval)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                /// Matrice des puissances absorbées
                if (Pabs.GetLength(0) != sizeTempAval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                /// Matrice de certification des performances
                if (COR.GetLength(0) != sizeTempAval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot must be non-zero. All missing cells of both matrices are multiplied
                // from it or from cells derived from it.
                if (Pabs[A10, W35] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[A10, W35] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // The aval selection reuses the outdoor-air heating extractor, while the amont
                // selection has its own extractor because the amont axis differs.
                var lTempAval = extractTemps_Aval_Air_Eau_Ch(lChoix_Temps_Aval);
                var lTempAmont = extractTemps_Amont_Air_Extrait_Eau_Ch(lChoix_Temps_Amont);

                ///verification des valeurs ne sont pas celles nécessaires
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                /// Création des matrices de puissances 
                for (int row = 0; row < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++row)
                {
                    for (int col = 0; col < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++col)
                        Matrice_Puissance_Absorbee_Pleine_Charge[row, col] = Pabs[row, col];
                }
                /// Création des matrices de performance
                for (int row = 0; row < Matrice_Performances.GetLength(0); ++row)
                {
                    for (int col = 0; col < Matrice_Performances.GetLength(1); ++col)
                        Matrice_Performances[row, col] = Performance[row, col];
                }
                // A COR value of 2 lowers the supplied COP by 10 %. Other values are tolerated
                // only on cells whose COP is zero, and otherwise raise an exception.
                for (int row = 0; row < COR.GetLength(0); ++row)
                {
                    for (int col = 0; col < COR.GetLength(1); ++col)
                    {
                        if (COR[row, col] == 2){
                            Matrice_Performances[row, col] = Matrice_Performances[row, col] * 0.9;
					    }
                        else if ((COR[row, col] != 1) && Matrice_Performances[row, col] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            /// description partielle
            else if (Statut_Donnee == 2)
            {
                /// valeur pivot de la puissance absorbée à pleine charge (kW)

                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[A10, W35] = Val_Pabs;
                }
			    else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                /// Valeur pivot de l'efficacité énergetique
                if (Statut_Val_Pivot == 1)
                {
                    /// si 1: Cop du produit est fourni. sinon 
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // Example: Val_Cop 3.5 and COP_util_max 3.0 give min(2.8, 3.0) = 2.8. Without
                    // a supplied COP the default is 0.8 × 3.0 = 2.4.
                    Matrice_Performances[A10, W35] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                /// c'est la valeur fournie par défaut
                else Matrice_Performances[A10, W35] = 0.8 * COP_util_max;
            }

            /// Calcul des valeurs Cop à pleine charge en fonction de la valeur pivot
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Corr_A32_W35;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Corr_A32_W55;
		    if (Matrice_Performances[3, 3] == 0)
			    Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * Corr_A32_W65;
		    if (Matrice_Performances[4, 3] == 0)
			    Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * Corr_A32_W20;

            // Here every column is derived directly from column 3, so the order inside the loop
            // does not matter. Example with [row,3] = 3.0: column 0 is 2.01, column 1 is 2.79,
            // column 2 is 2.67, and column 4 is 3.12.
            for (int row = 0; row < sizeTempAval; ++row)
            {
                if (Matrice_Performances[row, 0] == 0)
                    Matrice_Performances[row, 0] = Matrice_Performances[row, 3] * Corr_A10_W35;
                if (Matrice_Performances[row, 1] == 0)
                    Matrice_Performances[row, 1] = Matrice_Performances[row, 3] * Corr_A10_W55;
                if (Matrice_Performances[row, 2] == 0)
                    Matrice_Performances[row, 2] = Matrice_Performances[row, 3] * Corr_A10_W65;
                if (Matrice_Performances[row, 4] == 0)
                    Matrice_Performances[row, 4] = Matrice_Performances[row, 3] * Corr_A10_W20;
            }

            /// Calcul des valeurs Pabs à pleine charge en fonction des valeurs pivot

            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Corr_A27_W20;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Corr_A27_W35;
            // This is a chain like the COP one: [3,3] uses [2,3] and [4,3] uses [3,3]. Example
            // with pivot 2.0 kW: [2,3] is 2.44, [3,3] is 2.806, and [4,3] ≈ 3.20 kW.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Corr_A27_W65;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Corr_A27_W55;
 
            // Each absorbed power cell comes only from column 3 of its row. The loop is therefore
            // order independent, but it must follow the column-3 fills above.
            for (int row = 0; row < sizeTempAval; ++row)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A12_W35;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A12_W65;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A12_W20;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A12_W55;

            }

            /// Convertir Les matrices des puissances absorbées de Pleine charge en W

            for (int i = 0; i < sizeTempAval; i++)
            {
                for (int j = 0; j < sizeTempAmont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

                }
            }

        }


        /// <summary>
        /// create matrices pour la PAC air extrait tempréature amont extrait en ECS ref : Méthode pour les calculs Th-BCE 2020-Section 10.21
        /// </summary>
        /// <param name="Name">Nom du système de génération d’entrée des BV</param>
        /// <param name="Statut_Donnee">statut de la donnée : 1 (Description complète) ou 2(Description partielle) </param>
        /// <param name="Statut_Val_Pivot">Statut de la valeur pivot : 1 (valeur fournie) ou 2 (valeur uitlisateur par défaut)</param>
        /// <param name="Val_Pabs">valeur pivot de la puissance absorbée à pleine charge (kW) fournie à l'entrée calculée en générale ou une valeur exemple ici</param>
        /// <param name="Val_Cop">valeur pivot du cop à pleine charge (W/W) fournie à l'entrée si Statut_val_optimal = true sinon valeur par défaut = 0.8 x COP_util_max</param>
        /// <param name="COP_util_max">Valeur du cop utilisateur à A10_W35 (W/W) calculée en générale ou une valeur exemple ici</param>
        /// <param name="Pabs">matrice de la puissance absorbée à pleine charge à fournir si Statut_donnee = Description compléte</param>
        /// <param name="Performance">Matrice des performances à pleine charge à fournir si Statut_donnee = Description compléte</param>
        /// <param name="COR">Matrice de certification à fournir si Statut_donnee = Description compléte : valeur possible 1 ou 2</param>
        /// <param name="Val_Temp_Amont">Tableau des temperatures amont par défaut prélevée donc définition</param>
        /// <param name="Val_Temp_Aval">tableau des temperatures aval par défaut prélevée donc définition</param>
        /// <param name="Matrice_Performances">Matrice des performances en sortie à utiliser pour la suite</param>
        /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">Matrice des puissances absorbées à pleine charge en sortie à utiliser pour la suite</param>
        /// <param name="lChoix_Temps_Aval">Choix de la temperature aval par l'utilisateur à utiliser pour la suite en ECS ou chauffage</param>
        /// <param name="lChoix_Temps_Amont">Choix de la temperature aval par l'utilisateur à utiliser pour la suite en ECS ou chauffage</param>
        public void Create_Matrices_Pac_air_extrait_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot,
            double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR,
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            /// Définition des coefficients de corrections
            double Corr_A7_W27 = 1.20, Corr_A7_W55 = 1.40, Corr_A10_W55 = 0.80, Corr_A10_W65 = 1.60, Corr_A7_W10 = 0.60, Corr_A15_W65 = 1.80,
            Corr_A15_W27 = 1.10, Corr_A15_W55 = 1.20, Corr_A20_W27 = 0.90, Corr_A20_W55 = 1.30, Corr_A20_W10 = 0.80, Corr_A20_W65 = 1.40,
            Corr_A25_W10 = 0.90, Corr_A25_W55 = 1.10, Corr_A25_W27 = 0.80, Corr_A25_W65 = 1.20, Corr_A30_W10 = 0.70, Corr_A30_W55 = 0.95,
            Corr_A30_W27 = 1.05, Corr_A30_W65 = 0.90, Corr_A30_W55_P = 1.10, Corr_A30_W65_P = 0.85;

            /// <summary>
            /// create matrices for a pompe à chaleur air extrait vers eau.
            /// ref : Méthode pour les calculs Th-BCE 2020-Section 10.21
            /// </summary>

            Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
            // The domestic hot water matrices are 7 × 6 [aval row, amont column]. The pivot
            // indices A35 = 4 and W45 = 3 address cell [4,3]: aval 45.0 and amont 20.
            Val_Temp_Aval = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0 };

            int sizeTempAmont = Val_Temp_Amont.Length;
            int sizeTempAval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[sizeTempAval, sizeTempAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[sizeTempAval, sizeTempAmont];

            // A35 is used as the row index and W45 as the column index. Swapping them would
            // address a different cell, since the matrix is not square.
            var A35 = 4;
            var W45 = 3;

            /// Description complète
            if (Statut_Donnee == 1)
            {
                /// Matrice des performances
                if (Performance.GetLength(0) != sizeTempAval)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                /// Matrice des puissances absorbées
                if (Pabs.GetLength(0) != sizeTempAval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                /// Matrice de certification des performances
                if (COR.GetLength(0) != sizeTempAval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + sizeTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != sizeTempAmont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + sizeTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // The pivot cell [4,3] must be non-zero. Every missing cell of both matrices is
                // derived from it, directly or through column 3.
                if (Pabs[A35, W45] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[A35, W45] == 0)
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // This method has its own aval and amont extractors, matching the 7 × 6 axes.
                // checkValeursDefauts then rejects any non-zero value outside the selection.
                var lTempAval = extractTemps_Aval_Air_Extrait_Eau_Ecs(lChoix_Temps_Aval);
                var lTempAmont = extractTemps_Amont_Air_Extrait_Eau_Ecs(lChoix_Temps_Amont);

                ///verification des valeurs ne sont pas celles nécessaires
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTempAval, lTempAmont))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                /// Création des matrices de puissances 
                for (int row = 0; row < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++row)
                {
                    for (int col = 0; col < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++col)
                        Matrice_Puissance_Absorbee_Pleine_Charge[row, col] = Pabs[row, col];
                }
                /// Création des matrices de performance
                for (int row = 0; row < Matrice_Performances.GetLength(0); ++row)
                {
                    for (int col = 0; col < Matrice_Performances.GetLength(1); ++col)
                        Matrice_Performances[row, col] = Performance[row, col];
                }
                // A COR value of 2 lowers the supplied COP by 10 %, for example 3.0 becomes 2.7. A
                // value other than 1 or 2 is accepted only where the COP cell is zero.
                for (int row = 0; row < COR.GetLength(0); ++row)
                {
                    for (int col = 0; col < COR.GetLength(1); ++col)
                    {
                        if (COR[row, col] == 2)
                            Matrice_Performances[row, col] = Matrice_Performances[row, col] * 0.9;
                        else if ((COR[row, col] != 1) && Matrice_Performances[row, col] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            /// description partielle
            else if (Statut_Donnee == 2)
            {
                /// valeur pivot de la puissance absorbée à pleine charge (kW)
                if (Val_Pabs != 0)
                {
                    // Only the pivot cell is set in partial description. The input matrices are
                    // not read here and may be left unset by the caller.
                    Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] = Val_Pabs;
                }
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                /// Valeur pivot de l'efficacité énergetique
                if (Statut_Val_Pivot == 1)
                {
                    /// si 1: Cop du produit est fourni. 
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The COP is capped by COP_util_max. Example: Val_Cop 3.0 and COP_util_max 2.5
                    // give min(2.4, 2.5) = 2.4.
                    Matrice_Performances[A35, W45] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                /// sinon c'est la valeur fournie par défaut
                else Matrice_Performances[A35, W45] = 0.8 * COP_util_max;
            }

            /// Calcul des valeurs Cop à pleine charge en fonction de la valeur pivot
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[A35, W45] * Corr_A15_W65;
            if (Matrice_Performances[1, 3] == 0)
                Matrice_Performances[1, 3] = Matrice_Performances[A35, W45] * Corr_A10_W65;
            if (Matrice_Performances[2, 3] == 0)
                Matrice_Performances[2, 3] = Matrice_Performances[A35, W45] * Corr_A7_W55;
            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[A35, W45] * Corr_A7_W27;
            if (Matrice_Performances[5, 3] == 0)
                Matrice_Performances[5, 3] = Matrice_Performances[A35, W45] * Corr_A10_W55;
            if (Matrice_Performances[6, 3] == 0)
                Matrice_Performances[6, 3] = Matrice_Performances[A35, W45] * Corr_A7_W10;

            // Columns 0, 1, 2, 4 and 5 are derived from column 3 of the same row, so column 3 must
            // be complete first. Column 3 itself is never touched by this loop.
            for (int row = 0; row < sizeTempAval; ++row)
            {
                if (Matrice_Performances[row, 0] == 0)
                    Matrice_Performances[row, 0] = Matrice_Performances[row, 3] * Corr_A30_W10;
                if (Matrice_Performances[row, 1] == 0)
                    Matrice_Performances[row, 1] = Matrice_Performances[row, 3] * Corr_A25_W27;
                if (Matrice_Performances[row, 2] == 0)
                    Matrice_Performances[row, 2] = Matrice_Performances[row, 3] * Corr_A25_W10;
                if (Matrice_Performances[row, 4] == 0)
                    Matrice_Performances[row, 4] = Matrice_Performances[row, 3] * Corr_A25_W55;
                if (Matrice_Performances[row, 5] == 0)
                    Matrice_Performances[row, 5] = Matrice_Performances[row, 3] * Corr_A25_W65;
            }

            /// Calcul des valeurs Pabs à pleine charge en fonction des valeurs pivot
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] * Corr_A20_W65;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] * Corr_A20_W55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] * Corr_A15_W55;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] * Corr_A15_W27;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] * Corr_A20_W27;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[A35, W45] * Corr_A20_W10;

            // Every column is derived from column 3 of its row, so the loop order does not matter.
            // Example with [row,3] = 1.0 kW: column 0 is 0.85 and column 5 is 1.10 kW.
            for (int row = 0; row < sizeTempAval; ++row)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A30_W65_P;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A30_W65;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A30_W55;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A30_W27;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[row, 5] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[row, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[row, 3] * Corr_A30_W55_P;
            }

            /// Convertir Les matrices des puissances absorbées de Pleine charge en W

            for (int i = 0; i < sizeTempAval; i++)
            {
                for (int j = 0; j < sizeTempAmont; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }
    }
}
