/*
 * Builds two full-load matrices for three water-source heat pump cases: one for hot water on a
 * groundwater grid, and two for heating, on groundwater and loop grids. The first matrix holds
 * performance and the second absorbed power, with rows following the downstream temperatures and
 * columns the upstream temperatures that each method also returns. When Statut_Donnee is 1, a
 * method copies the user matrices after checking their size, pivot cell and certification codes;
 * when it is 2, it sets only the pivot cell from regulatory values. Every cell still at zero is
 * then filled by scaling the pivot down its column and each row across from that column, so
 * nonzero user values are kept. The absorbed power matrix is finally multiplied by 1000, and all
 * ref outputs are replaced by new arrays on each call.
 */
using System;
using System.Linq;
namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        //*****Pac_Eau_Eau_Nappe_Ecs_SupérieureA70kW
        public void Create_Matrices_Pac_eau_de_nappe_eau_Ecs(String Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Hot-water variant on a 7 x 4 grid. These factors are only ever multiplied into cells
            // still at zero. The fill steps further down decide which cell each factor serves: for
            // example, k51 fills performance row 0 and k3 fills absorbed power row 0.
            double k112 = 0.9; // Facteur rapport COP de 35 à 5?C à COP climatique de 55°C
            double k11 = 1.1; // Facteur rapport COP de 35 à 5?C à COP climatique de 45°C
            double k12 = 1.2; // Facteur rapport COP de 35 à 5?C à COP climatique de 35°C
            double k13 = 1.2; // Facteur rapport COP de 35 à 5?C à COP climatique de 25°C
            double k14 = 1.4; // Facteur rapport COP de 35 à 5?C à COP climatique de 15°C
            double k21 = 0.8;  // Facteur rapport COP de 35 à 15?C à COP climatique de 5°C
            double k31 = 1.6;  // Facteur rapport COP de 35 à 35?C à COP climatique  de 5°C
            double k41 = 0.6; // Facteur rapport COP de 35 à 45?C à COP climatique  de 5°C
            double k51 = 1.8;  // Facteur rapport COP de 35 à 55?C à COP climatique  de 5°C
            double k212 = 1.1;  // Facteur rapport de 35 à 5?C à Pabs climatique de 45°C
            double k122 = 1.2;  // Facteur rapport de 35 à 5?C à Pabs climatique de 35°C
            double k132 = 0.9;  // Facteur rapport de 35 à 5?C à Pabs climatique de 25°C
            double k142 = 1.3;  // Facteur rapport de 35 à 5?C à Pabs climatique de 15°C
            double k2 = 0.8;  // Facteur rapport de 35 à 15?C à Pabs climatique de 5°C
            double k3 = 1.4;  // Facteur rapport de 35 à 35?C à Pabs climatique de 5°C
            double k4 = 0.95;  // Facteur rapport de 35 à 45?C à Pabs climatique de 5°C
            double k5 = 1.05;  // Facteur rapport de 35 à 55?C à Pabs climatique de 5°C
            double k6 = 0.9;
            // Méthode Paragraphe 10.21 Page 234
            Val_Temp_Amont = new double[]{3.5, 8.5, 13.5, 18.5};
            // Row i of both matrices pairs with Val_Temp_Aval[i] and column j with
            // Val_Temp_Amont[j], so the pivot [4,1] used throughout this method is 45 downstream
            // against 8.5 upstream.
            Val_Temp_Aval = new double[] {5, 15, 25, 35, 45, 55, 65 };
            int NbLignes_pivot = Val_Temp_Aval.Length;  // 7
            int NbColonnes_pivot = Val_Temp_Amont.Length; // 4
            // The new arrays start at zero, and zero is the marker the fill steps read as unknown,
            // so a cell receives a derived value only if it is still zero at that point.
            Matrice_Performances = new double[NbLignes_pivot,NbColonnes_pivot];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbLignes_pivot, NbColonnes_pivot];
            // In the user branch, all three input matrices must match the 7 x 4 grid before any
            // element is read, since the fixed indexes used below would otherwise fall outside a
            // smaller array.
            if (Statut_Donnee == 1) // Valeurs utilisateurs ref TH-C_Eau_Nappe_Sup70_V2.2_Validation.docx
            {
                // Each size message embeds the expected count, so a 5-row performance matrix is
                // rejected with the number 7 in the text.
                if (!(Performance.GetLength(0) == NbLignes_pivot)) {throw new InputDataException("La matrice des performances doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21");}
                if (!(Performance.GetLength(1) == NbColonnes_pivot)) {throw new InputDataException("La matrice des performances doit avoir "+ NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21");}
                if (!(Pabs.GetLength(0) == NbLignes_pivot)) {throw new InputDataException("La matrice des puissances absorbées doit avoir "+ NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21");}
                if (!(Pabs.GetLength(1) == NbColonnes_pivot)) {throw new InputDataException("La matrice des puissances absorbées performances doit avoir "+ NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(COR.GetLength(0) == NbLignes_pivot)) {throw new InputDataException("La matrice des indiateurs de certification doit avoir "+ NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21");}
                if (!(COR.GetLength(1) == NbColonnes_pivot)) {throw new InputDataException("La matrice des indiateurs de certification doit avoir "+ NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21");}
                // The pivot cells of Pabs and Performance must be nonzero because every derived
                // cell is a multiple of them; a zero pivot would turn the whole filled column and
                // its rows into zeros.
                if (Pabs[4, 1] == 0) {throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");}
                if (Performance[4, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                double[] Temps_Aval_Pivot;
                double[] Temps_Amont_Pivot;
                // The pivot temperature sets come from the lChoix selectors and are passed, with
                // the grid temperatures, to checkValeursDefauts. A false result for Performance,
                // Pabs or COR stops the method with an InputDataException before anything is
                // copied into the outputs.
                Temps_Aval_Pivot = extractTemps_Aval_Eau_De_Nappe_Eau_Ecs(lChoix_Temps_Aval);
                Temps_Amont_Pivot = extractTemps_Amont_Eau_De_Nappe_Eau_Ecs(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                // The copy is element by element into the newly allocated outputs, so the
                // derating, filling and scaling below leave the caller's Pabs and Performance
                // arrays unchanged.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int y = 0; y < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); y++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, y] = Pabs[i, y];
                } 
                for (int k = 0; k < Matrice_Performances.GetLength(0); k++)
                {
                    for (int l = 0; l < Matrice_Performances.GetLength(1); l++)
                        Matrice_Performances[k, l] = Performance[k, l];
                } 
                // The COR code is read per cell. Code 2 multiplies the copied performance by 0.9,
                // code 1 leaves it as is, and any other code is accepted only where the
                // performance cell is 0. Example: a cell with COP 4 and code 2 becomes 3.6, while
                // the same cell with code 0 throws. Only performance is scaled, never Pabs, and
                // cells filled later inherit any scaling already applied to the pivot they derive
                // from.
                for (int m = 0; m < COR.GetLength(0); m++)
                {
                    for (int n = 0; n < COR.GetLength(1); n++)
                    {
                        if (COR[m, n] == 2) // Paragraphe 10.21 du document méthode conventionnelle
                            Matrice_Performances[m, n] = Matrice_Performances[m, n] * 0.9; // Facteur de 0.85 pour double service n'a pas d'effet en ECS
                        else if (COR[m, n] != 1 && !(Matrice_Performances[m, n] == 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2) // Valeurs réglementaires  ref TH-C_Eau_Nappe_Sup70_V2.2_Validation.docx
            {
                // In the regulatory branch, only the pivot cells are set, and the Pabs,
                // Performance and COR arguments are not read at all; every other cell comes from
                // the fill steps that follow.
                if (!(Val_Pabs == 0))  {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // With Statut_Val_Pivot equal to 1, the pivot COP is 80% of Val_Cop capped at
                // COP_util_max: Val_Cop 4 with a cap of 5 gives min(3.2, 5) = 3.2, and Val_Cop 7
                // gives min(5.6, 5) = 5. Any other status takes 80% of the cap, which is 4.0 here.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[4, 1] = Math.Min(0.8 * Val_Cop, COP_util_max); // Paragraphe 10.21
                }
                else
                    Matrice_Performances[4, 1] = 0.8 * COP_util_max; // Paragraphe 10.21
            }
            // Compléter tes valeurs non connues en prenant les rapports entre c/p Ecs
            if(Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[4, 1] * k51;
            // Column 1 is filled first, each empty cell being the pivot times one factor. With
            // pivot 3.2, row 0 (line above) becomes 3.2 × 1.8 = 5.76 and row 6 becomes 3.2 × 0.6 =
            // 1.92. If Statut_Donnee is neither 1 nor 2, the pivot is still zero, and every filled
            // cell stays zero without any exception being raised.
            if (Matrice_Performances[1, 1] == 0) Matrice_Performances[1, 1] = Matrice_Performances[4, 1] * k31;
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[4, 1] * k14;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * k13;
            if (Matrice_Performances[5, 1] == 0) Matrice_Performances[5, 1] = Matrice_Performances[4, 1] * k21;
            if (Matrice_Performances[6, 1] == 0) Matrice_Performances[6, 1] = Matrice_Performances[4, 1] * k41;
            // This loop must follow the column fill, because columns 0, 2 and 3 of each row are
            // scaled from that row's column 1; run earlier, they would be multiplied from zero.
            // Continuing the example, row 0 gets 5.76 × 0.9 = 5.184, 5.76 × 1.1 = 6.336 and 5.76 ×
            // 1.2 = 6.912.
            for (int o = 0; o < NbLignes_pivot; o++)
            {
                if (Matrice_Performances[o, 0] == 0) Matrice_Performances[o, 0] = Matrice_Performances[o, 1] * k112;
                if (Matrice_Performances[o, 2] == 0) Matrice_Performances[o, 2] = Matrice_Performances[o, 1] * k11;
                if (Matrice_Performances[o, 3] == 0) Matrice_Performances[o, 3] = Matrice_Performances[o, 1] * k12;
            }
            // Compléter tes valeurs non connues en prenant les rapports entre c/p Ecs
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * k3;
            // Absorbed power uses the same two-stage fill with its own factors, each read from the
            // pivot [4,1]. With Val_Pabs 100, rows 0 to 6 of column 1 become 140, 130, 120, 110,
            // pivot, 90 and 80. The statements are not in row order, but since each reads only the
            // pivot, their order does not change the result.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * k122;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * k212;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * k142;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * k132;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * k2;
            // Columns 0, 2 and 3 scale column 1 by 0.95, 1.05 and 0.9, so row 0 ends with 133,
            // 140, 147 and 126.
            for (int q = 0; q < NbLignes_pivot; q++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] * k4;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] * k5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] * k6;
            }
            // This scaling runs last over all 28 cells, user and derived alike, so every absorbed
            // power value is multiplied exactly once, here; row 0 of the example becomes 133000,
            // 140000, 147000 and 126000.
            for (int r = 0; r < NbLignes_pivot; r++)
            {
                for (int s = 0; s < NbColonnes_pivot; s++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[r, s] *= 1000; // Conversion de kW en W
            }
        }

        //*****Pac_eau_Nappe_Cha
        public void Create_Matrices_Pac_eau_de_nappe_eau_Ch(String Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Groundwater heating variant on a 5 x 4 grid with its own factors. Unlike the
            // hot-water variant, the pivot-column fill below is chained: rows 3 and 4 are scaled
            // from the row above rather than from the pivot.
            double k112 = 0.8;
            double k11 = 0.8;
            double k12 = 1.1;
            double k13 = 0.8;
            double k14 = 0.9;
            double k21 = 1.1;
            double k31 = 1.2;
            double k41 = 0.9;
            //Pabs cha
            double k212 = 0.915;
            double k2 = 1.09;
            double k3 = 0.91;
            double k4 = 0.95;
            double k5 = 1.05;
            double k142 = 1.1;
            // Méthode Paragraphe 10.21 Page 234
            Val_Temp_Amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
            // There are five downstream temperatures here, so the pivot [1,1] pairs 32.5
            // downstream with 8.5 upstream.
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            int NbLignes_pivot = Val_Temp_Aval.Length;  // 5
            int NbColonnes_pivot = Val_Temp_Amont.Length; // 4
            Matrice_Performances = new double[NbLignes_pivot, NbColonnes_pivot];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbLignes_pivot, NbColonnes_pivot];
            // The user branch checks the same things as in the hot-water variant, but sized 5 x 4
            // and with its own pair of extract helpers for the pivot temperature sets.
            if (Statut_Donnee == 1) // Valeurs utilisateurs ref TH-C_Eau_Nappe_Sup70_V2.2_Validation.docx
            {
                if (!(Performance.GetLength(0) == NbLignes_pivot)) { throw new InputDataException("La matrice des performances doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(Performance.GetLength(1) == NbColonnes_pivot)) { throw new InputDataException("La matrice des performances doit avoir " + NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(Pabs.GetLength(0) == NbLignes_pivot)) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(Pabs.GetLength(1) == NbColonnes_pivot)) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(COR.GetLength(0) == NbLignes_pivot)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(COR.GetLength(1) == NbColonnes_pivot)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                // The pivot index [1,1] appears in these checks, in the regulatory branch and in
                // every fill step; changing it in one place without the others would derive the
                // matrices from an empty cell.
                if (Pabs[1, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (Performance[1, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                double[] Temps_Aval_Pivot;
                double[] Temps_Amont_Pivot;
                Temps_Aval_Pivot = extractTemps_Aval_Eau_De_Nappe_Eau(lChoix_Temps_Aval);
                Temps_Amont_Pivot = extractTemps_Amont_Eau_De_Nappe_Eau(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int y = 0; y < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); y++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, y] = Pabs[i, y];
                }
                for (int k = 0; k < Matrice_Performances.GetLength(0); k++)
                {
                    for (int l = 0; l < Matrice_Performances.GetLength(1); l++)
                        Matrice_Performances[k, l] = Performance[k, l];
                }
                // COR codes follow the same rule: 2 scales performance by 0.9, 1 keeps it, and any
                // other code is accepted only on a zero performance cell.
                for (int m = 0; m < COR.GetLength(0); m++)
                {
                    for (int n = 0; n < COR.GetLength(1); n++)
                    {
                        if (COR[m, n] == 2) // Paragraphe 10.22 du document méthode conventionnelle
                            Matrice_Performances[m, n] = Matrice_Performances[m, n] * 0.9;
                        else if (COR[m, n] != 1 && !(Matrice_Performances[m, n] == 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2) // Valeurs réglementaires  ref TH-C_Eau_Nappe_Sup70_V2.2_Validation.docx
            {
                // The regulatory pivot goes to [1,1], and Val_Pabs must be nonzero for the
                // absorbed power fill to produce anything.
                if (!(Val_Pabs == 0)) {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // This is the same pivot COP rule as before: min(0.8 × Val_Cop, COP_util_max) for
                // status 1, otherwise 0.8 × COP_util_max.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[1, 1] = Math.Min(0.8 * Val_Cop, COP_util_max); // Paragraphe 10.22
                }
                else
                    Matrice_Performances[1, 1] = 0.8 * COP_util_max; // Paragraphe 10.22
            }
            // Compléter tes valeurs non connues en prenant les rapports entre c/p
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * k12;
            // The column fill is chained. Row 2 is the pivot × 0.8, but row 3 is row 2 × 0.8 and
            // row 4 is row 3 × 0.8, so these statements must stay in this order. With pivot 3.2,
            // rows 0, 2, 3 and 4 become 3.52, 2.56, 2.048 and 1.6384. A user value already present
            // in row 2 or 3 becomes the base for the rows after it.
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[1, 1] * k112;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * k11;
            if (Matrice_Performances[4, 1] == 0) Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * k13;
            // Columns 0, 2 and 3 of each row are column 1 × 0.9, 1.1 and 1.2; row 1 at 3.2 gives
            // 2.88, 3.52 and 3.84.
            for (int o = 0; o < NbLignes_pivot; o++)
            {
                if (Matrice_Performances[o, 0] == 0) Matrice_Performances[o, 0] = Matrice_Performances[o, 1] * k14;
                if (Matrice_Performances[o, 2] == 0) Matrice_Performances[o, 2] = Matrice_Performances[o, 1] * k21;
                if (Matrice_Performances[o, 3] == 0) Matrice_Performances[o, 3] = Matrice_Performances[o, 1] * k31;
            }
            // Compléter tes valeurs non connues en prenant les rapports entre c/p
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * k2;
            // The absorbed power column is chained the same way. With pivot 100, row 0 (line
            // above) is 109, row 2 is 90, row 3 is 90 × 0.915 = 82.35 and row 4 is 82.35 × 0.91 =
            // 74.9385.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * k41;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * k212;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * k3;
            // Columns 0, 2 and 3 scale column 1 by 0.95, 1.05 and 1.1, so row 1 ends with 95, 100,
            // 105 and 110.
            for (int q = 0; q < NbLignes_pivot; q++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] * k4;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] * k5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] * k142;
            }
            // This conversion runs last over all 20 cells, turning row 1 of the example into
            // 95000, 100000, 105000 and 110000.
            for (int r = 0; r < NbLignes_pivot; r++)
            {
                for (int s = 0; s < NbColonnes_pivot; s++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[r, s] *= 1000; // Conversion de kW en W
            }
        }

        //*****Pac_eau_Boucle_Cha
        public void Create_Matrices_Pac_eau_de_boucle_eau_Ch(String Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            // Loop-water heating variant on a 5 x 5 grid. The pivot is [1,2] (32.5 downstream,
            // 18.5 upstream), so the middle column drives the fills, and two columns on each side
            // of it are derived from it.
            double k112 = 0.8;
            double k11 = 0.8;
            double k12 = 1.1;
            double k13 = 0.8;
            double k14 = 0.9;
            double k15 = 1.1;
            double k21 = 0.8;
            double k31 = 1.2;
            double k41 = 0.9;
            //Pabs cha
            double k212 = 0.915;
            double k2 = 1.09;
            double k3 = 0.91;
            double k4 = 0.95;
            double k5 = 1.05;
            double k6 = 0.9;
            double k7 = 1.1;
            // Méthode Paragraphe 10.21 Page 234
            Val_Temp_Amont = new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
            // Because the grid is 5 x 5 here, the size checks below reject a 5 x 4 matrix that the
            // groundwater heating variant would accept.
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            int NbLignes_pivot = Val_Temp_Aval.Length;  // 5
            int NbColonnes_pivot = Val_Temp_Amont.Length; // 5
            Matrice_Performances = new double[NbLignes_pivot, NbColonnes_pivot];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbLignes_pivot, NbColonnes_pivot];
            // The user branch uses the same checks and copy steps as the other variants, with this
            // case's own extract helpers for the pivot temperature sets.
            if (Statut_Donnee == 1) // Valeurs utilisateurs ref TH-C_Eau_Nappe_Sup70_V2.2_Validation.docx
            {
                if (!(Performance.GetLength(0) == NbLignes_pivot)) { throw new InputDataException("La matrice des performances doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(Performance.GetLength(1) == NbColonnes_pivot)) { throw new InputDataException("La matrice des performances doit avoir " + NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(Pabs.GetLength(0) == NbLignes_pivot)) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(Pabs.GetLength(1) == NbColonnes_pivot)) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(COR.GetLength(0) == NbLignes_pivot)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbLignes_pivot + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (!(COR.GetLength(1) == NbColonnes_pivot)) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbColonnes_pivot + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                // The pivot index [1,2] must stay in step with the regulatory branch and every
                // fill step below.
                if (Pabs[1, 2] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (Performance[1, 2] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
                double[] Temps_Aval_Pivot;
                double[] Temps_Amont_Pivot;
                Temps_Aval_Pivot = extractTemps_Aval_Eau_De_Boucle_Eau_Ch(lChoix_Temps_Aval);
                Temps_Amont_Pivot = extractTemps_Amont_Eau_De_Boucle_Eau_Ch(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_Pivot, Temps_Amont_Pivot))
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int y = 0; y < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); y++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, y] = Pabs[i, y];
                }
                for (int k = 0; k < Matrice_Performances.GetLength(0); k++)
                {
                    for (int l = 0; l < Matrice_Performances.GetLength(1); l++)
                        Matrice_Performances[k, l] = Performance[k, l];
                }
                for (int m = 0; m < COR.GetLength(0); m++)
                {
                    for (int n = 0; n < COR.GetLength(1); n++)
                    {
                        // COR codes follow the same rule: 2 scales performance by 0.9, 1 keeps it,
                        // and any other code is accepted only on a zero performance cell.
                        if (COR[m, n] == 2) // Paragraphe 10.22 du document méthode conventionnelle
                            Matrice_Performances[m, n] = Matrice_Performances[m, n] * 0.9;
                        else if (COR[m, n] != 1 && !(Matrice_Performances[m, n] == 0))
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2) // Valeurs réglementaires  ref TH-C_Eau_Nappe_Sup70_V2.2_Validation.docx
            {
                // The regulatory pivot goes to [1,2]; a zero Val_Pabs throws before the COP is
                // considered.
                if (!(Val_Pabs == 0))
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Val_Pabs;
                }
                else
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                // This is the same pivot COP rule: Val_Cop 4 with a cap of 5 gives 3.2, and status
                // other than 1 gives 0.8 × 5 = 4.0.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[1, 2] = Math.Min(0.8 * Val_Cop, COP_util_max); // Paragraphe 10.24
                }
                else
                    Matrice_Performances[1, 2] = 0.8 * COP_util_max; // Paragraphe 10.24
            }

            // Compléter tes valeurs non connues en prenant les rapports entre c/p
            if (Matrice_Performances[0, 2] == 0) Matrice_Performances[0, 2] = Matrice_Performances[1, 2] * k12;
            // The chained column 2 fill uses the same factors as the groundwater heating variant:
            // pivot 3.2 gives 3.52 for row 0 (line above), then 2.56, 2.048 and 1.6384 for rows 2
            // to 4, so the order must stay as written.
            if (Matrice_Performances[2, 2] == 0) Matrice_Performances[2, 2] = Matrice_Performances[1, 2] * k112;
            if (Matrice_Performances[3, 2] == 0) Matrice_Performances[3, 2] = Matrice_Performances[2, 2] * k11;
            if (Matrice_Performances[4, 2] == 0) Matrice_Performances[4, 2] = Matrice_Performances[3, 2] * k13;
            // Four cells per row are derived from column 2, by 0.8, 0.9, 1.1 and 1.2 for columns
            // 0, 1, 3 and 4; row 1 at 3.2 gives 2.56, 2.88, 3.52 and 3.84.
            for (int o = 0; o < NbLignes_pivot; o++)
            {
                if (Matrice_Performances[o, 0] == 0) Matrice_Performances[o, 0] = Matrice_Performances[o, 2] * k21;
                if (Matrice_Performances[o, 1] == 0) Matrice_Performances[o, 1] = Matrice_Performances[o, 2] * k14;
                if (Matrice_Performances[o, 3] == 0) Matrice_Performances[o, 3] = Matrice_Performances[o, 2] * k15;
                if (Matrice_Performances[o, 4] == 0) Matrice_Performances[o, 4] = Matrice_Performances[o, 2] * k31;
            }
            // Compléter tes valeurs non connues en prenant les rapports entre c/p
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] * k2;
            // The absorbed power chain from pivot 100 gives 109 for row 0 (line above), then 90,
            // 82.35 and 74.9385 for rows 2 to 4.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] * k41;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] * k212;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * k3;
            // Columns 0, 1, 3 and 4 scale column 2 by 0.9, 0.95, 1.05 and 1.1, so row 1 ends with
            // 90, 95, 100, 105 and 110.
            for (int q = 0; q < NbLignes_pivot; q++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] * k6;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] * k4;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] * k5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[q, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[q, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[q, 2] * k7;
            }
            // This conversion runs last over all 25 cells, so row 1 of the example becomes 90000
            // through 110000.
            for (int r = 0; r < NbLignes_pivot; r++)
            {
                for (int s = 0; s < NbColonnes_pivot; s++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[r, s] *= 1000; // Conversion de kW en W
            }
        }
    }
}
