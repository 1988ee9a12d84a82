using System;

namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        public static void Create_Matrices_sol_eau_Ecs
            (
            string Name,
            int Statut_Donnee,
            int Statut_Pivot,
            int[] Pos_Pivot, //Position de la valeur "Pivot"
            double[,] Pabs,
            ref double Pabs_Nom,
            int Theta_Aval_Sol_Eau_Ecs,
            int Theta_Amont_Sol_Eau_Ecs,
            double[,] Performance, //matrice en input
            ref double[,] Matrice_Performances, //matrice à remplir
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            double[,] COR,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, //matrice à remplire 
            double Val_Pabs,
            double Val_Cop,
            double lVal_Utile_Max, ref double Pn_Gen)
        {
            //Facteurs correctifs pour remplir les données par défaut des tableaux
            // Pour les performances
            double r01 = 0.8;
            double r02 = 0.95;
            double r03 = 1.07;
            double r04 = 1.2;
            double r05 = 1.4;
            double r06 = 0.8;
            double r07 = 1.6;
            double r08 = 0.6;
            double r09 = 1.8;
            // Pour les puissances absorbées
            double r10 = 1.1;
            double r11 = 1.2;
            double r12 = 0.9;
            double r13 = 1.3;
            double r14 = 0.8;
            double r15 = 1.4;
            double r16 = 1d;
            double r17 = 1d;
            double r18 = 1d;

            // Températures d'amont pour les performances
            Val_Temp_Amont = new double[]
               {
            -4,
            1.5,
            4,
            6.5
               };

            // Températures d'aval pour les performances
            Val_Temp_Aval = new double[]
               {
            5,
            15,
            25,
            35,
            45,
            55,
            65
               };

            int nbreAmont = Val_Temp_Amont.Length; //4
            int nbreAval = Val_Temp_Aval.Length; //7
            Matrice_Performances = new double[nbreAval, nbreAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbreAval, nbreAmont];

            //0.PRE 
            if (Statut_Donnee == 1) //donnée certifie
            {
                // Dimensions are checked only when the data is certified. In the uncertified case
                // Performance, Pabs and COR are never read.
                if (Performance.GetLength(0) != nbreAval) throw new InputDataException("La matrice des performances doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                if (Performance.GetLength(1) != nbreAmont) throw new InputDataException("La matrice des performances doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                if (Pabs.GetLength(0) != nbreAval) throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                if (Pabs.GetLength(1) != nbreAmont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                if (COR.GetLength(0) != nbreAval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                if (COR.GetLength(1) != nbreAmont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
            }
            //1.PRE
            if (Statut_Donnee == 1)//Si la valeur est certifie
            {
                // The pivot is read through the params-index overload, so Pos_Pivot must hold
                // exactly two in-range indices (row, column). Any other length throws from the
                // array call before this check runs.
                if (Pabs.GetValue(Pos_Pivot) as double? != 0)
                {
                    // Pabs_Nom is returned in W, while the matrix stays in kW until the final
                    // loop. Example: a pivot of 2.5 gives Pabs_Nom = 2500.
                    Pabs_Nom = (double)Pabs.GetValue(Pos_Pivot) * 1000;
                }
                else
                {
                    // A cell that is not a double (or null) would also make this comparison true.
                    // Only an actual 0 reaches the throw.
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle " + Name);
                }

                // vérif avant initialisation de la matrice des performances
                if ((double)Performance.GetValue(Pos_Pivot) == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle " + Name);

                // vérification de la matrice des performances
                int lindexTemp_Aval_Sol_Eau_Ecs = Theta_Aval_Sol_Eau_Ecs;
                int lindexTemp_Amont_Sol_Eau_Ecs = Theta_Amont_Sol_Eau_Ecs;
                double[] Temp_Aval
                   = InstancePartagee.extractTemps_Aval_Sol_Eau_Ecs(lindexTemp_Aval_Sol_Eau_Ecs);
                double[] Temp_Amont
                   = InstancePartagee.extractTemps_Amont_Sol_Eau_Ecs(lindexTemp_Amont_Sol_Eau_Ecs);
                // Temp_Aval and Temp_Amont list the temperatures the selected options require. A
                // matrix with nonzero values at any other temperature is rejected.
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles" + Name);
                // vérification de la matrice des puissances absorbées 
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles" + Name);
                // vérification de la matrice des indicateurs de certification 
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles" + Name);

                // on rempli les matrices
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

                // Sécurité
                AppliqueCorrectionSiNonCertifie(Matrice_Performances, COR);
            }
            else if (Statut_Donnee == 2) // le cas ou la donnée n'est pas certifié
            {
                // initialisation de la matrice à partir de la valeur extraite
                if (Val_Pabs != 0)
                {
                    Pabs_Nom = Val_Pabs * 1000;
                    // Only the pivot cell is set in the uncertified case. Every other cell is
                    // still 0 and gets filled by the default passes below.
                    Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(Val_Pabs, Pos_Pivot);
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" + Name);
                }


                if (Statut_Pivot == 1) // Si Cop peut être extrait
                {
                    if (Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle " + Name);
                    // The rated COP is reduced by 20% and capped at lVal_Utile_Max. Example:
                    // Val_Cop 5 with a cap of 3.5 gives min(4.0, 3.5) = 3.5.
                    Matrice_Performances.SetValue(Math.Min(0.8 * Val_Cop, lVal_Utile_Max), Pos_Pivot);
                }
                else // la valeur extraite du tableau n'est pas valable
                {
                    // With no usable COP, the pivot is 80% of the cap. Example: a cap of 3.5 gives
                    // 2.8.
                    Matrice_Performances.SetValue(0.8 * lVal_Utile_Max, Pos_Pivot);
                }
            }
            // Pn_Gen is computed before the defaults are filled and before the ×1000 below, so it
            // uses the pivot Pabs still in kW. It also uses the pivot performance after the COR
            // 0.9 reduction. Example: Pabs pivot 2 and performance 3 give 2 × 3 × 1000 = 6000.
            Pn_Gen = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * (double)Matrice_Performances.GetValue(Pos_Pivot) * 1000;


            //2.PRE

            // on vérifie si la valeur est nulle, sinon on au calcule

            // on complète la première colonne: [index -4°C et 5°C] 
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = ((double)Matrice_Performances.GetValue(Pos_Pivot) * r09);
            // on complète la deuxième colonne: [index 1.5°C et 15°C] 
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = ((double)Matrice_Performances.GetValue(Pos_Pivot) * r07);
            // on complète la troixuième colonne: [index 4°C et 25°C] 
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = ((double)Matrice_Performances.GetValue(Pos_Pivot) * r05);
            // on complète la quatrième colonne: [index 6.5°C et 35°C] 
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = ((double)Matrice_Performances.GetValue(Pos_Pivot) * r04);
            // on complète la sixième colonne: [index 25°C et 55°C] 
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = ((double)Matrice_Performances.GetValue(Pos_Pivot) * r06);
            // on complète la septième colonne: [index 35°C et 65°C] 
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = ((double)Matrice_Performances.GetValue(Pos_Pivot) * r08);

            // on complète la deuxième et troisième ligne pour chaque colonne
            for (int i = 0; i < nbreAval; i++)
            {
                // These passes rely on column 2 of every row already being set by the steps above.
                // Row 4 is never filled from the pivot here, so its column 2 must come from input
                // or from the pivot position itself. Otherwise row 4's other cells stay 0 × factor
                // = 0.
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * r01;// la première colonne
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * r02;// la deuxième colonne
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * r03;// la quatrième colonne
            }

            /*Puis on remplit la deuxième matrice avec des valeurs par défauts
                 en faisant attention que les case nulles soit vraiment null si certifé et ne soit pas 0*/

            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = ((double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r15);
            // on complète la première colonne: [index -4°C et 5°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = ((double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r13);// on complète la deuxième colonne: [index 1.5°C et 15°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = ((double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r11);// on complète la troixuième colonne: [index 4°C et 25°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = ((double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r10);// on complète la quatrième colonne: [index 6.5°C et 35°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = ((double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r12);// on complète la sixième colonne: [index 25°C et 55°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = ((double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r14);// on complète la septième colonne: [index 35°C et 65°C] 

            for (int i = 0; i < nbreAval; i++)
            {
                // on complète la deuxième et troisième ligne pour chaque colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r16;// la première colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r17;// la deuxième colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r18;// la quatrième colonne
            }

            // This scaling must stay last: every default above is derived in kW. Running it twice
            // would multiply the values by 1,000,000.
            for (int i = 0; i < nbreAval; i++)
            {
                for (int j = 0; j < nbreAmont; j++)
                {
                    // Aux vues des valeurs de la matrice des puissances absorbées en pleine charges, une multiplication pour passer en W est nécessaire 
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        /// <summary>
        /// Unlike the two static methods, this instance method has a fixed pivot at [4,2] and
        /// throws plain Exception. It does not return Pn_Gen or Pabs_Nom.
        /// </summary>
        public void Create_Matrices_Pac_Air_Ambiant_eau_Ecs
            (
            string Name,
            int Statut_Donnee,
            int Statut_Val_Pivot, // une seule valeur pour calculer la matrice des données non certifiées
            double Val_Pabs,//Entrée  à complété avec la matrice d'à coté si statut = 2
            double Val_Cop,//Entrée à complété avec la matrice d'à coté si statut = 2
            double COP_util_max,
            double[,] Pabs,//Entrée !! matrice PAbs passé en copie
            double[,] Performance, //matrice performance passé en copie
            double[,] COR,
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            ref double[,] Matrice_Performances, //matrice à remplir
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, //matrice à remplire 
            int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            //Facteurs correctifs pour remplir les données par défaut des tableaux
            // Pour les performances
            double c01 = 1.1;
            double c02 = 0.9;
            double c03 = 1.2;
            double c04 = 1.3;
            double c05 = 0.8;
            double c06 = 1.2;
            double c07 = 1.4;
            double c08 = 0.8;
            double c09 = 1.6;
            double c10 = 0.6;
            double c11 = 1.8;
            // Pour les puissances absorbées
            double c12 = 1.1;
            double c13 = 1.2;
            double c14 = 0.9;
            double c15 = 1.3;
            double c16 = 0.8;
            double c17 = 1.4;
            double c18 = 1.05;
            double c19 = 0.95;
            double c20 = 1.1;
            double c21 = 1.15;
            double c22 = 0.9;
            Val_Temp_Amont = new double[]
               {
            5,
            10,
            15,
            20,
            25,
            30
               };

            Val_Temp_Aval = new double[]
               {
            5,
            15,
            25,
            35,
            45,
            55,
            65
               };

            int nbreAmont = Val_Temp_Amont.Length; //6
            int nbreAval = Val_Temp_Aval.Length; //7
            Matrice_Performances = new double[nbreAval, nbreAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbreAval, nbreAmont];

            //0.PRE
            if (Statut_Donnee == 1) //donnée certifie
            {
                if (Performance.GetLength(0) != nbreAval) throw new Exception("La matrice des performances doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Performance.GetLength(1) != nbreAmont) throw new Exception("La matrice des performances doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(0) != nbreAval) throw new Exception("La matrice des puissances absorbées doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (Pabs.GetLength(1) != nbreAmont) throw new Exception("La matrice des puissances absorbées performances doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(0) != nbreAval) throw new Exception("La matrice des indiateurs de certification doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                if (COR.GetLength(1) != nbreAmont) throw new Exception("La matrice des indiateurs de certification doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
            }

            // 1. PRE: fonction copie récupéré dans le générateur.
            if (Statut_Donnee == 1) // le cas ou la donnée est certifié
            {
                // initialisation des deux matrices à partir des données remontées 

                // l'indexe 4,2 est le cas de la température standard d'amont et d'aval donc on l'utilise comme pivot
                if (Pabs[4, 2] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[4, 2] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // vérification de la matrice des performances
                double[] Temp_Aval
                   = extractTemps_Aval_Air_Ambiant_Eau_Ecs(lChoix_Temps_Aval);
                double[] Temp_Amont
                   = extractTemps_Amont_Air_Ambiant_Eau_Ecs(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                // vérification de la matrice des puissances absorbées 
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                // vérification de la matrice des indicateurs de certification 
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // on rempli les matrices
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


                // vérification que la valeur "Faite maison" n'est pas utilisée aphysiquement par l'opérateur
                // attention si COR doit être remplis par 0 si donnée non certifiée
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // Cells marked 2 lose 10%. Any COR other than 1 or 2 is accepted only
                        // where the performance cell is 0.
                        if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;// on applique la correction
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2) // le cas ou la donnée n'est pas certifié
            {
                // initialisation de la matrice à partir de la valeur extraite
                if (Val_Pabs != 0)
                {
                    // This value is stored in kW and converted by the final ×1000 loop.
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
                }
                else
                {
                    throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }


                if (Statut_Val_Pivot == 1) // Si Cop peut être extrait
                {
                    // vérif avant initialisation de la matrice des performances
                    if (Val_Cop == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // Example: Val_Cop 4 with COP_util_max 4.5 gives min(3.2, 4.5) = 3.2.
                    Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else // la valeur extraite du tableau n'est pas valable
                {
                    Matrice_Performances[4, 2] = 0.8 * COP_util_max;
                }
            }

            //2.PRE
            // on complète la première colonne: [index -4°C et 5°C] 
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * c11;
            // on complète la deuxième colonne: [index 1.5°C et 15°C] 
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * c09;
            // on complète la troixuième colonne: [index 4°C et 25°C] 
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * c07;
            // on complète la quatrième colonne: [index 6.5°C et 35°C] 
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * c06;
            // on complète la sixième colonne: [index 25°C et 55°C] 
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * c08;
            // on complète la septième colonne: [index 35°C et 65°C] 
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * c10;

            // on complète la deuxième et troisième ligne pour chaque colonne
            for (int i = 0; i < nbreAval; i++)
            {
                // Columns 0–1 are scaled below column 2 and columns 3–5 above it. Example: [i,2] =
                // 3 gives [i,0] 2.4 and [i,5] 3.9.
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * c05;// la première colonne
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * c02;// la deuxième colonne
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * c01;// la quatrième colonne
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 2] * c03;// la cinquième colonne
                if (Matrice_Performances[i, 5] == 0) Matrice_Performances[i, 5] = Matrice_Performances[i, 2] * c04;// la sixième colonne

            }

            /*Puis on remplit la deuxième matrice avec des valeurs par défauts
                 en faisant attention que les case nulles soit vraiment null si certifé et ne soit pas 0*/

            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * c17);
            // on complète la première colonne: [index -4°C et 5°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * c15);// on complète la deuxième colonne: [index 1.5°C et 15°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * c13);// on complète la troixuième colonne: [index 4°C et 25°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * c12);// on complète la quatrième colonne: [index 6.5°C et 35°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * c14);// on complète la sixième colonne: [index 25°C et 55°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * c16);// on complète la dernière colonne: [index 35°C et 65°C] 


            for (int i = 0; i < nbreAval; i++)
            {
                // on complète la deuxième et troisième ligne pour chaque colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * c22;// la première colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * c19;// la deuxième colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * c18;// la quatrième colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * c20;// la cinquième colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * c21;// la sixième colonne

            }

            //A partir des valeurs de Matrice_Puissance_Absorbee_Pleine_Charge, une multiplication pour passer en W est nécessaire
            for (int i = 0; i < nbreAval; i++)
            {
                for (int j = 0; j < nbreAmont; j++)
                {
                    // on rempli les matrices
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        public static void Create_Matrices_sol_eau_Ch
            (
            string Name,
            int Statut_Donnee,
            int Statut_Pivot,
            int[] Pos_Pivot, //Position de la valeur "Pivot"
            double[,] Pabs,
            ref double Pabs_Nom,
            int Theta_Aval_Sol_Eau_Ch,
            int Theta_Amont_Sol_Eau_Ch,
            double[,] Performance, //matrice en input
            ref double[,] Matrice_Performances, //matrice à remplir
            ref double[] Val_Temp_Amont,
            ref double[] Val_Temp_Aval,
            double[,] COR,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, //matrice à remplire 
            double Val_Pabs,
            double Val_Cop,
            double lVal_Utile_Max, ref double Pn_Gen)
        {
            //Facteurs correctifs pour remplir les données par défaut des tableaux
            // Pour les performances
            double r01 = 1.1;
            double r02 = 0.8;
            double r03 = 0.8;
            double r04 = 0.8;
            double r05 = 0.8;
            // Pour les puissances absorbées
            double r06 = 0.95;
            double r07 = 1.07;
            double r08 = 1.1;
            double r09 = 0.8;
            double r10 = 0.8;
            double r11 = 0.8;
            double r12 = 1d;
            double r13 = 1d;
            double r14 = 1d;

            // Températures d'amont pour les performances
            Val_Temp_Amont = new double[]
               {
            -4,
            1.5,
            4,
            6.5
               };

            // Températures d'aval pour les performances
            Val_Temp_Aval = new double[]
               {
            23.5,
            32.5,
            42.5,
            51,
            60
               };

            int nbreAmont = Val_Temp_Amont.Length; //4
            int nbreAval = Val_Temp_Aval.Length; //5
            Matrice_Performances = new double[nbreAval, nbreAmont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbreAval, nbreAmont];


            //0.PRE 
            if (Statut_Donnee == 1) //donnée certifie
            {
                if (Performance.GetLength(0) != nbreAval) throw new InputDataException("La matrice des performances doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                if (Performance.GetLength(1) != nbreAmont) throw new InputDataException("La matrice des performances doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                if (Pabs.GetLength(0) != nbreAval) throw new InputDataException("La matrice des puissances absorbées doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                if (Pabs.GetLength(1) != nbreAmont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                if (COR.GetLength(0) != nbreAval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                if (COR.GetLength(1) != nbreAmont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nbreAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
            }


            //1.PRE
            if (Statut_Donnee == 1)//Si la valeur est certifie
            {
                if (Pabs.GetValue(Pos_Pivot) as double? != 0)
                {
                    Pabs_Nom = (double)Pabs.GetValue(Pos_Pivot) * 1000;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle");
                }

                // vérif avant initialisation de la matrice des performances
                if ((double)Performance.GetValue(Pos_Pivot) == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des performances est nulle");

                // vérification de la matrice des performances
                int lindexTemp_Aval_Sol_Eau_Ch = Theta_Aval_Sol_Eau_Ch;
                int lindexTemp_Amont_Sol_Eau_Ch = Theta_Amont_Sol_Eau_Ch;
                double[] Temp_Aval
                   = InstancePartagee.extractTemps_Aval_Sol_Eau_Ch(lindexTemp_Aval_Sol_Eau_Ch);
                double[] Temp_Amont
                   = InstancePartagee.extractTemps_Amont_Sol_Eau_Ch(lindexTemp_Amont_Sol_Eau_Ch);
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                // vérification de la matrice des puissances absorbées 
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                // vérification de la matrice des indicateurs de certification 
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temp_Aval, Temp_Amont))
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                // on rempli les matrices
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

                AppliqueCorrectionSiNonCertifie(Matrice_Performances, COR);

            }
            else if (Statut_Donnee == 2) // le cas ou la donnée n'est pas certifié
            {
                // initialisation de la matrice à partir de la valeur extraite
                if (Val_Pabs != 0)
                {
                    Pabs_Nom = Val_Pabs * 1000;
                    Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(Val_Pabs, Pos_Pivot);
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + " La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle " + Name);
                }


                if (Statut_Pivot == 1) // Si Cop peut être extrait
                {
                    if (Val_Cop == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des performances est nulle");
                    Matrice_Performances.SetValue(Math.Min(0.8 * Val_Cop, lVal_Utile_Max), Pos_Pivot);
                }
                else // la valeur extraite du tableau n'est pas valable
                {
                    Matrice_Performances.SetValue(0.8 * lVal_Utile_Max, Pos_Pivot);

                }
            }
            // Pivot Pabs (kW) × pivot performance × 1000. This is taken before the defaults and
            // the ×1000 loop.
            Pn_Gen = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * (double)Matrice_Performances.GetValue(Pos_Pivot) * 1000;


            //2.PRE
            // on vérifie si la valeur est nulle, sinon on au calcule

            // on complète la troisème colonne: [index 4°C et 42.5°C] 
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * r02;
            // on complète la première colonne: [index -4°C et 23.5°C] 
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * r01;
            // on complète la quatrième colonne: [index 6.5°C et 51°C] 
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[2, 2] * r03;
            // on complète la cinquième colonne: [index 60°C] 
            if (Matrice_Performances[4, 2] == 0) Matrice_Performances[4, 2] = Matrice_Performances[3, 2] * r04;

            // on complète la deuxième ligne pour chaque colonne
            for (int i = 0; i < nbreAval; i++)
            {
                // The factors here are r06 and r07, which are also listed among the absorbed-power
                // factors. Example: [i,2] = 2 gives [i,1] 1.9, [i,0] 1.6 and [i,3] 2.14.
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * r06;// la deuxième colonne
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 2] * r05;// la première colonne
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * r07;// la quatrième colonne
            }



            /*Puis on remplit la deuxième matrice avec des valeurs par défauts
                 en faisant attention que les case nulles soit vraiment null si certifé et ne soit pas 0*/

            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r09;
            // on complète la première colonne: [index 4°C et 42.5°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * r08;// on complète la deuxième colonne: [index -4°C et 23.5°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] * r10;// on complète la troixuième colonne: [index 6.5°C et 51°C] 
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * r11;// on complète la quatrième colonne: [60°C] 

            for (int i = 0; i < nbreAval; i++)
            {
                // on complète la deuxième et troisième ligne pour chaque colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r13;// la deuxième colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r12;// la première colonne
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * r14;// la quatrième colonne
            }


            // This must follow every default pass, because the defaults are derived in kW.
            for (int i = 0; i < nbreAval; i++)
            {
                for (int j = 0; j < nbreAmont; j++)
                {
                    // Aux vues des valeurs de la matrice des puissances absorbées en pleine charges, une multiplication pour passer en W est nécessaire 
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }
        }

        // Appliquer la correction lorsque la donnée n'est pas certifiée
        private static void AppliqueCorrectionSiNonCertifie
            (
            double[,] aCop,
            double[,] COR
            )
        {
            // COR and aCop are assumed to have the same shape, which the callers check only in the
            // certified case. The matrix is modified in place.
            for (int i = 0; i < COR.GetLength(0); i++)
            {
                for (int j = 0; j < COR.GetLength(1); j++)
                {
                    // Example: a value of 4.0 with COR 2 becomes 3.6. A zero cell with an invalid
                    // COR passes without an error.
                    if (COR[i, j] == 2) aCop[i, j] = aCop[i, j] * 0.9;// on applique la correction
                    else if (COR[i, j] != 1 && aCop[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 COR");
                }
            }
        }

        /// <summary>
        /// Each choice returns the leading subset of the outlet temperatures, growing from one
        /// value to five. Any choice outside 1–5 returns null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Ch(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[]
                   {
            32.5
                   };
            }
            else if (ltempAval == 2)
            {
                return new double[]
                   {
            32.5,
            42.5
                   };

            }
            else if (ltempAval == 3)
            {
                return new double[]
                   {
            32.5,
            42.5,
            51
                   };
            }
            else if (ltempAval == 4)
            {
                return new double[]
                   {
            23.5,
            32.5,
            42.5,
            51
                   };
            }
            else if (ltempAval == 5)
            {
                return new double[]
                   {
            23.5,
            32.5,
            42.5,
            51,
            60
                   };

            }
            // A null here would reach any caller that indexes the array.
            return null;
        }
    }
}
