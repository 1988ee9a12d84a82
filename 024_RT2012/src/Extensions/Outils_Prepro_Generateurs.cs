/*
 * Builds, for two generator families, three lookup tables: a performance matrix, a full-load
 * absorbed power matrix and a full-load auxiliary power matrix. Each has one row per downstream
 * temperature (Val_Temp_Aval) and one column per upstream temperature (Val_Temp_Amont). Both
 * methods follow the same path. They set the temperature axes and allocate zeroed matrices. Then
 * they either copy a complete manufacturer data set, after checking its shape, pivot cell,
 * out-of-domain cells and COR flags, or seed only the pivot cell from a few thermal
 * characteristics. Every cell still at zero is then derived from its neighbours by constant ratios
 * radiating from the pivot, and the two power matrices are multiplied by 1000; results reach the
 * caller through the ref parameters, replaced by new arrays on each call.
 */
using System;
using System.Collections.Generic;

using ParseReturn = System.Collections.Generic.IDictionary<string, dynamic>;

namespace RT2012.Extensions
{
  public partial class Outils_Prepro_Generateur
  {
    /// <summary>
    /// Fills the matrices for a 5 × 5 grid whose pivot cell is [2, 3], downstream 45 and upstream
    /// 7. Statut_Donnee selects the source: CARACTERISTIQUES_CONSTRUCTEUR reads the Pabs, GUE,
    /// Paux_pc and COR matrices, while CARACTERISTIQUES_THERMIQUES reads Val_Pabs, Val_GUE,
    /// GUE_util_max and Val_Paux_pc with the two Statut_*_Pivot flags. With any other value the
    /// matrices stay all zero, because every fill step multiplies a zero. lChoix_Temps_Aval and
    /// lChoix_Temps_Amont matter only in constructor mode. Rejected input throws
    /// InputDataException.
    /// </summary>
    public void Create_Matrices_Gahp_air_eau_haute_temperature_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
    {
      // '================ PARAMETRES DE CONSTRUCTION DES QUATRE MATRICES ===============

        double c_GUE_Pabs_HT_E_HT_2005_1To2_11 = 0.9D;
        // Ratios for the performance fill below: _24 gives row 1 of column 3 from the pivot row,
        // and _35 and _45 step down to rows 3 and 4 of that column. _13, _12 and _11 step left
        // from column 3 to columns 2, 1 and 0 in each row, and _34 steps right from column 3 to
        // column 4. Values below 1 make rows 3 and 4 and the colder upstream columns come out
        // lower than the pivot.
        double c_GUE_Pabs_HT_E_HT_2005_1To2_12 = 0.85D;
        double c_GUE_Pabs_HT_E_HT_2005_1To2_13 = 0.95D;

        double c_GUE_Pabs_HT_E_HT_2005_1To2_24 = 1.15D;

        double c_GUE_Pabs_HT_E_HT_2005_1To2_34 = 1.15D;
        double c_GUE_Pabs_HT_E_HT_2005_1To2_35 = 0.95D;
        double c_GUE_Pabs_HT_E_HT_2005_1To2_45 = 0.8D;

        //'Matrice puissances absorbées
        double c_Pabs_Pabs_HT_E_HT_2005_1To2_13 = 1.0D;
        // Ratios for the absorbed power fill; only _11 (1.06) and _12 (1.03) differ from 1. The
        // fill uses _11 for column 2 from column 3, _12 for column 1 from column 2, _34 for column
        // 0 from column 1, _13 for column 4 from column 3 and _23 for row 0 from row 1.
        double c_Pabs_Pabs_HT_E_HT_2005_1To2_12 = 1.03D;
        double c_Pabs_Pabs_HT_E_HT_2005_1To2_11 = 1.06D;

        double c_Pabs_Pabs_HT_E_HT_2005_1To2_23 = 1.0D;
        double c_Pabs_Pabs_HT_E_HT_2005_1To2_24 = 1.0D;

        double c_Pabs_Pabs_HT_E_HT_2005_1To2_34 = 1.0D;
        double c_Pabs_Pabs_HT_E_HT_2005_1To2_35 = 1.0D;

        double c_Pabs_Pabs_HT_E_HT_2005_1To2_45 = 1.0D;

        //'Matrice puissances auxiliaires
        double c_Paux_Paux_HT_E_HT_2005_1To2_13 = 1.0D;
        // All auxiliary power ratios are 1.0, so each derived cell is an exact copy of its source;
        // with only the pivot given, the whole matrix holds the pivot value before scaling.
        double c_Paux_Paux_HT_E_HT_2005_1To2_12 = 1.0D;
        double c_Paux_Paux_HT_E_HT_2005_1To2_11 = 1.0D;

        double c_Paux_Paux_HT_E_HT_2005_1To2_23 = 1.0D;
        double c_Paux_Paux_HT_E_HT_2005_1To2_24 = 1.0D;

        double c_Paux_Paux_HT_E_HT_2005_1To2_34 = 1.0D;
        double c_Paux_Paux_HT_E_HT_2005_1To2_35 = 1.0D;

        double c_Paux_Paux_HT_E_HT_2005_1To2_45 = 1.0D;
        // '================= FIN PARAMETRES DE CONSTRUCTION DES QUATRE MATRICES =========

            Val_Temp_Amont = new double[] { -15D, -7D, 2D, 7D, 20D };
            // Index 2 of Val_Temp_Aval is 45 and index 3 of Val_Temp_Amont is 7, giving the pivot
            // cell [2, 3] used throughout. Both axes are overwritten whatever the caller passed,
            // and their lengths size every matrix and every shape check.
            Val_Temp_Aval = new double[] { 30D, 35D, 45D, 50D, 60D };

            int Nb_Temp_Amont = Val_Temp_Amont.Length;
            int Nb_Temp_Aval = Val_Temp_Aval.Length;
      

            // New arrays start at 0, and 0 is the marker the fill steps treat as "not given", so
            // any cell neither copied nor seeded here is derived later; a zero supplied by the
            // caller is likewise replaced.
            Matrice_Performances = new double[Nb_Temp_Aval, Nb_Temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nb_Temp_Aval, Nb_Temp_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Nb_Temp_Aval, Nb_Temp_Amont];

            //'Initialisation
            if (Statut_Donnee == (int)StatutDonnee.CARACTERISTIQUES_CONSTRUCTEUR)
            {
                // In constructor mode each of the four inputs must be exactly Nb_Temp_Aval ×
                // Nb_Temp_Amont (5 × 5), since the copy and COR loops below index them with these
                // bounds. These checks run before any cell of GUE, Pabs, COR or Paux_pc is read.
                if (GUE.GetLength(0) != Nb_Temp_Aval)
                  throw new InputDataException("La matrice des performances doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                    
                if (GUE.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                    if (Pabs.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                    if (Pabs.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                    if (COR.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                    if (COR.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                    if (Paux_pc.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                    if (Paux_pc.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");


                }

            // Same condition as the shape block, so the inputs are known to be 5 × 5 before the
            // pivot [2, 3] is read. The pivot must be non-zero in Pabs, GUE and Paux_pc because
            // every derived cell is a product of it; with no other data a zero pivot would leave
            // the whole matrix zero. COR has no pivot check.
            if (Statut_Donnee == (int)StatutDonnee.CARACTERISTIQUES_CONSTRUCTEUR)
            {

                //Vérificiation que les quatre paramètres perttneant donné dans le PAC sont non nuls. 
                if (Pabs[2, 3] == 0)
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (GUE[2, 3] == 0)
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                if (Paux_pc[2, 3] == 0)
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                //'check valeur non nulle ailleurs que dans le domaine de definition
                double[] Val_Temp_Aval_erreur = extractTemps_Aval_Air_Eau_haute_temperature(lChoix_Temps_Aval);
                // The two lists come from helpers chosen by lChoix_Temps_Aval and
                // lChoix_Temps_Amont. Each input matrix, COR included, is then passed with the set
                // axes and those lists to checkValeursDefauts, and a false result rejects the
                // generator with a message naming the matrix that holds non-zero cells outside the
                // required domain.
                double[] Val_Temp_Amont_erreur = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);

                if (checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");


                if (checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");


                if (checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                if (checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");


                //initialisation à partir des tableaux de donnés
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // Inputs are copied into the newly allocated matrices, so the COR weighting
                    // and the fill below change only the output arrays and leave the caller's
                    // Pabs, GUE and Paux_pc as they were.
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

                // COR holds one flag per cell: 2 cuts the performance value by 10 %, so 1.5
                // becomes 1.35, and 1 leaves it. Any other flag is refused only where the copied
                // performance is non-zero, so blank cells may carry 0 in COR. This loop must
                // follow the copy because it reads and rewrites Matrice_Performances, not GUE.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9D;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
                // Same COR rule applied to the auxiliary power matrix; absorbed power is never
                // weighted. Each loop tests its own matrix, so a flag other than 1 or 2 passes
                // both only where performance and auxiliary power are both zero.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9D;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }

            else if (Statut_Donnee == (int)StatutDonnee.CARACTERISTIQUES_THERMIQUES)
            {

                //Vérification pivot non null
                if (Val_Pabs != 0)
                {
                    // Thermal mode seeds only the pivot [2, 3] of each matrix; every other cell
                    // stays zero and is derived by the fill steps. Val_Pabs is also reused to
                    // bound the auxiliary pivot.
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Val_Pabs;

                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");


                if (Statut_GUE_Pivot == 1)
                {

                    if (Val_GUE == 0)  //Si calcul sur GUE , GUE pivot ne doit pas étre nul
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                    // With Statut_GUE_Pivot at 1 the declared value is derated by 20 % and capped
                    // at GUE_util_max: Val_GUE 1.5 with GUE_util_max 1.3 gives min(1.2, 1.3) =
                    // 1.2. Any other flag uses 80 % of GUE_util_max with no zero check, so a zero
                    // GUE_util_max leaves the performance matrix all zero.
                    Matrice_Performances[2, 3] = System.Math.Min(0.8D * Val_GUE, GUE_util_max); 

                }
                else
                {
                    Matrice_Performances[2, 3] = 0.8D * GUE_util_max;
                }


                if (Statut_Paux_Pivot == 1)
                {

                    if (Val_Paux_pc == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");

                    // The declared auxiliary power is raised by 20 % but never taken below 4.16 %
                    // of the absorbed power: Val_Paux_pc 0.2 with Val_Pabs 10 gives max(0.24,
                    // 0.416) = 0.416.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = System.Math.Max(1.2D * Val_Paux_pc, 0.0416D * Val_Pabs);

                }
                else
                {
                    // Without a declared value the pivot is 5 % of the absorbed power with a floor
                    // of 0.5: Val_Pabs 6 gives max(0.5, 0.3) = 0.5, and Val_Pabs 20 gives 1.0.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = System.Math.Max(0.5D, 0.05D * Val_Pabs);
                }
            }
       
            //'===========  CONSTRUCTION DE LA MATRICE DES PERFORMANCES
            if (Matrice_Performances[1, 3] == 0)
                Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * c_GUE_Pabs_HT_E_HT_2005_1To2_24;

            // Column 3 is completed before any row step because every row derives from it. Row 1
            // was just set to pivot × 1.15, row 0 copies row 1, row 3 is pivot × 0.95 and row 4 is
            // row 3 × 0.8. With pivot 1.2 the column reads 1.38, 1.38, 1.2, 1.14 and 0.912 from
            // row 0 down.
            if (Matrice_Performances[0, 3] == 0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3];

            if (Matrice_Performances[3, 3] == 0)
                Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * c_GUE_Pabs_HT_E_HT_2005_1To2_35;

            // Each step tests its own cell, so a supplied value is kept and later steps chain from
            // it rather than from the pivot: a given [3, 3] of 1.0 makes [4, 3] 0.8.
            if (Matrice_Performances[4, 3] == 0)
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * c_GUE_Pabs_HT_E_HT_2005_1To2_45;
            // Each row is then completed leftward from its column 3 value, one column at a time,
            // so each cell uses the one just filled: with column 3 at 1.2, column 2 is 1.14,
            // column 1 is 0.969 and column 0 is 0.8721.
            for (int iT = 0; iT < Nb_Temp_Aval; iT = iT + 1)
            {
                if (Matrice_Performances[iT, 2] == 0)
                    Matrice_Performances[iT, 2] = Matrice_Performances[iT, 3] * c_GUE_Pabs_HT_E_HT_2005_1To2_13;

                if (Matrice_Performances[iT, 1] == 0)
                    Matrice_Performances[iT, 1] = Matrice_Performances[iT, 2] * c_GUE_Pabs_HT_E_HT_2005_1To2_12;

                if (Matrice_Performances[iT, 0] == 0)
                    Matrice_Performances[iT, 0] = Matrice_Performances[iT, 1] * c_GUE_Pabs_HT_E_HT_2005_1To2_11;  
                // Rows 0 and 1 of column 4 copy column 3 instead of taking the × 1.15 step. These
                // tests sit inside the loop, take effect on the first pass, and must come before
                // the generic column 4 step, or rows 0 and 1 would be scaled too.
                if (Matrice_Performances[0, 4] == 0)
                    Matrice_Performances[0, 4] = Matrice_Performances[0, 3];//Pour classe de température 30°C on prend la même valeur que pour les valeurs dessus d'après le fabricant
                if (Matrice_Performances[1, 4] == 0)
                    Matrice_Performances[1, 4] = Matrice_Performances[1, 3]; //Pour classe de température 35°C on prend la même valeur que pour les valeurs dessus d'après le fabricant
                // The remaining rows take column 4 as column 3 × 1.15; in the example row 2 this
                // gives 1.38.
                if (Matrice_Performances[iT, 4] == 0)
                    Matrice_Performances[iT, 4] = Matrice_Performances[iT, 3] * c_GUE_Pabs_HT_E_HT_2005_1To2_34;
            }
           
        //'===========  CONSTRUCTION DE LA MATRICE DES PUISSANCES ABSORBÉES A PLEINE CHARGE
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * c_Pabs_Pabs_HT_E_HT_2005_1To2_24;

            // Absorbed power column 3 uses ratios of 1.0, so rows 0, 1, 3 and 4 equal the pivot
            // when not supplied.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * c_Pabs_Pabs_HT_E_HT_2005_1To2_23;

            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * c_Pabs_Pabs_HT_E_HT_2005_1To2_35;

            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * c_Pabs_Pabs_HT_E_HT_2005_1To2_45;

            // Row steps: column 2 = column 3 × 1.06, column 1 = column 2 × 1.03, column 0 = column
            // 1 × 1.0 and column 4 = column 3 × 1.0. A pivot of 10 gives 10.918, 10.918, 10.6, 10
            // and 10 across the row before scaling.
            for (int iT = 0; iT < Nb_Temp_Aval; iT = iT + 1)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 3] * c_Pabs_Pabs_HT_E_HT_2005_1To2_11;

                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 2] * c_Pabs_Pabs_HT_E_HT_2005_1To2_12;

                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 0] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 1] * c_Pabs_Pabs_HT_E_HT_2005_1To2_34;

                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 3] * c_Pabs_Pabs_HT_E_HT_2005_1To2_13;
            }
            // Every cell, supplied or derived, is multiplied by 1000 once the fill is done, so
            // inputs are expected in a unit a thousand times the one stored; the pivot of 10
            // becomes 10000. The performance matrix is not scaled.
            for (int i = 0; i < Nb_Temp_Aval; i = i + 1)
            {
                for (int j = 0; j < Nb_Temp_Amont; j = j + 1)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000D;
            }
        //'===========  CONSTRUCTION DE LA MATRICE DES PUISSANCES D'AUXILIAIRES A PLEINE CHARGE
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * c_Paux_Paux_HT_E_HT_2005_1To2_24;

            // The auxiliary power fill mirrors the absorbed power one with every ratio at 1.0, so
            // column 3 copies outward from the pivot.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * c_Paux_Paux_HT_E_HT_2005_1To2_23;

            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * c_Paux_Paux_HT_E_HT_2005_1To2_35;

            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * c_Paux_Paux_HT_E_HT_2005_1To2_45;

            // Each row copies column 3 into columns 2, 1 and 0 in that order and into column 4.
            // With only the pivot seeded every cell equals it, so the thermal default 1.0 becomes
            // 1000 after scaling.
            for (int iT = 0; iT < Nb_Temp_Aval; iT = iT + 1)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 2] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 3] * c_Paux_Paux_HT_E_HT_2005_1To2_34;

                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 1] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 2] * c_Paux_Paux_HT_E_HT_2005_1To2_12;

                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 0] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 0] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 1] * c_Paux_Paux_HT_E_HT_2005_1To2_11;

                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 4] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 3] * c_Paux_Paux_HT_E_HT_2005_1To2_13;
            }
            // Same 1000 scaling as for absorbed power, applied once after the fill.
            for (int i = 0; i < Nb_Temp_Aval; i = i + 1)
            {
                for (int j = 0; j < Nb_Temp_Amont; j = j + 1)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000D;
            }

        }

    /// <summary>
    /// Same flow as the method above for a 4 × 5 grid whose pivot is [2, 0], downstream 45 and
    /// upstream -2.5, so the fill grows rightward from column 0 instead of outward from an inner
    /// column. The error temperature lists come from different helpers, and the thermal auxiliary
    /// defaults use other factors. The COR weighting and the 1000 scaling are the same.
    /// </summary>
    public void Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(string Name,   int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs , double Val_GUE , double GUE_util_max , int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs , double[,] GUE ,  double[,] Paux_pc , double[,] COR , ref double[] Val_Temp_Amont , ref double[] Val_Temp_Aval , ref double[,] Matrice_Performances , ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge , ref double[,] Matrice_Puissance_Auxi_Pleine_Charge , int lChoix_Temps_Aval , int lChoix_Temps_Amont)
    {
      // '================ PARAMETRES DE CONSTRUCTION DES QUATRE MATRICES ===============

        double c_GUE_Pabs_HP_HP_2005_1To2_10 = 1.05D;
        // Performance ratios: in column 0, _20 gives row 1 from the pivot row, _10 gives row 0
        // from row 1 and _30 gives row 3 from the pivot. _11 gives cell [1, 1] from [1, 0], and
        // _10, _21, _22 and _23 step right along rows 2 and 3. None is below 1, so no derived cell
        // is lower than its source.
        double c_GUE_Pabs_HP_HP_2005_1To2_20 = 1.1D;
        double c_GUE_Pabs_HP_HP_2005_1To2_30 = 1.0D;

        double c_GUE_Pabs_HP_HP_2005_1To2_11 = 1.05D;

        double c_GUE_Pabs_HP_HP_2005_1To2_21 = 1.05D;
        double c_GUE_Pabs_HP_HP_2005_1To2_22 = 1.05D;
        double c_GUE_Pabs_HP_HP_2005_1To2_23 = 1.05D;
        // '================= FIN PARAMETRES DE CONSTRUCTION DES QUATRE MATRICES =========


        //'================ PARAMETRES DE CONSTRUCTION DES QUATRE MATRICES ===============

        //'Matrice puissance  absorbées
        double c_Pabs_Pabs_HP_HP_2005_1To2_10 = 1.0D;
        // Absorbed power ratios are all 1.0, so every derived cell copies its source; _01 fills
        // row 0 of column 0 and _11 to _14 step right along each row.
        double c_Pabs_Pabs_HP_HP_2005_1To2_30 = 1.0D;

        double c_Pabs_Pabs_HP_HP_2005_1To2_01 = 1.0D;
        double c_Pabs_Pabs_HP_HP_2005_1To2_11 = 1.0D;

        double c_Pabs_Pabs_HP_HP_2005_1To2_12 = 1.0D;

        double c_Pabs_Pabs_HP_HP_2005_1To2_13 = 1.0D;

        double c_Pabs_Pabs_HP_HP_2005_1To2_14 = 1.0D;

        //'Matrice puissance  auxiliaires
        double c_Paux_Paux_HP_HP_2005_1To2_10 = 1.0D;
        // Auxiliary power ratios are likewise all 1.0 and fill the same positions.
        double c_Paux_Paux_HP_HP_2005_1To2_30 = 1.0D;

        double c_Paux_Paux_HP_HP_2005_1To2_01 = 1.0D;
        double c_Paux_Paux_HP_HP_2005_1To2_11 = 1.0D;

        double c_Paux_Paux_HP_HP_2005_1To2_12 = 1.0D;

        double c_Paux_Paux_HP_HP_2005_1To2_13 = 1.0D;

        double c_Paux_Paux_HP_HP_2005_1To2_14 = 1.0D;
        // '================= FIN PARAMETRES DE CONSTRUCTION DES QUATRE MATRICES =========

        Val_Temp_Amont = new double[] { -2.5D, 2.5D, 7.5D, 12.5D, 17.5D };
            // Four downstream rows and five upstream columns; index 2 of Val_Temp_Aval is 45 and
            // index 0 of Val_Temp_Amont is -2.5, giving the pivot [2, 0]. The pivot lies on the
            // edge column, so no cell is derived leftward.
            Val_Temp_Aval = new double[] { 30D, 35D, 45D, 50D };

            int Nb_Temp_Amont = Val_Temp_Amont.Length;
            int Nb_Temp_Aval = Val_Temp_Aval.Length;
        

            // Zeroed 4 × 5 matrices; as above, 0 marks a cell for derivation.
            Matrice_Performances = new double[Nb_Temp_Aval, Nb_Temp_Amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nb_Temp_Aval, Nb_Temp_Amont];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[Nb_Temp_Aval, Nb_Temp_Amont];

            //'Initialisation
            if (Statut_Donnee == (int)StatutDonnee.CARACTERISTIQUES_CONSTRUCTEUR)
            {
                // Inputs must be exactly 4 × 5 here, matching the axes just set.
                if (GUE.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des performances doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                if (GUE.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des performances doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Pabs.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                if (Pabs.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (COR.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                if (COR.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

                if (Paux_pc.GetLength(0) != Nb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 6.22");

                if (Paux_pc.GetLength(1) != Nb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + Nb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 6.22");

            }

            // 'initialisation à partir des tableaux
            if (Statut_Donnee == (int)StatutDonnee.CARACTERISTIQUES_CONSTRUCTEUR)
            {
                //Vérificiation que les quatre paramètres perttneant donné dans le PAC sont non nuls. 
                if (Pabs[2, 0] == 0)
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // Pivot checks read [2, 0]; a zero there would propagate into every derived cell.
                if (GUE[2, 0] == 0)
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                if (Paux_pc[2, 0] == 0)
                throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                //'check valeur non nulle ailleurs que dans le domaine de definition
                double[] Val_Temp_Aval_erreur = extractTemps_Aval_Eau_glycolee_Eau_classique(lChoix_Temps_Aval);
                // Error lists for this family come from
                // extractTemps_Aval_Eau_glycolee_Eau_classique and
                // extractTemps_Amont_Eau_Capteur_Geothermiques. The four checkValeursDefauts calls
                // and their messages match the method above.
                double[] Val_Temp_Amont_erreur = extractTemps_Amont_Eau_Capteur_Geothermiques(lChoix_Temps_Amont);

                if (checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");


                if (checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");


                if (checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                if (checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_erreur, Val_Temp_Amont_erreur) == false)
                throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");


                //'initialisation à partir des tableaux de donnés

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

                // Same COR rule: flag 2 cuts performance by 10 %, and a flag other than 1 or 2 is
                // refused where performance is non-zero. It must run after the copy.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9D;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
                // Same rule for the auxiliary power matrix, tested on its own values.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9D;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0))
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }

            else if (Statut_Donnee == (int)StatutDonnee.CARACTERISTIQUES_THERMIQUES)
            {
                //Vérification pivot non null
                if (Val_Pabs != 0)
                {
                    // Thermal mode seeds only [2, 0]; every other cell is derived below.
                    Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] = Val_Pabs;

                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");


                if (Statut_GUE_Pivot == 1)
                {

                    if (Val_GUE == 0)  //Si calcul sur GUE , GUE pivot ne doit pas étre nul
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");

                    // Same derating as above: Val_GUE 1.5 with GUE_util_max 1.3 gives 1.2, and
                    // without the flag the pivot is 0.8 × GUE_util_max.
                    Matrice_Performances[2, 0] = System.Math.Min(0.8D * Val_GUE, GUE_util_max);

                }
                else
                {
                    Matrice_Performances[2, 0] = 0.8D * GUE_util_max;
                }


                if (Statut_Paux_Pivot == 1)
                {

                    if (Val_Paux_pc == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");

                    // The floor here is 1.67 % of Val_Pabs: Val_Paux_pc 0.1 with Val_Pabs 18 gives
                    // max(0.12, 0.3006) = 0.3006.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = System.Math.Max(1.2D * Val_Paux_pc, 0.0167D * Val_Pabs);

                }
                else
                {
                    // The default is 2 % of Val_Pabs with a floor of 0.25: Val_Pabs 10 gives
                    // max(0.25, 0.2) = 0.25, and Val_Pabs 20 gives 0.4.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 0] = System.Math.Max(0.25D, 0.02D * Val_Pabs);
                }
            }

            //'===========  CONSTRUCTION DE LA MATRICE DES PERFORMANCES
            if (Matrice_Performances[1, 0] == 0)
                Matrice_Performances[1, 0] = Matrice_Performances[2, 0] * c_GUE_Pabs_HP_HP_2005_1To2_20;

            // Column 0 is built first from the pivot: row 1 = pivot × 1.1, row 0 = row 1 × 1.05
            // and row 3 = pivot × 1.0. With pivot 1.0 the column reads 1.155, 1.1, 1.0 and 1.0
            // from row 0 to row 3.
            if (Matrice_Performances[0, 0] == 0)
                Matrice_Performances[0, 0] = Matrice_Performances[1, 0] * c_GUE_Pabs_HP_HP_2005_1To2_10;

            if (Matrice_Performances[3, 0] == 0)
                Matrice_Performances[3, 0] = Matrice_Performances[2, 0] * c_GUE_Pabs_HP_HP_2005_1To2_30;

            // Cell [1, 1] is seeded as [1, 0] × 1.05 (1.155 in the example), and [0, 1] copies it
            // instead of deriving from [0, 0]. These two cells feed the flat rows below.
            if (Matrice_Performances[1, 1] == 0)
                Matrice_Performances[1, 1] = Matrice_Performances[1, 0] * c_GUE_Pabs_HP_HP_2005_1To2_11;

            if (Matrice_Performances[0, 1] == 0)
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];


            // The first two rows, bounded by the literal 2, are flat from column 1 rightward:
            // columns 2, 3 and 4 copy column 1, so in the example rows 0 and 1 hold 1.155 from
            // column 1 to column 4.
            for (int iT = 0; iT < 2; iT = iT + 1)
            {
                if (Matrice_Performances[iT, 2] == 0)
                    Matrice_Performances[iT, 2] = Matrice_Performances[iT, 1];

                if (Matrice_Performances[iT, 3] == 0)
                    Matrice_Performances[iT, 3] = Matrice_Performances[iT, 1];

                if (Matrice_Performances[iT, 4] == 0)
                    Matrice_Performances[iT, 4] = Matrice_Performances[iT, 1];

            }
            // Rows from 2 to the last step right from column 0, each cell 1.05 times the one
            // before: pivot 1.0 gives 1.05, 1.1025, 1.157625 and 1.21550625. Row 3 starts from [3,
            // 0], so it matches row 2 when both come from the pivot.
            for (int iT = 2; iT < Nb_Temp_Aval; iT = iT + 1)
            {   
            
                if (Matrice_Performances[iT, 1] == 0)
                    Matrice_Performances[iT, 1] = Matrice_Performances[iT, 0] * c_GUE_Pabs_HP_HP_2005_1To2_10;


                if (Matrice_Performances[iT, 2] == 0)
                    Matrice_Performances[iT, 2] = Matrice_Performances[iT, 1] * c_GUE_Pabs_HP_HP_2005_1To2_21;


                if (Matrice_Performances[iT, 3] == 0)
                    Matrice_Performances[iT, 3] = Matrice_Performances[iT, 2] * c_GUE_Pabs_HP_HP_2005_1To2_22;

                if (Matrice_Performances[iT, 4] == 0)
                    Matrice_Performances[iT, 4] = Matrice_Performances[iT, 3] * c_GUE_Pabs_HP_HP_2005_1To2_23;
            }
               
            //'===========  CONSTRUCTION DE LA MATRICE DES PUISSANCES ABSORBÉES A PLEINE CHARGE
           
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * c_Pabs_Pabs_HP_HP_2005_1To2_10;

            // Absorbed power column 0 copies outward from the pivot, since its ratios are 1.0.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 0] * c_Pabs_Pabs_HP_HP_2005_1To2_01;

            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] == 0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * c_Pabs_Pabs_HP_HP_2005_1To2_30;


            // Every row, rows 0 and 1 included, then copies rightward from column 0, so with only
            // the pivot seeded the whole matrix equals it. A supplied non-zero cell is kept and
            // copied onward in its place.
            for (int iT = 0; iT < Nb_Temp_Aval; iT = iT + 1)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 1] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 0] * c_Pabs_Pabs_HP_HP_2005_1To2_11;

                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 2] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 1] * c_Pabs_Pabs_HP_HP_2005_1To2_12;

                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 3] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 2] * c_Pabs_Pabs_HP_HP_2005_1To2_13;

                if (Matrice_Puissance_Absorbee_Pleine_Charge[iT, 4] == 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[iT, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[iT, 3] * c_Pabs_Pabs_HP_HP_2005_1To2_14;
            }
            // Scaled by 1000 after the fill, as in the other family; a pivot of 12 becomes 12000.
            for (int i = 0; i < Nb_Temp_Aval; i = i + 1)
            {
                for (int j = 0; j < Nb_Temp_Amont; j = j + 1)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000D;
            }
           
        //'===========  CONSTRUCTION DE LA MATRICE DES PUISSANCES D'AUXILIAIRES A PLEINE CHARGE
           
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[1, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * c_Paux_Paux_HP_HP_2005_1To2_10;

            // Auxiliary power column 0 follows the same copy pattern outward from the pivot.
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[0, 0] = Matrice_Puissance_Auxi_Pleine_Charge[1, 0] * c_Paux_Paux_HP_HP_2005_1To2_01;

            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 0] == 0)
                Matrice_Puissance_Auxi_Pleine_Charge[3, 0] = Matrice_Puissance_Auxi_Pleine_Charge[2, 0] * c_Paux_Paux_HP_HP_2005_1To2_30;

            // Rows copy rightward from column 0, as for absorbed power.
            for (int iT = 0; iT < Nb_Temp_Aval; iT = iT + 1)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 1] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 1] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 0] * c_Paux_Paux_HP_HP_2005_1To2_11;

                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 2] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 2] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 1] * c_Paux_Paux_HP_HP_2005_1To2_12;

                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 3] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 3] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 2] * c_Paux_Paux_HP_HP_2005_1To2_13;

                if (Matrice_Puissance_Auxi_Pleine_Charge[iT, 4] == 0)
                    Matrice_Puissance_Auxi_Pleine_Charge[iT, 4] = Matrice_Puissance_Auxi_Pleine_Charge[iT, 3] * c_Paux_Paux_HP_HP_2005_1To2_14;
            }
            // Final 1000 scaling; the thermal default of 0.25 becomes 250.
            for (int i = 0; i < Nb_Temp_Aval; i = i + 1)
            {
                for (int j = 0; j < Nb_Temp_Amont; j = j + 1)
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000D;
            }
        }
    }
}
