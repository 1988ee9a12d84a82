/*
 * Each method fills two matrices indexed [downstream temperature, upstream temperature] on a fixed
 * grid that it writes back through the ref temperature arrays: one matrix of performance values
 * and one of full-load absorbed power. Input comes in one of two forms. Certified matrices
 * (Statut_Donnee 1) are checked for shape, a nonzero pivot cell and the required points, then
 * copied with a 10% performance cut wherever COR holds 2. A single pivot pair (Statut_Donnee 2) is
 * written to one cell. In both cases every cell still at 0 is then derived from the pivot, first
 * down the pivot's column and then across each row, using fixed per-case ratios; absorbed power is
 * multiplied by 1000 as the last step.
 */
using System;

namespace RE2020.Extensions {
    public partial class Outils_Prepro_Generateur {

/// <summary>
/// Fills the matrices for the _Ch case on a 5×5 grid with the pivot at [1,1], which is downstream
/// 32.5 and upstream -1.5 in the axes set below. The ref parameters are replaced, not read: both
/// temperature arrays and both matrices are newly allocated on every call, so whatever the caller
/// passed in is discarded.
/// </summary>
public void Create_Matrices_Pac_eau_glycolee_eau_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double
 [,] Pabs, double [,] Performance, double [,] COR, ref double
 [] Val_Temp_Amont, ref double [] Val_Temp_Aval, 
		ref double [,] Matrice_Performances, ref double [,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, 
		int lChoix_Temps_Amont)
{

	// Fixed derivation ratios: pr1–pr8 scale performance and pr9–pr16 scale absorbed power. Which
	// ratio feeds which cell is set by the fill steps at the end, not by the number in the name.
	double pr1 = 0.8;
        double pr2 = 0.8;
        double pr3 = 1.1;
        double pr4 = 0.8;
        double pr5 = 1.1;
        double pr6 = 1.2;
        double pr7 = 0.9;
        double pr8 = 1.3;
        double pr9 = 0.9;
        double pr10 = 0.915;
        double pr11 = 1.09;
        double pr12 = 0.91;

        double pr13 = 0.9;
        double pr14 = 1.1;
        double pr15 = 0.95;
        double pr16 = 1.15;

	// The grid is fixed here whatever the caller supplied; its lengths set the matrix shape, with
	// rows following Val_Temp_Aval and columns following Val_Temp_Amont.
	Val_Temp_Amont = new double[] {-6.5, -1.5, 3.5, 8.5, 13.5 };
        Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };

        // Déclaration des matrices de performances et puissances absorbées à remplir
	int Dim_Y_Matrices = Val_Temp_Amont.Length;// doit etre egale a 5
	int Dim_X_Matrices = Val_Temp_Aval.Length;// doit etre egale a 5

        // Fresh arrays start at 0, and 0 is the "no value yet" marker the fill steps test for, so
        // a certified value of exactly 0 is treated as missing and replaced by a derived one.
        Matrice_Performances = new double[Dim_X_Matrices, Dim_Y_Matrices];
        Matrice_Puissance_Absorbee_Pleine_Charge = new double[Dim_X_Matrices, Dim_Y_Matrices];
        // Lancement des fonctions de remplissage de ces matrices en fonction des entrées utilisateur
        if (Statut_Donnee == 1) // cas des valeurs certifiées
        {
            // Shape checks run before any indexing, so the pivot read at [1,1] and the 5×5 copy
            // loops cannot go past the supplied arrays. Because the ref parameters were already
            // replaced above, an exception from any check leaves the caller holding the new grid
            // and zero-filled matrices.
            if (Performance.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des performances doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
            if (Performance.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des performances doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21");

            if (Pabs.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des puissances absorbées doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
            if (Pabs.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21");

            if (COR.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
            if (COR.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21");

            // Both pivots must be nonzero because every missing cell is derived from them; a zero
            // pivot would make the whole derived part of the matrix zero.
            if (Pabs[1, 1] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            if (Performance[1, 1] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
            
            // These are the required temperature points for the chosen downstream and upstream
            // options. They go with the full grid to checkValeursDefauts, and a false result for
            // any of the three input matrices rejects the input.
            double[] Val_Temp_Aval_Eau_Glycolee_Eau = extractTemps_Aval_Eau_Glycolee_Eau(lChoix_Temps_Aval);

            double[] Val_Temp_Amont_Eau_Glycolee_Eau = extractTemps_Amont_Eau_Glycolee_Eau(lChoix_Temps_Amont);

            if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Eau_Glycolee_Eau, Val_Temp_Amont_Eau_Glycolee_Eau)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
            if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Eau_Glycolee_Eau, Val_Temp_Amont_Eau_Glycolee_Eau)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
            if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Eau_Glycolee_Eau, Val_Temp_Amont_Eau_Glycolee_Eau)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

            // copie de la matrice des PABS dans les matrices des PABS utilisées pour les calculs
            for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++i)
                {
                    // Absorbed power is copied as given; the COR step below changes only
                    // performance.
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++j) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
            // copie de la matrice des Performances dans les matrices des Perfs utilisées pour les calculs
            for (int i = 0; i < Matrice_Performances.GetLength(0); ++i)
            {
                for (int j = 0; j < Matrice_Performances.GetLength(1); ++j) Matrice_Performances[i, j] = Performance[i, j];
            }

            // prise en compte des valeurs de la matrice COR : si valeur 2 alors il faut pénaliser la donnée certifiée. Si valeur 1 on prend la donnée tel quel
            // si valeur autre que 1 ou 2 alors incohérence -> erreur si la performance correspondante n'est pas nulle
            for (int i = 0; i < COR.GetLength(0); ++i)
            {
                // For each cell, COR 2 cuts the certified performance by 10% (4.0 becomes 3.6) and
                // COR 1 keeps it. Any other COR value is accepted only where the performance cell
                // is 0. The cut runs before the fill, so a penalised pivot passes its reduction on
                // to every cell derived from it.
                for (int j = 0; j < COR.GetLength(1); ++j)
                {
                    // valeurs =2 donc c'est pas bon selon la certif on enlève 10% 
                    if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                    else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2"); // Valeur = 1 donc OK on prend la valeur telle que

                }
            }
        }



        else if (Statut_Donnee == 2) // cas des données pivots
        {
            // Pivot mode writes only the [1,1] cells, and everything else is derived below. A zero
            // Val_Pabs is rejected because it would make every absorbed-power cell zero.
            if (Val_Pabs != 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Val_Pabs;
            }
            else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            // With Statut_Val_Pivot 1, the declared COP is reduced to 80% and capped at
            // COP_util_max. Any other value ignores Val_Cop and uses 80% of COP_util_max.
            if (Statut_Val_Pivot == 1)// doit etre egale a 1 
            {
                if (Val_Cop == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                // Example: Val_Cop 4.5 with COP_util_max 3.5 gives Min(3.6, 3.5) = 3.5. Certified
                // matrices in mode 1 get no such cap.
                Matrice_Performances[1, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
            }
            else Matrice_Performances[1, 1] = 0.8 * COP_util_max;// cas par defaut l'eau glycolée entre à l'eau à 30 / 35 ° 
        }
        // Calcul pour Matrice_Performances
        if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * pr3;
        // The pivot column comes first. Row 0 is pivot × 1.1 and row 2 is pivot × 0.8, then rows 3
        // and 4 chain from the row above (× 0.8 each), so they follow row 2 whether it was given
        // or derived. With pivot 3.0: row 0 3.3, row 2 2.4, row 3 1.92, row 4 1.536. For a
        // Statut_Donnee other than 1 or 2 neither branch ran, the pivot is 0, and every cell stays
        // 0.
        if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[1, 1] * pr1;
        if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * pr2;
        if (Matrice_Performances[4, 1] == 0) Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * pr4;

        // Each row is completed from its column-1 value, which must be final before this loop:
        // column 0 × 0.9, column 2 × 1.1, column 3 × 1.2, column 4 × 1.3. With column 1 at 3.0,
        // columns 0 and 4 become 2.7 and 3.9.
        for (int I = 0; I < Dim_X_Matrices; ++I)
        {
            if (Matrice_Performances[I, 0] == 0) Matrice_Performances[I, 0] = Matrice_Performances[I, 1] * pr7;
            if (Matrice_Performances[I, 2] == 0) Matrice_Performances[I, 2] = Matrice_Performances[I, 1] * pr5;
            if (Matrice_Performances[I, 3] == 0) Matrice_Performances[I, 3] = Matrice_Performances[I, 1] * pr6;
            if (Matrice_Performances[I, 4] == 0) Matrice_Performances[I, 4] = Matrice_Performances[I, 1] * pr8;
        }
        // Calcul pour Matrice_Puissance_Absorbee_Pleine_Charge
        if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * pr11;
        // Absorbed power follows the same scheme. Row 0 is pivot × 1.09 and row 2 is pivot × 0.9,
        // then row 3 is row 2 × 0.915 and row 4 is row 3 × 0.91. Pivot 2.0 gives 2.18, 1.8, 1.647
        // and about 1.4988.
        if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * pr9;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * pr10;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * pr12;

        // Rows are completed from column 1: column 0 × 0.95, column 2 × 0.9, column 3 × 1.1,
        // column 4 × 1.15.
        for (int I = 0; I < Dim_X_Matrices; ++I)
        {
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] * pr15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] * pr13;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] * pr14;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] * pr16;
        }

        // Scaling comes last so the ratios above work in the input's units. Every cell, given or
        // derived, is multiplied by 1000 (pivot 2.0 ends as 2000); the matrix is new on each call,
        // so it is scaled exactly once.
        for (int I = 0; I < Dim_X_Matrices; ++I)
        {
            for (int J = 0; J < Dim_Y_Matrices; ++J) Matrice_Puissance_Absorbee_Pleine_Charge[I, J] *= 1000.0;
        }



}


/// <summary>
/// Fills the matrices for the _Ecs case on a 7×5 grid (7 downstream rows, 5 upstream columns) with
/// the pivot at [4,2], which is downstream 45.0 and upstream 7.0. The flow matches the _Ch method,
/// except that each cell of the pivot column is derived straight from the pivot instead of chained.
/// </summary>
public void Create_Matrices_Pac_air_exterieur_eau_Ecs(string Name,int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double
 [,] Pabs, double [,] Performance, double [,] COR, ref double
 [] Val_Temp_Amont, ref double [] Val_Temp_Aval, 
		ref double [,] Matrice_Performances, ref double [,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, 
		int lChoix_Temps_Amont)
{
	// Ratios pr1–pr10 scale performance and pr11–pr20 scale absorbed power; the fill steps at the
	// end set which cell each one feeds.
	double pr1 = 0.8;
        double pr2 = 1.25;
        double pr3 = 0.5;
        double pr4 = 1.5;
        double pr5 = 1.2;
        double pr6 = 1.4;
        double pr7 = 0.8;
        double pr8 = 1.6;
        double pr9 = 0.6;
        double pr10 = 1.8;
        double pr11 = 1.1;
        double pr12 = 1.2;
        double pr13 = 0.9;
        double pr14 = 1.3;
        double pr15 = 0.8;
        double pr16 = 1.4;

        double pr17 = 0.95;
        double pr18 = 1.13;
        double pr19 = 0.86;
        double pr20 = 1.28;
	// The axis lengths differ here: Val_Temp_Aval (7) sets the rows and Val_Temp_Amont (5) sets
	// the columns, so input matrices must be 7×5.
	Val_Temp_Amont = new double[] { -7.0, 2.0, 7.0, 20.0, 35.0 };
        Val_Temp_Aval = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0 };

        // Déclaration des matrices de performances et puissances absorbées à remplir
        int Dim_Y_Matrices = Val_Temp_Amont.Length;
        int Dim_X_Matrices = Val_Temp_Aval.Length;

        // The new matrices are zero-filled. A 0 marks a cell to derive, so a certified value of
        // exactly 0 is overwritten.
        Matrice_Performances = new double[Dim_X_Matrices, Dim_Y_Matrices];
        Matrice_Puissance_Absorbee_Pleine_Charge = new double[Dim_X_Matrices, Dim_Y_Matrices];
        // Lancement des fonctions de remplissage de ces matrices en fonction des entrées utilisateur

        if (Statut_Donnee == 1) // cas des valeurs certifiées
        {
            // These checks run before any indexing, so the pivot read at [4,2] and the 7×5 copy
            // loops stay inside the supplied arrays. A transposed 5×7 input fails on the row
            // count.
            if (Performance.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des performances doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
            if (Performance.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des performances doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21");

            if (Pabs.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des puissances absorbées doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
            if (Pabs.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21");

            if (COR.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
            if (COR.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21");

            // Nonzero pivots are required because every missing cell is derived from [4,2].
            if (Pabs[4,2] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            if (Performance[4,2] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
            

            // These are the required points for the chosen options; a false result from
            // checkValeursDefauts on Performance, Pabs or COR rejects the input.
            double[] Val_Temp_Aval_Air_Eau_Ecs = extractTemps_Aval_Air_Eau_Ecs(lChoix_Temps_Aval);

            double[] Val_Temp_Amont_Air_Eau_Ecs = extractTemps_Amont_Air_Eau_Ecs(lChoix_Temps_Amont);

            if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Air_Eau_Ecs, Val_Temp_Amont_Air_Eau_Ecs)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
            if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Air_Eau_Ecs, Val_Temp_Amont_Air_Eau_Ecs)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
            if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Air_Eau_Ecs, Val_Temp_Amont_Air_Eau_Ecs)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

            // copie de la matrice des PABS dans les matrices des PABS utilisées pour les calculs
            for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++i)
            {
                for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++j) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
            }
            // copie de la matrice des Performances dans les matrices des Perfs utilisées pour les calculs
            for (int i = 0; i < Matrice_Performances.GetLength(0); ++i)
            {
                for (int j = 0; j < Matrice_Performances.GetLength(1); ++j) Matrice_Performances[i, j] = Performance[i, j];
            }

            // prise en compte des valeurs de la matrice COR : si valeur 2 alors il faut pénaliser la donnée certifiée. Si valeur 1 on prend la donnée tel quel
            // si valeur autre que 1 ou 2 alors incohérence -> erreur si la performance correspondante n'est pas nulle
            for (int i = 0; i < COR.GetLength(0); ++i)
            {
                // The COR rule is the same as above: 2 cuts performance by 10%, 1 keeps it, and
                // any other value is accepted only on a zero performance cell. Absorbed power is
                // never cut.
                for (int j = 0; j < COR.GetLength(1); ++j)
                {
                    // valeurs =2 donc c'est pas bon selon la certif on enlève 10% 
                    if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                    else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2"); // Valeur = 1 donc OK on prend la valeur telle que

                }
            }
        } 
        else if (Statut_Donnee == 2) // cas des données pivots
        {
            // Pivot mode writes only [4,2]. A zero Val_Pabs is rejected because every
            // absorbed-power cell derives from it.
            if (Val_Pabs != 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Val_Pabs;
            }
            else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
            if (Statut_Val_Pivot == 1)// doit etre egale a 1 
            {
                if (Val_Cop == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                // Example: Val_Cop 4.0 with COP_util_max 3.0 gives Min(3.2, 3.0) = 3.0. A
                // Statut_Val_Pivot other than 1 uses 0.8 × COP_util_max instead.
                Matrice_Performances[4, 2] = Math.Min(0.8 * Val_Cop, COP_util_max);
            }
            else Matrice_Performances[4, 2] = 0.8 * COP_util_max;
        }

        // Calcul pour Matrice_Performances
        if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * pr10;
        // Each cell of pivot column 2 is taken directly from the pivot: rows 0 to 3 use × 1.8,
        // 1.6, 1.4 and 1.2, and rows 5 and 6 use × 0.8 and 0.6. A certified value in one row
        // therefore never affects another. With pivot 2.0, row 0 is 3.6 and row 6 is 1.2.
        if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * pr8;
        if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * pr6;
        if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * pr5;
        if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * pr7;
        if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * pr9;

        // Each row is completed from its column-2 value: column 0 × 0.5, column 1 × 0.8, column 3
        // × 1.25, column 4 × 1.5. Row 4 at 2.0 yields 1.0, 1.6, 2.5 and 3.0.
        for (int I = 0; I < Dim_X_Matrices; ++I)
        {
            if (Matrice_Performances[I, 0] == 0) Matrice_Performances[I, 0] = Matrice_Performances[I, 2] * pr3;
            if (Matrice_Performances[I, 1] == 0) Matrice_Performances[I, 1] = Matrice_Performances[I, 2] * pr1;
            if (Matrice_Performances[I, 3] == 0) Matrice_Performances[I, 3] = Matrice_Performances[I, 2] * pr2;
            if (Matrice_Performances[I, 4] == 0) Matrice_Performances[I, 4] = Matrice_Performances[I, 2] * pr4;
        }

        // Calcul pour Matrice_Puissance_Absorbee_Pleine_Charge
        if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pr16;
        // The absorbed-power pivot column is also derived directly from [4,2]: rows 0 to 3 use ×
        // 1.4, 1.3, 1.2 and 1.1, and rows 5 and 6 use × 0.9 and 0.8.
        if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pr14;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pr12;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pr11;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pr13;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pr15;

        // Rows are completed from column 2: column 0 × 0.86, column 1 × 0.95, column 3 × 1.13,
        // column 4 × 1.28.
        for (int I = 0; I < Dim_X_Matrices; ++I)
        {
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] * pr19;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] * pr17;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] * pr18;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] * pr20;
        }


        // The final ×1000 runs over all 7×5 cells after derivation, so the ratios act in the
        // input's units.
        for (int I = 0; I < Dim_X_Matrices; ++I)
        {
            for (int J = 0; J < Dim_Y_Matrices; ++J) Matrice_Puissance_Absorbee_Pleine_Charge[I, J] *= 1000.0;
        }


}


/// <summary>
/// Fills the matrices for the _Fr case on a 5×5 grid with the pivot at [1,3], which is downstream
/// 9.5 and upstream 35.0. Unlike the other two methods, the COP cap and default come from the local
/// 2.5 constant instead of COP_util_max, and the shared lookups go through InstancePartagee. The
/// error messages here do not include Name.
/// </summary>
public void Create_Matrices_Pac_air_exterieur_eau_Fr(string Name,int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double
 [,] Pabs, double [,] Performance, double [,] COR, ref double
 [] Val_Temp_Amont, ref double [] Val_Temp_Aval, 
		ref double [,] Matrice_Performances, ref double [,] Matrice_Puissance_Absorbee_Pleine_Charge, int Theta_Aval_Air_Eau_Fr, 
		int Theta_Amont_Air_Eau_Fr)
{

    // valeurs par défaut en fonction des matrices
    double RatioDefautPerformanceStandard = 2.5; // constitue la valeur par défaut, l'eau entre à l'eau à 7/12 °C
    // pr2–pr9 scale performance and pr10–pr16 scale absorbed power, alongside the two standard
    // ratios declared here.
    double pr2 = 1.15;
    double pr3 = 1.075;
    double pr4 = 1.225;
    double pr5 = 0.9;
    double pr6 = 1.2;
    double pr7 = 1.4;
    double pr8 = 1.6;
    double pr9 = 0.8;
    double pr10 = 1.1;
    double pr11 = 1.2;
    double pr12 = 1.3;
    double pr13 = 0.9;
    double pr14 = 1.11;
    double pr15 = 1.055;
    double pr16 = 1.165;

    // Ratio from the absorbed-power pivot to row 0 of column 3; pivot 2.0 gives 1.89.
    double RatioDefautPABSStandard = 0.945; // constitue la valeur par défaut, l'eau entre à l'eau à 7/12 °C

    // Fixed 5×5 grid, with rows following Val_Temp_Aval and columns following Val_Temp_Amont.
    Val_Temp_Amont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
    Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };

    // Déclaration des matrices de performances et puissances absorbées à remplir
    int Dim_Y_Matrices = Val_Temp_Amont.Length;
    int Dim_X_Matrices = Val_Temp_Aval.Length;

    Matrice_Performances = new double[Dim_X_Matrices, Dim_Y_Matrices];
    Matrice_Puissance_Absorbee_Pleine_Charge = new double[Dim_X_Matrices, Dim_Y_Matrices];
    // Lancement des fonctions de remplissage de ces matrices en fonction des entrées utilisateur

    if (Statut_Donnee == 1) // cas des valeurs certifiées
    {
        // The shape checks sit in their own block ahead of the pivot read, so [1,3] and the copy
        // loops are only reached on 5×5 input.
        if (Performance.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des performances doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21");
        if (Performance.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des performances doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");

        if (Pabs.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des puissances absorbées doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
        if (Pabs.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");

        if (COR.GetLength(0) != Dim_X_Matrices) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {Dim_X_Matrices} lignes pour cette machine. Cf. Méthode Section 10.21 : COR");
        if (COR.GetLength(1) != Dim_Y_Matrices) throw new InputDataException($"La matrice des indiateurs de certification doit avoir {Dim_Y_Matrices} colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");



    }
    // The _DiFr sizes swap the two dimensions. The loops below stay in bounds anyway, because they
    // pair Dim_Y_Matrices_DiFr with the first index and Dim_X_Matrices_DiFr with the second, and
    // both equal 5.
    int Dim_X_Matrices_DiFr = Dim_Y_Matrices;
    int Dim_Y_Matrices_DiFr = Dim_X_Matrices;

    if (Statut_Donnee == 1) // cas des valeurs certifiées
    {
        // Both pivots must be nonzero, since every missing cell derives from [1,3].
        if (Pabs[1,3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
        if (Performance[1,3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");

        // These are the required points for the chosen options, fetched through InstancePartagee.
        // A false result from its checkValeursDefauts on any of the three matrices rejects the
        // input.
        double[] Val_Temp_Aval_Air_Eau_Fr = InstancePartagee.extractTemps_Aval_Air_Eau_Fr(Theta_Aval_Air_Eau_Fr);

        double[] Val_Temp_Amont_Air_Eau_Fr = InstancePartagee.extractTemps_Amont_Air_Eau_Fr(Theta_Amont_Air_Eau_Fr);

        // vérifier que les valeurs non nécessaires sont nulles :
        if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Air_Eau_Fr, Val_Temp_Amont_Air_Eau_Fr)) throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
        if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Air_Eau_Fr, Val_Temp_Amont_Air_Eau_Fr)) throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
        if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Air_Eau_Fr, Val_Temp_Amont_Air_Eau_Fr)) throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

        // copie de la matrice des PABS dans les matrices des PABS utilisées pour les calculs
        for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++i)
        {
            // Absorbed power is copied unchanged; only performance is affected by COR.
            for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++j) Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
        }
        // copie de la matrice des Performances dans les matrices des Perfs utilisées pour les calculs
        for (int i = 0; i < Matrice_Performances.GetLength(0); ++i)
        {
            for (int j = 0; j < Matrice_Performances.GetLength(1); ++j) Matrice_Performances[i, j] = Performance[i, j];
        }

        // prise en compte des valeurs de la matrice COR : si valeur 2 alors il faut pénaliser la donnée certifiée. Si valeur 1 on prend la donnée tel quel
        // si valeur autre que 1 ou 2 alors incohérence -> erreur si la performance correspondante n'est pas nulle
        for (int i = 0; i < COR.GetLength(0); ++i)
        {
            // COR 2 cuts performance by 10% (2.5 becomes 2.25) and 1 keeps it. Any other value
            // passes only where the performance cell is 0.
            for (int j = 0; j < COR.GetLength(1); ++j)
            {
                // valeurs =2 donc c'est pas bon selon la certif on enlève 10% 
                if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 : COR"); // Valeur = 1 donc OK on prend la valeur telle que
            }
        }
    }
    else if (Statut_Donnee == 2) // cas des données pivots
    {
        // Pivot mode writes only [1,3]; a zero Val_Pabs is rejected.
        if (Val_Pabs != 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
        }
        else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
        if (Statut_Val_Pivot == 1)// doit etre egale a 1 
        {
            if (Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
            // The cap is the local 2.5, not COP_util_max. Val_Cop 4.0 gives Min(3.2, 2.5) = 2.5,
            // Val_Cop 2.5 gives 2.0, and the default branch also yields 0.8 × 2.5 = 2.0.
            Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, RatioDefautPerformanceStandard);
        }
        else Matrice_Performances[1, 3] = 0.8 * RatioDefautPerformanceStandard;
    }

    // Calcul pour Matrice_Performances
    if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * pr5;
    // Pivot column 3 is derived directly from [1,3]: row 0 × 0.9, row 2 × 1.075, row 3 × 1.15, row
    // 4 × 1.225. With pivot 2.0 these are 1.8, 2.15, 2.3 and 2.45.
    if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * pr3;
    if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * pr2;
    if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[1, 3] * pr4;

    // Rows are completed from column 3 once that column is final: column 1 × 1.4, column 2 × 1.2,
    // column 4 × 0.8, column 0 × 1.6. Each cell reads only column 3, so the order inside the loop
    // does not matter. A pivot row at 2.0 gives 2.8, 2.4, 1.6 and 3.2.
    for (int I = 0; I < Dim_Y_Matrices_DiFr; ++I)
    {
        if (Matrice_Performances[I, 1] == 0) Matrice_Performances[I, 1] = Matrice_Performances[I, 3] * pr7;
        if (Matrice_Performances[I, 2] == 0) Matrice_Performances[I, 2] = Matrice_Performances[I, 3] * pr6;
        if (Matrice_Performances[I, 4] == 0) Matrice_Performances[I, 4] = Matrice_Performances[I, 3] * pr9;
        if (Matrice_Performances[I, 0] == 0) Matrice_Performances[I, 0] = Matrice_Performances[I, 3] * pr8;
    }

    // Calcul pour Matrice_Puissance_Absorbee_Pleine_Charge
    if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * RatioDefautPABSStandard;
    // The absorbed-power column 3 is derived from [1,3]. Row 0 uses RatioDefautPABSStandard
    // (0.945), and rows 2, 3 and 4 use 1.055, 1.11 and 1.165.
    if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pr15;
    if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pr14;
    if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pr16;

    // Rows are completed from column 3: column 1 × 1.2, column 2 × 1.1, column 4 × 0.9, column 0 ×
    // 1.3.
    for (int I = 0; I < Dim_Y_Matrices_DiFr; ++I)
    {
        if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] * pr11;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] * pr10;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] * pr13;
        if (Matrice_Puissance_Absorbee_Pleine_Charge[I, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[I, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[I, 3] * pr12;
    }


    // The final ×1000 runs over all 25 cells, indexed [J, I] with J on the rows, after all
    // derivation is done.
    for (int J = 0; J < Dim_Y_Matrices_DiFr; ++J)
    {
        for (int I = 0; I < Dim_X_Matrices_DiFr; ++I) Matrice_Puissance_Absorbee_Pleine_Charge[J, I] *= 1000.0;
    }


}
    }
}
