/*
 * Builds grids for several heat pump configurations and hands them back through ref parameters,
 * together with their temperature axes. The grids hold hot-water efficiency, or performance and
 * full-load absorbed power, with rows indexed by downstream temperature and columns by upstream
 * temperature. Each method allocates fresh zero-filled grids and either writes one pivot cell from
 * a status code or validates and copies caller matrices. It then fills every cell still at zero by
 * multiplying an already-set cell by a fixed coefficient. Zero therefore means "not yet set", and
 * the fills are ordered so each source is set before it is read. The groundwater methods end by
 * scaling power from kW to W.
 */
using System;
using System.Linq;

namespace RE2020.Extensions {
    public partial class Outils_Prepro_Generateur {

        /// <summary>
        /// méthode de création de la matrice des efficacités en ECS pour les configurations libres PAC Air exterieur  air recyclé avec chauffage optionnel
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Ch(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul) {
            // The pivot sits at row 3, column 3, which is downstream 20 and upstream 7 on the axes
            // built below. Every other cell is derived from it, directly or through a chain, so
            // these two indices anchor the whole grid.
            int Col_ECS = 3;
            int Line_ECS = 3;
            // With these values, columns 0, 1 and 2 end up at zero and column 4 copies column 3 in
            // each row. For a pivot of 2.7, every row reads 0, 0, 0, 2.7, 2.7.
            double Coef_Eff_ECS_10_T0_m15 = 0; double Coef_Eff_ECS_10_T0_p2 = 0; double Coef_Eff_ECS_10_T0_p7 = 0; double Coef_Eff_ECS_10_T0_p20 = 1; double Coef_Eff_ECS_10_T0_p24 = 1;
            // These factors only act on column 3 of the non-pivot rows. Since all of them are 1,
            // column 3 holds the pivot in every row.
            double Coef_Eff_ECS_10_T0_p20_p10 = 1; double Coef_Eff_ECS_10_T0_p20_p15 = 1; double Coef_Eff_ECS_10_T0_p20_p25 = 1;

            // This five-value upstream axis indexes the columns. The caller gets this new array
            // back in place of whatever it passed in.
            Val_Temp_Amont = new double[] { -15, -7, 5, 7, 20 };  // Nomenclature définies dans Norme 33041:2015
            // Slot 1 is overwritten with the caller's temperature, so the returned axis varies per
            // call. Only the value changes; the column positions used below stay the same.
            Val_Temp_Amont[1] = aTheta_am_moteur_seul;

            // This five-value downstream axis indexes the rows, giving a 5 × 5 grid.
            Val_Temp_Aval = new double[] { 5, 10, 15, 20, 25 }; // Nomenclature définies dans Norme 33041:2015
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            // A new all-zero grid replaces any matrix the caller passed. The status chain below
            // writes only the pivot. Status 0 gives 0.8 × maximum. Status 1 gives the smaller of
            // 0.8 × pivot and maximum; a pivot of 4 with a maximum of 3 gives min(3.2, 3) = 3.
            // Status 2 gives 0.9 × pivot and status 3 gives the pivot unchanged. Any other status
            // throws before anything else is filled.
            Matrice_Eff_ECS = new double[nb_Temp_Aval, nb_Temp_amont];

            // Saisie de la valeur pivot de l'efficacité en ECS
            if (Statut_Donnee == 0) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = 0.8 * Eff_ECS_util_max; } // Valeur maximale observée dans le CEPF + sécurité 20%
            else if (Statut_Donnee == 1) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); }  // Valeur maximale observée dans le CEPF + sécurité 20% ou Valeur du producteur - sécurité 20 % non utilisée
            else if (Statut_Donnee == 2) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot * 0.9; }  // Valeur du producteur sup ou égale à la norme EN 16147 - sécurité 10%
            else if (Statut_Donnee == 3) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot; }   // Valeur du producteur superieur a la norme EN 16147
            else { throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise."); }

            // Traitement des températures aval configurables pour la Temperature amont pivot
            if (Matrice_Eff_ECS[0, 3] == 0) Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[3, 3] * Coef_Eff_ECS_10_T0_p20_p10;
            // Together with the statement above, these fills copy the pivot into rows 0, 1, 2 and
            // 4 of column 3. They run before the row loop because the loop reads column 3 in every
            // row. If the pivot is zero, for example status 0 with a maximum of 0, every product
            // is zero and the whole grid stays zero.
            if (Matrice_Eff_ECS[1, 3] == 0) Matrice_Eff_ECS[1, 3] = Matrice_Eff_ECS[3, 3] * Coef_Eff_ECS_10_T0_p20_p15;
            if (Matrice_Eff_ECS[2, 3] == 0) Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[3, 3] * Coef_Eff_ECS_10_T0_p20;
            if (Matrice_Eff_ECS[4, 3] == 0) Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[3, 3] * Coef_Eff_ECS_10_T0_p20_p25;

            // For each downstream row, columns 1, 2 and 4 are derived from column 3, then column 0
            // from column 1.
            for (int i = 0; i < nb_Temp_Aval; i++) {
                if (Matrice_Eff_ECS[i, 1] == 0) Matrice_Eff_ECS[i, 1] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p7;
                if (Matrice_Eff_ECS[i, 2] == 0) Matrice_Eff_ECS[i, 2] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p2;
                if (Matrice_Eff_ECS[i, 4] == 0) Matrice_Eff_ECS[i, 4] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p24;
                // This fill must stay after the column 1 fill in the same iteration, because it
                // reads column 1. Moved earlier, it would read a cell that is still zero.
                if (Matrice_Eff_ECS[i, 0] == 0) Matrice_Eff_ECS[i, 0] = Matrice_Eff_ECS[i, 1] * Coef_Eff_ECS_10_T0_m15;
            }
        }
        /// <summary>
        /// méthode de création de la matrice des efficacités en ECS pour les configurations libres PAC Air exterieur  air recyclé sans chauffage
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Fr(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont) {
            // The pivot sits at row 1, column 3, which is downstream 27 and upstream 35 on the
            // axes below.
            int Col_ECS = 3;
            int Line_ECS = 1;
            // Every coefficient in this method is 1, so the fill reproduces the pivot in every
            // cell. A pivot of 2.5 yields a 4 × 5 grid filled with 2.5.
            double Coef_Eff_ECS_10_T0_m15 = 1; double Coef_Eff_ECS_10_T0_p2 = 1; double Coef_Eff_ECS_10_T0_p7 = 1; double Coef_Eff_ECS_10_T0_p24 = 1;
            double Coef_Eff_ECS_10_T0_p20_p10 = 1; double Coef_Eff_ECS_10_T0_p20_p25 = 1; double Coef_Eff_ECS_10_T0_p20_p35 = 1;

            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 }; // Nomenclature définies dans Norme 33041:2015
            // There are only four downstream values, so the grid has 4 rows and 5 columns. Row
            // index 3 used below is the last row.
            Val_Temp_Aval = new double[] { 22, 27, 32, 37 }; // Nomenclature définies dans Norme 33041:2015
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            // A new all-zero grid is created. The same status chain as the heated variant writes
            // the pivot, but into row 1.
            Matrice_Eff_ECS = new double[nb_Temp_Aval, nb_Temp_amont];

            // Saisie de la valeur pivot de l'efficacité en ECS
            if (Statut_Donnee == 0) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = 0.8 * Eff_ECS_util_max; } // Valeur maximale observée dans le CEPF + sécurité 20%
            else if (Statut_Donnee == 1) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); }  // Valeur maximale observée dans le CEPF + sécurité 20% ou Valeur du producteur - sécurité 20 % non utilisée
            else if (Statut_Donnee == 2) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot * 0.9; }  // Valeur du producteur sup ou égale à la norme EN 16147 - sécurité 10%
            else if (Statut_Donnee == 3) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot; }   // Valeur du producteur superieur a la norme EN 16147
            else { throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise."); }

            // Traitement des températures aval configurables pour la Temperature amont pivot
            if (Matrice_Eff_ECS[0, 3] == 0) Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[Line_ECS, 3] * Coef_Eff_ECS_10_T0_p20_p10;
            // These fills read the pivot through Line_ECS and cover rows 0, 2 and 3 of column 3.
            // All of them must finish before the loop, which reads column Col_ECS in every row.
            if (Matrice_Eff_ECS[2, 3] == 0) Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[Line_ECS, 3] * Coef_Eff_ECS_10_T0_p20_p25;
            if (Matrice_Eff_ECS[3, 3] == 0) Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[Line_ECS, 3] * Coef_Eff_ECS_10_T0_p20_p35;

            // Per row, columns 1, 2 and 4 come from column Col_ECS, and column 0 comes from column
            // 1.
            for (int i = 0; i < nb_Temp_Aval; i++) {
                if (Matrice_Eff_ECS[i, 1] == 0) Matrice_Eff_ECS[i, 1] = Matrice_Eff_ECS[i, Col_ECS] * Coef_Eff_ECS_10_T0_p7;
                // Column 0 is filled only after column 1 in the same iteration, since it
                // multiplies column 1.
                if (Matrice_Eff_ECS[i, 0] == 0) Matrice_Eff_ECS[i, 0] = Matrice_Eff_ECS[i, 1] * Coef_Eff_ECS_10_T0_m15;
                if (Matrice_Eff_ECS[i, 2] == 0) Matrice_Eff_ECS[i, 2] = Matrice_Eff_ECS[i, Col_ECS] * Coef_Eff_ECS_10_T0_p2;
                if (Matrice_Eff_ECS[i, 4] == 0) Matrice_Eff_ECS[i, 4] = Matrice_Eff_ECS[i, Col_ECS] * Coef_Eff_ECS_10_T0_p24;
            }
        }

        /// <summary>
        /// méthode de création de la matrice des efficacités en ECS pour les configurations Pac air motorisé sur un échangeur à eau avec chauffage optionnel
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_eau_Ch(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul) {
            // The pivot sits at row 1, column 3, which is downstream 32.5 and upstream 7 on the
            // axes below.
            int Col_ECS = 3;
            int Line_ECS = 1;

            // Columns 1 and 2 get coefficient 0, while columns 4 and 0 get 1. Column 0 is derived
            // from the zero column 1, so only columns 3 and 4 carry the pivot. For a pivot of 3,
            // each row reads 0, 0, 0, 3, 3.
            double Coef_Eff_ECS_10_T0_m15 = 1; double Coef_Eff_ECS_10_T0_p2 = 0; double Coef_Eff_ECS_10_T0_p7 = 0; double Coef_Eff_ECS_10_T0_p24 = 1;
            double Coef_Eff_ECS_10_T0_p20_p15 = 1; double Coef_Eff_ECS_10_T0_p20_p20 = 1; double Coef_Eff_ECS_10_T0_p20_p25 = 1; double Coef_Eff_ECS_10_T0_p20_p35 = 1;

            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };  // Nomenclature définies dans Norme 33041:2015
            // As in the heated air-recycled variant, slot 1 of the upstream axis takes the
            // caller's temperature.
            Val_Temp_Amont[1] = aTheta_am_moteur_seul;

            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 }; // Nomenclature définies dans Norme 33041:2015
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            // A new 5 × 5 all-zero grid is created, and the same status chain writes the pivot at
            // row 1, column 3.
            Matrice_Eff_ECS = new double[nb_Temp_Aval, nb_Temp_amont];

            // Saisie de la valeur pivot de l'efficacité en ECS
            if (Statut_Donnee == 0) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = 0.8 * Eff_ECS_util_max; } // Valeur maximale observée dans le CEPF + sécurité 20%
            else if (Statut_Donnee == 1) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); }  // Valeur maximale observée dans le CEPF + sécurité 20% ou Valeur du producteur - sécurité 20 % non utilisée
            else if (Statut_Donnee == 2) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot * 0.9; }  // Valeur du producteur sup ou égale à la norme EN 16147 - sécurité 10%
            else if (Statut_Donnee == 3) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot; }   // Valeur du producteur superieur a la norme EN 16147
            else { throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise."); }

            // Traitement des températures aval configurables pour la Temperature amont pivot
            if (Matrice_Eff_ECS[2, 3] == 0) Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[1, 3] * Coef_Eff_ECS_10_T0_p20_p20;
            // Together with the statement above, column 3 is filled as a chain: row 2 from the
            // pivot, then row 3 from row 2, row 0 from the pivot, and row 4 from row 3. Row 2 must
            // precede row 3, and row 3 must precede row 4; otherwise a zero source leaves the cell
            // at zero.
            if (Matrice_Eff_ECS[3, 3] == 0) Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[2, 3] * Coef_Eff_ECS_10_T0_p20_p25;
            if (Matrice_Eff_ECS[0, 3] == 0) Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[1, 3] * Coef_Eff_ECS_10_T0_p20_p15;
            // This fill reads row 3, which is set two statements earlier. With every factor at 1,
            // column 3 stays uniform down the rows.
            if (Matrice_Eff_ECS[4, 3] == 0) Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[3, 3] * Coef_Eff_ECS_10_T0_p20_p35;


            // The per-row derivation matches the heated air-recycled variant: columns 1, 2 and 4
            // come from column 3, then column 0 from column 1.
            for (int i = 0; i < nb_Temp_Aval; i++) {
                if (Matrice_Eff_ECS[i, 1] == 0) Matrice_Eff_ECS[i, 1] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p7;
                if (Matrice_Eff_ECS[i, 2] == 0) Matrice_Eff_ECS[i, 2] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p2;
                if (Matrice_Eff_ECS[i, 4] == 0) Matrice_Eff_ECS[i, 4] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p24;
                if (Matrice_Eff_ECS[i, 0] == 0) Matrice_Eff_ECS[i, 0] = Matrice_Eff_ECS[i, 1] * Coef_Eff_ECS_10_T0_m15;
            }
        }

        /// <summary>
        /// méthode de création de la matrice des efficacités en ECS pour les configurations Pac air motorisé sur un échangeur à eau sans chauffage
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_eau_Fr(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont) {
            // The pivot sits at row 1, column 3, which is downstream 9.5 and upstream 35.
            int Col_ECS = 3;
            int Line_ECS = 1;

            double Coef_Eff_ECS_10_T0_m15 = 1; double Coef_Eff_ECS_10_T0_p2 = 1; double Coef_Eff_ECS_10_T0_p7 = 1; double Coef_Eff_ECS_10_T0_p24 = 1;
            // Column 3 varies by row through these factors. The column coefficients above are all
            // 1, so each row is constant across its five cells.
            double Coef_Eff_ECS_10_T0_p20_p10 = 0.97; double Coef_Eff_ECS_10_T0_p20_p20 = 1.01; double Coef_Eff_ECS_10_T0_p20_p25 = 1.01; double Coef_Eff_ECS_10_T0_p20_p35 = 1.01;

            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 }; // Nomenclature définies dans Norme 33041:2015
            Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 }; // Nomenclature définies dans Norme 33041:2015
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            // A new 5 × 5 all-zero grid is created, and the same status chain writes the pivot at
            // row 1, column 3.
            Matrice_Eff_ECS = new double[nb_Temp_Aval, nb_Temp_amont];

            // Saisie de la valeur pivot de l'efficacité en ECS
            if (Statut_Donnee == 0) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = 0.8 * Eff_ECS_util_max; } // Valeur maximale observée dans le CEPF + sécurité 20%
            else if (Statut_Donnee == 1) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); }  // Valeur maximale observée dans le CEPF + sécurité 20% ou Valeur du producteur - sécurité 20 % non utilisée
            else if (Statut_Donnee == 2) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot * 0.9; }  // Valeur du producteur sup ou égale à la norme EN 16147 - sécurité 10%
            else if (Statut_Donnee == 3) { Matrice_Eff_ECS[Line_ECS, Col_ECS] = Eff_ECS_pivot; }   // Valeur du producteur superieur a la norme EN 16147
            else { throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise."); }

            // Traitement des températures aval configurables pour la Temperature amont pivot
            if (Matrice_Eff_ECS[0, 3] == 0) Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[1, 3] * Coef_Eff_ECS_10_T0_p20_p10;
            // This continues the column 3 chain. With a pivot of 3.0: row 0 is 3.0 × 0.97 = 2.91
            // and row 2 is 3.0 × 1.01 = 3.03. Row 3 is 3.03 × 1.01 = 3.0603 and row 4 is 3.0603 ×
            // 1.01 ≈ 3.0909. Rows 3 and 4 compound on the row before, so this order must hold.
            if (Matrice_Eff_ECS[2, 3] == 0) Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[1, 3] * Coef_Eff_ECS_10_T0_p20_p20;
            if (Matrice_Eff_ECS[3, 3] == 0) Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[2, 3] * Coef_Eff_ECS_10_T0_p20_p25;
            if (Matrice_Eff_ECS[4, 3] == 0) Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[3, 3] * Coef_Eff_ECS_10_T0_p20_p35;

            // Within a row, the fill runs leftwards from column 3: column 2 from 3, column 1 from
            // 2, column 0 from 1, and column 4 from 3. Reordering the first three would read zero
            // cells. In the example, row 0 becomes 2.91 in all five columns.
            for (int i = 0; i < nb_Temp_Aval; i++) {
                if (Matrice_Eff_ECS[i, 2] == 0) Matrice_Eff_ECS[i, 2] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p2;
                if (Matrice_Eff_ECS[i, 1] == 0) Matrice_Eff_ECS[i, 1] = Matrice_Eff_ECS[i, 2] * Coef_Eff_ECS_10_T0_p7;
                if (Matrice_Eff_ECS[i, 0] == 0) Matrice_Eff_ECS[i, 0] = Matrice_Eff_ECS[i, 1] * Coef_Eff_ECS_10_T0_m15;
                if (Matrice_Eff_ECS[i, 4] == 0) Matrice_Eff_ECS[i, 4] = Matrice_Eff_ECS[i, 3] * Coef_Eff_ECS_10_T0_p24;
            }
        }

        /// <summary>
        /// méthode de création de la matrice des performances et des puissances absorbées à pleine charge pour les configurations Pac MG eau de nappe eau ECS
        /// </summary>
        public void Create_Matrices_Pac_eau_de_nappe_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont) {
            // These performance factors are applied relative to the pivot at row 4, column 1,
            // which is downstream 45 and upstream 8.5. The fill statements below decide which
            // factor reaches which cell, whatever the names suggest.
            double coef_T0p20_p10 = 0.9;
            double coef_T0p20_p15 = 1.1;
            double coef_T0p20_p20 = 1.2;
            double coef_T0p20_p25 = 1.2;
            double coef_T0p20_p35 = 1.4;
            double coef_T0p20_m15 = 0.8;
            double coef_T0p20_p2 = 1.6;
            double coef_T0p20_p7 = 0.6;
            double coef_T0p20_p24 = 1.8;

            // These absorbed-power factors fill column 1 of the other rows from the power pivot.
            double Coeff_Pabs_T0p20_p2 = 1.1;
            double Coeff_Pabs_T0p20_p7 = 1.2;
            double Coeff_Pabs_T0p20_p25 = 0.9;
            double Coeff_Pabs_T0p20_m15 = 1.3;
            double Coeff_Pabs_T0p20_p35 = 0.8;
            double Coeff_Pabs_T0p20_p10 = 1.4;

            // These factors spread column 1 of each power row into columns 0, 2 and 3.
            double Coeff_Incert_Pabs_T0p20_p10 = 0.95;
            double Coeff_Incert_Pabs_T0p20_p15 = 1.05;
            double Coeff_Incert_Pabs_T0p20_m15 = 0.9;

            // The four upstream and seven downstream values give 7 × 4 grids. These fixed axes are
            // also what checkValeursDefauts receives below.
            Val_Temp_Amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[nb_Temp_Aval, nb_Temp_amont]; //tableau[7,4]
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nb_Temp_Aval, nb_Temp_amont]; //tableau[7,4]

            //saisie de la valeur pivot des matrices des puissances absorbées et des performances
            if (Statut_Donnee == 1) {
                #region vérification des saisies
                // Under status 1 the caller supplies whole matrices. Performance, Pabs and COR
                // must each be exactly 7 × 4, and both pivot cells at [4, 1] must be non-zero.
                // Otherwise an InputDataException is thrown before anything is copied.
                if (Performance.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Performance.GetLength(1) != nb_Temp_amont) { throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs.GetLength(1) != nb_Temp_amont) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (COR.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (COR.GetLength(1) != nb_Temp_amont) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs[4, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (Performance[4, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }

                // These helpers turn the caller's choice codes into downstream and upstream
                // temperature sets. Each matrix is then checked against those sets and the fixed
                // axes, and a false result throws.
                double[] aTemp_Aval = extractTemps_Aval_Eau_De_Nappe_Eau_Ecs(lChoix_Temps_Aval);
                double[] aTemp_Amont = extractTemps_Amont_Eau_De_Nappe_Eau_Ecs(lChoix_Temps_Amont);

                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                #endregion
                #region extractions des matrice declarées en dur 
                // Power values are copied as supplied. The size checks above guarantee the indices
                // line up.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];

                }
                //transformation des valeurs de la matrice des performances en fonction des conditions du hors domaine
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }
                // This applies the certification codes per cell. Code 2 lowers that performance by
                // 10%, so 4.0 becomes 3.6, and code 1 keeps it. Any other code throws unless the
                // performance cell is zero. This runs before the derivation, so derived cells
                // inherit a reduced pivot.
                for (int i = 0; i < COR.GetLength(0); i++) {
                    for (int j = 0; j < COR.GetLength(1); j++) {
                        if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0.0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
                #endregion
            }
            else if (Statut_Donnee == 2) {
                #region transformation des valeurs saisies dans la matrice des puissances absorbées et des performances
                // Under status 2 only pivot values are entered. A zero absorbed power throws.
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                //Transformation de la valeur de l'efficacité en ECS: EN CHAUFFAGE uniquement cette valeur pivot est pris en compte
                if (Statut_Val_Pivot == 1) {
                    // When Statut_Val_Pivot is 1, the declared COP must be non-zero and is capped:
                    // 0.8 × 5 = 4 against a maximum of 3.5 gives 3.5. Otherwise the pivot is 0.8 ×
                    // COP_util_max.
                    if (Val_Cop == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[4, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else { Matrice_Performances[4, 1] = 0.8 * COP_util_max; }
                #endregion
            }
            //calcul des matrices des performances et des puissances absorbées inconnus
            //température amont 0p20
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[4, 1] * coef_T0p20_p24;
            // Together with the statement above, column 1 of every other row is derived from pivot
            // row 4. From a pivot of 3.0, rows 0 to 6 read 5.4, 4.8, 4.2, 3.6, 3.0, 2.4, 1.8.
            // Non-zero cells supplied under status 1 are kept. A Statut_Donnee other than 1 or 2
            // leaves the pivot at zero, so every derived cell stays zero.
            if (Matrice_Performances[1, 1] == 0) Matrice_Performances[1, 1] = Matrice_Performances[4, 1] * coef_T0p20_p2;
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[4, 1] * coef_T0p20_p35;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * coef_T0p20_p20;
            if (Matrice_Performances[5, 1] == 0) Matrice_Performances[5, 1] = Matrice_Performances[4, 1] * coef_T0p20_m15;
            if (Matrice_Performances[6, 1] == 0) Matrice_Performances[6, 1] = Matrice_Performances[4, 1] * coef_T0p20_p7;
            //températures aval Tot et Eco: 
            for (int i = 0; i < nb_Temp_Aval; i++) {
                // Each row then spreads from column 1: × 0.9 into column 0, × 1.1 into column 2
                // and × 1.2 into column 3. Row 4 of the example becomes 2.7, 3.0, 3.3, 3.6. Column
                // 1 must be complete first, which is why the pivot-column fills precede this loop.
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * coef_T0p20_p10;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * coef_T0p20_p15;
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 1] * coef_T0p20_p25;
            }

            //matrice Pabs
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coeff_Pabs_T0p20_p10;
            // Together with the statement above, power column 1 is derived from the pivot at row
            // 4. For 2 kW, rows 0 to 6 read 2.8, 2.6, 2.4, 2.2, 2.0, 1.8, 1.6.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coeff_Pabs_T0p20_m15;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coeff_Pabs_T0p20_p7;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coeff_Pabs_T0p20_p2;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coeff_Pabs_T0p20_p25;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Coeff_Pabs_T0p20_p35;

            for (int i = 0; i < nb_Temp_Aval; i++) {
                // Each power row spreads from column 1 by × 0.95, × 1.05 and × 0.9. Row 4 of the
                // example becomes 1.9, 2.0, 2.1, 1.8.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_p10;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_p15;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_m15;
            }

            //passage des puissances en kW en W
            for (int i = 0; i < nb_Temp_Aval; i++) {
                // This runs last, so all derivation above works in kW. Every power cell is
                // multiplied, caller-supplied ones included, so 2 becomes 2000. The performance
                // grid is not scaled.
                for (int j = 0; j < nb_Temp_amont; j++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
            }
        }


        /// <summary>
        /// méthode de création de la matrice des performances et des puissances absorbées à pleine charge pour les configurations Pac MG eau de nappe eau chauffage
        /// </summary>
        public void Create_Matrices_Pac_eau_de_nappe_eau_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont) {
            // These are the heating-variant performance factors. The pivot is at row 1, column 1,
            // which is downstream 32.5 and upstream 8.5.
            double Coeff_Perf_HDO_PAC_EU_NAPPE_CH_35_T0p20 = 0.8;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_23_T0p20 = 0.8;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_32p5_T0p20 = 1.1;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_42p5_T0p20 = 0.8;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_51_T0p20 = 0.9;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_60_T0p20 = 1.1;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_m15_T0p20 = 1.2;

            // These factors fill power column 1 of the other rows, partly in a chain, as the fills
            // below show.
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_60_T0p20 = 1.1;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_m15_T0p20 = 1.09;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p2_T0p20 = 0.9;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p7_T0p20 = 0.915;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p24_T0p20 = 0.91;

            // These factors, along with the first one above, spread power column 1 into columns 0,
            // 2 and 3.
            double Coeff_Incert_Pabs_T0p20_32p5 = 1.05;
            double Coeff_Incert_Pabs_T0p20_42p5 = 0.95;

            Val_Temp_Amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
            // There are five downstream values, so the grids are 5 × 4 and the pivot row is 1, not
            // 4 as in the hot-water variant.
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            Matrice_Performances = new double[nb_Temp_Aval, nb_Temp_amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nb_Temp_Aval, nb_Temp_amont];

            //saisie de la valeur pivot des matrices des puissances absorbées et des performances
            if (Statut_Donnee == 1) {
                #region vérification des saisies
                // Validation is the same as in the hot-water variant, but both pivot cells checked
                // are at [1, 1].
                if (Performance.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Performance.GetLength(1) != nb_Temp_amont) { throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs.GetLength(1) != nb_Temp_amont) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (COR.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (COR.GetLength(1) != nb_Temp_amont) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs[1, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (Performance[1, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }

                // The heating helpers supply the temperature sets here, not the hot-water helpers.
                double[] aTemp_Aval = extractTemps_Aval_Eau_De_Nappe_Eau(lChoix_Temps_Aval);
                double[] aTemp_Amont = extractTemps_Amont_Eau_De_Nappe_Eau(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                #endregion
                #region extractions des matrice declarées en dur 
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];

                }
                //transformation des valeurs de la matrice des performances en fonction des conditions du hors domaine
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }

                // The same certification rule applies: code 2 takes 10% off, code 1 keeps the
                // value, and other codes throw on non-zero cells.
                for (int i = 0; i < COR.GetLength(0); i++) {
                    for (int j = 0; j < COR.GetLength(1); j++) {
                        if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0.0) throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

                    }
                }
                #endregion
            }
            else if (Statut_Donnee == 2) {
                #region transformation des valeurs saisies dans la matrice des puissances absorbées et des performances
                // Under status 2 only the pivots are set, here at row 1, column 1. A zero power
                // throws.
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Val_Pabs;
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                //Transformation de la valeur de l'efficacité en ECS: EN CHAUFFAGE uniquement cette valeur pivot est pris en compte
                if (Statut_Val_Pivot == 1) {
                    if (Val_Cop == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The same cap applies: the smaller of 0.8 × declared COP and COP_util_max.
                    Matrice_Performances[1, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else {
                    // Without a declared COP, the pivot is 0.8 × COP_util_max; a maximum of 5
                    // gives 4.
                    Matrice_Performances[1, 1] = 0.8 * COP_util_max;
                }
                #endregion
            }
            //matrice Performance
            //Températures amont: matrice Min et Max
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_32p5_T0p20;
            // Together with the statement above, column 1 is filled downward. Rows 0 and 2 come
            // from the pivot, row 3 from row 2, and row 4 from row 3. From a pivot of 4.0, rows 0
            // to 4 read 4.4, 4.0, 3.2, 2.56, 2.048, so rows 2, 3 and 4 must be filled in that
            // order.
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[1, 1] * Coeff_Perf_HDO_PAC_EU_NAPPE_CH_35_T0p20;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_23_T0p20;
            if (Matrice_Performances[4, 1] == 0) Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_42p5_T0p20;

            //Températures aval: 32.5°C minimale, 51°C minimale et 60°C minimale
            for (int i = 0; i < nb_Temp_Aval; i++) {
                // Each row spreads from column 1 by × 0.9, × 1.1 and × 1.2. Row 1 of the example
                // becomes 3.6, 4.0, 4.4, 4.8.
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_51_T0p20;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_60_T0p20;
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_m15_T0p20;
            }
            //matrice de Pabs
            //températures amont: config RT 2012 recommandée et CEP Min et Max
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_m15_T0p20;
            // Together with the statement above, power column 1 chains the same way. Rows 0 and 2
            // come from the pivot, row 3 from row 2, and row 4 from row 3. For 2 kW, rows 0 to 4
            // read 2.18, 2.0, 1.8, 1.647, about 1.4988.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p2_T0p20;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p7_T0p20;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p24_T0p20;

            //température aval
            for (int i = 0; i < nb_Temp_Aval; i++) {
                // Power rows spread from column 1 by × 0.95, × 1.05 and × 1.1. Row 1 of the
                // example becomes 1.9, 2.0, 2.1, 2.2.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_42p5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_32p5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_60_T0p20;
            }
            // The kW to W conversion happens last, over every cell, as in the hot-water variant.
            for (int i = 0; i < nb_Temp_Aval; i++) {
                for (int j = 0; j < nb_Temp_amont; j++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
            }
        }
    }
}
