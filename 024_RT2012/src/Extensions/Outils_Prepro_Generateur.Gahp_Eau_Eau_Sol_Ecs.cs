/*
 * Builds performance, absorbed-power and, in the instance method, auxiliary-power matrices on
 * fixed grids of upstream temperatures (columns) and downstream temperatures (rows), for two
 * generator types. Each method first resets the temperature axes and allocates zeroed output
 * matrices. When Statut_Donnee is 1 it validates and copies user matrices; when it is 2 it seeds a
 * single pivot cell from scalar values. Every cell still at zero is then derived from the pivot or
 * from a neighbour by fixed factors, with each step reading cells filled by earlier ones, and the
 * power matrices are finally multiplied by 1000. The static method reaches the validation helpers
 * through InstancePartagee and also returns Pabs_Nom and Pn_Gen through ref parameters.
 */
using System;
using System.Linq;
using System.Xml.Serialization;



namespace RT2012.Extensions
{
    /// <summary>
    /// Classe traitant les données d'un générateur existant pour le calcul réglementaire. Utilisé par Classes_Entrées et Classes_Calcul_Prepro
    /// </summary>
    public partial class Outils_Prepro_Generateur
    {

        /// <summary>
        /// Créer les matrices de performances, Pabs, Paux_pc, selon les règles du cahier méthodologique (version enquête, cas catalogue)
        /// </summary>
        public void Create_Matrices_Gahp_eau_eau_Ecs(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, 
            ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)

        {
            // Factors for filling the performance matrix: g, h and i build column 1 upward from
            // the pivot row, a derives column 0, and b and c derive columns 2 and 3 from their
            // left neighbour; d, e and f are 1.0 and copy a value unchanged.
            double a = 0.95;
            double b = 1.05;
            double c = 1.05;
            double d = 1.0;
            double e = 1.0;
            double f = 1.0;
            double g = 1.05;
            double h = 1.1;
            double i = 1.1;
            double j = 1.1;

            // Factors k to u are all 1.0, so every cell filled in the absorbed and auxiliary power
            // matrices equals the cell it is read from; changing one factor changes only the cells
            // that read it.
            double k = 1.0;
            double l = 1.0;
            double m = 1.0;
            double n = 1.0;
            double o = 1.0;
            double p = 1.0;
            double q = 1.0;
            double r = 1.0;
            double s = 1.0;
            double t = 1.0;
            double u = 1.0;

            // The axes are reassigned on every call, replacing whatever arrays the caller passed.
            // There are 4 upstream columns and 5 downstream rows, so all matrices are 5 by 4 and
            // the pivot sits at row 4, column 1, which is downstream 60 and upstream 7.5.
            Val_Temp_Amont = new double[] { 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval = new double[] { 30, 35, 45, 50, 60 };

            int I = Val_Temp_Amont.Length;
            int J = Val_Temp_Aval.Length;
            // varible pour gérer les valeurs des theta pivot
            Matrice_Performances = new double[J, I];
            // Fresh matrices are all zero, and zero marks a cell still to be filled by the later
            // steps, so any cell the user leaves at zero is treated as missing and derived.
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[J, I];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[J, I];
            // test de cohérence des données d'entrée
            if (Statut_Donnee == 1)
            {
                // Shapes are checked before any indexing, so the fixed pivot lookups at [4, 1] and
                // the copy loops below stay inside the input arrays.
                if (GUE.GetLength(0) != J) throw new InputDataException("La matrice des performances doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (GUE.GetLength(1) != I) throw new InputDataException("La matrice des performances doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(0) != J) throw new InputDataException("La matrice des puissances absorbées doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Pabs.GetLength(1) != I) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(0) != J) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (COR.GetLength(1) != I) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(0) != J) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 6.22");
                if (Paux_pc.GetLength(1) != I) throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 6.22");
            }
            if (Statut_Donnee == 1)
            {
                // Pivot cells must be non-zero because every empty cell is later derived from them
                // by multiplication; a zero pivot would leave its whole fill chain at zero.
                if (Pabs[4, 1] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[4, 1] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[4, 1] == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                // Vérification des valeurs de températures choisie
                double[] lTheta_Aval = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                // The two selection codes are turned into temperature lists. Each input matrix is
                // then rejected when checkValeursDefauts returns false for these lists and the
                // fixed axes.
                double[] lTheta_Amont = extractTemps_Amont_Eau_Eau(lChoix_Temps_Amont);
                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, lTheta_Aval, lTheta_Amont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, lTheta_Aval, lTheta_Amont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, lTheta_Aval, lTheta_Amont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, lTheta_Aval, lTheta_Amont)) throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // Inputs are copied cell by cell into the fresh output matrices, so the caller's
                // GUE, Pabs and Paux_pc arrays are not altered by the corrections and scaling
                // below.
                for (int x = 0; x < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); x++)
                {
                    for (int y = 0; y < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); y++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[x, y] = Pabs[x, y];
                }

                for (int x = 0; x < Matrice_Performances.GetLength(0); x++)
                {
                    for (int y = 0; y < Matrice_Performances.GetLength(1); y++)
                        Matrice_Performances[x, y] = GUE[x, y];
                }

                for (int x = 0; x < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); x++)
                {
                    for (int y = 0; y < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); y++)
                        Matrice_Puissance_Auxi_Pleine_Charge[x, y] = Paux_pc[x, y];
                }

                // COR 2 lowers a given performance by 10 %, for example 1.5 becomes 1.35, before
                // filling, so every cell later derived from it inherits the reduction. COR 1 keeps
                // the value, and any other COR value is accepted only where the performance cell
                // is zero.
                for (int x = 0; x < COR.GetLength(0); x++)
                {
                    for (int y = 0; y < COR.GetLength(1); y++)
                    {
                        if   (COR[x, y] == 2)
                            Matrice_Performances[x, y] = Matrice_Performances[x, y] * 0.9;
                        else if (COR[x, y] != 1 && Matrice_Performances[x, y] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

                // The certification rule also applies to auxiliary power, raised by 10 % for COR 2,
                // reading the same COR cells after the performance pass.
                for (int x = 0; x < COR.GetLength(0); x++)
                {
                    for (int y = 0; y < COR.GetLength(1); y++)
                    {
                        // As in the performance pass, a COR value other than 1 or 2 passes only
                        // while the auxiliary cell is zero; a COR 2 value of 0.2 becomes 0.22.
                        if (COR[x, y] == 2)
                            Matrice_Puissance_Auxi_Pleine_Charge[x, y] = Matrice_Puissance_Auxi_Pleine_Charge[x, y] * 1.1;
                        else if (COR[x, y] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[x, y] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

            }


            else if (Statut_Donnee == 2)
            {
                // Puissance absorbé à Pleiche charge en Watt dans la methode mais kW dans moteur carac_PAC = 125.Bz kW
                if (Val_Pabs != 0)
                {
                    // In this mode only the pivot cell is seeded; all other cells remain zero and
                    // are derived further down.
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;// *1000 déjà en entrée;
                }
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The pivot is 80 % of the declared value, capped by GUE_util_max: Val_GUE 1.5
                    // with a cap of 1.4 gives min(1.2, 1.4) = 1.2.
                    Matrice_Performances[4, 1] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    // Without a declared value, the pivot falls back to 80 % of the cap; for
                    // example, 1.4 gives 1.12.
                    Matrice_Performances[4, 1] = 0.8 * GUE_util_max;
                }
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    // Declared auxiliary power is raised by 20 % but kept at no less than 1.67 %
                    // of Val_Pabs: Val_Paux_pc 0.1 and Val_Pabs 20 give max(0.12, 0.334) = 0.334.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);

                }
                else
                {
                    // The default is 2 % of Val_Pabs with a floor of 0.25: Val_Pabs 20 gives 0.4,
                    // and Val_Pabs 10 gives max(0.25, 0.2) = 0.25.
                    Matrice_Puissance_Auxi_Pleine_Charge[4, 1] = Math.Max(0.25, 0.02 * Val_Pabs);

                }
            }


            // Column 1 is filled upward from the pivot row, each row from the one below it, so the
            // order of these four lines matters. A pivot of 1.2 gives 1.32, 1.452, 1.5972 and
            // about 1.677. With a Statut_Donnee other than 1 or 2, nothing was seeded and every
            // filled cell stays zero.
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * i;
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[3, 1] * h;
            if (Matrice_Performances[1, 1] == 0) Matrice_Performances[1, 1] = Matrice_Performances[2, 1] * h;
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * g;
            // Each row gets column 0 from column 1, then column 2 from column 1, then column 3
            // from column 2, so the column 2 step must come before the column 3 step. A column 1
            // value of 1.2 gives 1.14, 1.26 and 1.323.
            for (int v = 0; v < J; v++)
            {
                if (Matrice_Performances[v, 0] == 0) Matrice_Performances[v, 0] = Matrice_Performances[v, 1] * a;
                // These fixed cells in rows 0 and 1, columns 2 and 3, are set on the first pass
                // and are then non-zero, so the per-row rules at the end of the loop do not
                // overwrite them; on later passes they apply only while a cell is still zero.
                if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[0, 1] * e;
                if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = Matrice_Performances[0, 0] * d;
                if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[0, 1] * f;
                if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[1, 1] * f;
                if (Matrice_Performances[v, 2] == 0) Matrice_Performances[v, 2] = Matrice_Performances[v, 1] * b;
                if (Matrice_Performances[v, 3] == 0) Matrice_Performances[v, 3] = Matrice_Performances[v, 2] * c;
            }

            // Because o, n, m and l are 1.0, column 1 of the absorbed power matrix copies the
            // pivot into each empty row above it.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * o;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * n;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * m;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * l;
            // With k, p and q at 1.0, every empty cell of a row ends up equal to that row's column
            // 1 value.
            for (int v = 0; v < J; v++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[v, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[v, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[v, 1] * k;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[v, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[v, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[v, 1] * p;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[v, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[v, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[v, 2] * q;

            }
            // Scaling happens after filling and applies to all 20 cells, user-supplied ones
            // included, so a pivot of 20 becomes 20000 everywhere it was propagated.
            for (int v = 0; v < J; v++)
            {
                for (int w = 0; w < I; w++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[v, w] *= 1000;
                }

            }
            // The auxiliary matrix follows the same fill pattern as the absorbed power matrix, and
            // since every factor used here is 1.0, each empty cell copies its source cell.
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 1] = Matrice_Puissance_Auxi_Pleine_Charge[4, 1] * u;
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 1] = Matrice_Puissance_Auxi_Pleine_Charge[3, 1] * t;
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1] * s;
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 1] = Matrice_Puissance_Auxi_Pleine_Charge[1, 1] * r;
            for (int v = 0; v < J; v++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[v, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[v, 0] = Matrice_Puissance_Auxi_Pleine_Charge[v, 1] * o;
                if (Matrice_Puissance_Auxi_Pleine_Charge[v, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[v, 2] = Matrice_Puissance_Auxi_Pleine_Charge[v, 1] * q;
                if (Matrice_Puissance_Auxi_Pleine_Charge[v, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[v, 3] = Matrice_Puissance_Auxi_Pleine_Charge[v, 2] * p;

            }
            // The whole auxiliary matrix is multiplied by 1000 last, so a default pivot of 0.4
            // ends as 400 in every cell derived from it.
            for (int v = 0; v < J; v++)
            {
                for (int w = 0; w < I; w++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[v, w] *= 1000;
                }

            }
        }//******************************************************************************************************************************************************************

        #region Outils interne à la classe (inconnu de la DLL)





        // 08/06/2012 : Corrections RT Cours data V6.2.xls de la feuille CARACT_GENERATEUR
        public static void Create_Matrices_sol_eau_Ecs(string Name, int Statut_Donnee, int Statut_Pivot, int[] Pos_Pivot, double[,] Pabs, ref double Pabs_Nom, int Theta_Aval_Sol_Eau_Ecs, int Theta_Amont_Sol_Eau_Ecs, double[,] Performance, ref double[,] Matrice_Performances, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, double[,] COR,
            ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, double Val_Pabs, double Val_Cop, double lVal_Utile_Max, ref double Pn_Gen)
        {
            // Factors for the performance matrix: i, g, e, d, f and h set column 2 relative to the
            // pivot, falling from 1.8 at row 0 to 0.6 at row 6, while a, b and c derive columns 0,
            // 1 and 3 from column 2.
            double a = 0.8;
            double b = 0.95;
            double c = 1.07;
            double d = 1.2;
            double e = 1.4;
            double f = 0.8;
            double g = 1.6;
            double h = 0.6;
            double i = 1.8;
            double j = 1.1;
            // Factors o, m, k, j, l and n (1.4 down to 0.8) set column 2 of the absorbed power
            // matrix relative to its pivot; p, q and r are 1.0 and copy column 2 into the other
            // columns.
            double k = 1.2;
            double l = 0.9;
            double m = 1.3;
            double n = 0.8;
            double o = 1.4;
            double p = 1.0;
            double q = 1.0;
            double r = 1.0;
            // Vecteur absisses et ordonnées
            Val_Temp_Amont = new double[] { -4, 1.5, 4,  6.5 };
            // Seven downstream rows by four upstream columns; the arrays passed by reference are
            // replaced on each call.
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            int I = Val_Temp_Amont.Length;
            int J = Val_Temp_Aval.Length;
            // varible pour gérer les valeurs des theta pivot
            Matrice_Performances = new double[J, I];
            // Both matrices start all zero, and zero marks cells for the fill steps, so user cells
            // left at zero are derived.
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[J, I];



            // test de cohérence des données d'entrée
            if (Statut_Donnee == 1)
            {
                // Only Performance, Pabs and COR are shape-checked; the copy loops below read Pabs
                // and Performance over the full 7 by 4 range, which this check guarantees.
                if (Performance.GetLength(0) != J) throw new InputDataException("La matrice des performances doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                if (Performance.GetLength(1) != I) throw new InputDataException("La matrice des performances doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 10.21 " + Name + " Performance");
                if (Pabs.GetLength(0) != J) throw new InputDataException("La matrice des puissances absorbées doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                if (Pabs.GetLength(1) != I) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " Pabs");
                if (COR.GetLength(0) != J) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + J + " lignes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
                if (COR.GetLength(1) != I) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + I + " colonnes pour cette machine. Cf. Méthode Section 10.21" + Name + " COR");
            }

            if (Statut_Donnee == 1)
            {
                // Pos_Pivot is used as an index array through GetValue, so it must hold two
                // in-range indices for these 7 by 4 arrays or the library call throws. Pabs_Nom is
                // the pivot times 1000; for example, 5 gives 5000.
                if ((double)Pabs.GetValue(Pos_Pivot) != 0) Pabs_Nom = (double)Pabs.GetValue(Pos_Pivot) * 1000; else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle " + Name);
                if ((double)Performance.GetValue(Pos_Pivot) == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle " + Name);


                int lChoix_Temps_Aval = Theta_Aval_Sol_Eau_Ecs;
                int lChoix_Temps_Amont = Theta_Amont_Sol_Eau_Ecs;
                // Vérification des valeurs de températures choisie
                var tAval = InstancePartagee.extractTemps_Aval_Sol_Eau_Ecs(lChoix_Temps_Aval);
                // This method is static, so the selection helpers and checkValeursDefauts are
                // reached through InstancePartagee; a false result from the check rejects that
                // matrix.
                var tAmont = InstancePartagee.extractTemps_Amont_Sol_Eau_Ecs(lChoix_Temps_Amont);
                if (!InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, tAval, tAmont)) throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles" + Name);
                if (!InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, tAval, tAmont)) throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles" + Name);
                if (!InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, tAval, tAmont)) throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles" + Name);

                // Copying into the fresh matrices keeps the caller's Pabs and Performance arrays
                // untouched by the later fill and scaling.
                for (int x = 0; x < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); x++)
                {
                    for (int y = 0; y < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); y++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[x, y] = Pabs[x, y];
                }

                for (int x = 0; x < Matrice_Performances.GetLength(0); x++)
                {
                    for (int y = 0; y < Matrice_Performances.GetLength(1); y++)
                        Matrice_Performances[x, y] = Performance[x, y];
                }
                // Only the performance copy is passed along with COR; the absorbed power matrix
                // goes through no certification step in this method.
                AppliqueCorrectionSiNonCertifie(Matrice_Performances, COR);
            }

            else if (Statut_Donnee == 2)
            {
                // Puissance absorbé à Pleiche charge en Watt dans la methode mais kW dans moteur carac_PAC = 125.Bz kW
                if (Val_Pabs != 0)
                {
                    // Pabs_Nom takes the scaled value at once, while the matrix keeps the unscaled
                    // pivot until the final multiplication by 1000.
                    Pabs_Nom = Val_Pabs * 1000;
                    Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(Val_Pabs, Pos_Pivot);// *1000 déjà en entrée;
                }
                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" + Name);

                if (Statut_Pivot == 1)
                {
                    if (Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle " + Name);
                    // The pivot is 80 % of Val_Cop capped by lVal_Utile_Max: Val_Cop 4 with a cap
                    // of 3 gives min(3.2, 3) = 3. Without a declared value, the pivot is 0.8 times
                    // the cap, for example 2.4.
                    Matrice_Performances.SetValue(Math.Min(0.8 * Val_Cop, lVal_Utile_Max), Pos_Pivot);
                }
                else Matrice_Performances.SetValue(0.8 * lVal_Utile_Max, Pos_Pivot);
            }

            // Pn_Gen is the product of the two pivots taken before the power matrix is scaled,
            // then times 1000: Pabs 5 and COP 3.2 give 16000. It reads only the pivots, so the
            // fill steps below do not change it; with a Statut_Donnee other than 1 or 2, both
            // pivots are zero and so is Pn_Gen.
            Pn_Gen = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * (double)Matrice_Performances.GetValue(Pos_Pivot) * 1000;


            // Column 2 is filled from the pivot value for every row except row 4, each row with
            // its own factor: a pivot of 3.0 gives 5.4, 4.8, 4.2 and 3.6 for rows 0 to 3, and 2.4
            // and 1.8 for rows 5 and 6.
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * i;
            if (Matrice_Performances[1, 2] == 0) Matrice_Performances[1, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * g;
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * e;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * d;
            if (Matrice_Performances[5, 2] == 0) Matrice_Performances[5, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * f;
            if (Matrice_Performances[6, 2] == 0) Matrice_Performances[6, 2] = (double)Matrice_Performances.GetValue(Pos_Pivot) * h;

            // Columns 0, 1 and 3 of each row are then scaled from that row's column 2, so column 2
            // must be complete first: 5.4 gives 4.32, 5.13 and 5.778.
            for (int v = 0; v < J; v++)
            {
                if (Matrice_Performances[v, 0] == 0) Matrice_Performances[v, 0] = Matrice_Performances[v, 2] * a;
                if (Matrice_Performances[v, 1] == 0) Matrice_Performances[v, 1] = Matrice_Performances[v, 2] * b;
                if (Matrice_Performances[v, 3] == 0) Matrice_Performances[v, 3] = Matrice_Performances[v, 2] * c;
            }

            // Absorbed power column 2 follows the same pattern with its own factors: a pivot of 5
            // gives 7, 6.5, 6 and 5.5 for rows 0 to 3, and 4.5 and 4 for rows 5 and 6.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * o;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * m;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * k;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * j;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * l;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = (double)Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Pos_Pivot) * n;

            // With p, q and r at 1.0, each empty cell in a row copies that row's column 2 value.
            for (int v = 0; v < J; v++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[v, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[v, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[v, 2] * q;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[v, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[v, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[v, 2] * p;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[v, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[v, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[v, 2] * r;

            }
            // All 28 cells are multiplied by 1000 after filling, user-supplied ones included, so
            // row 0 derived from a pivot of 5 ends at 7000. Pabs_Nom and Pn_Gen were computed
            // before this step and already include their own factor of 1000.
            for (int v = 0; v < J; v++)
            {
                for (int w = 0; w < I; w++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[v, w] *= 1000;
                }

            }
        }
        #endregion
    }
}
