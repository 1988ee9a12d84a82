/*
 * Builds the full-load performance matrix and the full-load absorbed-power matrix of a
 * groundwater-to-water heat pump in heating, on a fixed grid of 5 downstream by 4 upstream
 * temperatures. The caller chooses through Statut_Donnee what it supplies. With 1 it gives whole
 * matrices, which are checked for size, pivot and unused cells, and COR flags can lower
 * performance. With 2 it gives only the pivot values. In both cases the cells still at zero are
 * then filled from pivot cell [1,1] by fixed coefficients, column 1 first and the other columns
 * from it, and the absorbed powers are finally multiplied by 1000; the temperature vectors and
 * both matrices come back through ref parameters as new arrays.
 */
using System;

namespace RE2020
{
    // Heat-pump matrices for groundwater-to-water machines in heating: the RE2020 method as it
    // stands in the extension library (073_RE2020, Outils_Prepro_Generateur.Eff_ECS_Pac_Nappe.cs), which this
    // engine calls from Generateur_Thermo_Elec_Chauffage and Prepro_Generateur_Service.Thermodynamique_Elec.
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// méthode de création de la matrice des performances et des puissances absorbées à pleine charge pour les configurations Pac MG eau de nappe eau chauffage
        /// </summary>
        public void Create_Matrices_Pac_eau_de_nappe_eau_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont) {
            // Each zero cell in the fill-in steps below becomes a neighbouring cell times one of
            // these coefficients, so changing a value here changes every cell derived after it in
            // the chain.
            double Coeff_Perf_HDO_PAC_EU_NAPPE_CH_35_T0p20 = 0.8;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_23_T0p20 = 0.8;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_32p5_T0p20 = 1.1;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_42p5_T0p20 = 0.8;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_51_T0p20 = 0.9;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_60_T0p20 = 1.1;
            double Coeff_Perf_Norm_PAC_EU_NAPPE_CH_m15_T0p20 = 1.2;

            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_60_T0p20 = 1.1;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_m15_T0p20 = 1.09;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p2_T0p20 = 0.9;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p7_T0p20 = 0.915;
            double Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p24_T0p20 = 0.91;

            double Coeff_Incert_Pabs_T0p20_32p5 = 1.05;
            double Coeff_Incert_Pabs_T0p20_42p5 = 0.95;

            // The grid is fixed for this machine whatever the caller passed in: rows follow
            // Val_Temp_Aval and columns follow Val_Temp_Amont, so pivot cell [1,1] is downstream
            // 32.5 and upstream 8.5.
            Val_Temp_Amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
            int nb_Temp_amont = Val_Temp_Amont.Length;
            int nb_Temp_Aval = Val_Temp_Aval.Length;
            // New arrays start at zero, which the fill-in treats as "not given"; if Statut_Donnee
            // is neither 1 nor 2, nothing sets the pivot and every derived cell stays zero.
            Matrice_Performances = new double[nb_Temp_Aval, nb_Temp_amont];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nb_Temp_Aval, nb_Temp_amont];

            //saisie de la valeur pivot des matrices des puissances absorbées et des performances
            if (Statut_Donnee == 1) {
                #region vérification des saisies
                // With Statut_Donnee 1 all three matrices must match the 5 by 4 grid exactly and
                // have a non-zero pivot, otherwise an InputDataException naming the generator is
                // thrown.
                if (Performance.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Performance.GetLength(1) != nb_Temp_amont) { throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en chauffage doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("La matrice des puissances absorbées doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs.GetLength(1) != nb_Temp_amont) { throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (COR.GetLength(0) != nb_Temp_Aval) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (nb_Temp_Aval).ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
                if (COR.GetLength(1) != nb_Temp_amont) { throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (nb_Temp_amont).ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
                if (Pabs[1, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
                if (Performance[1, 1] == 0) { throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }

                // The two choice codes give the temperature lists that checkValeursDefauts
                // compares with the full grid; as the messages state, a matrix is rejected when a
                // cell outside the needed ones is not zero.
                double[] aTemp_Aval = extractTemps_Aval_Eau_De_Nappe_Eau(lChoix_Temps_Aval);
                double[] aTemp_Amont = extractTemps_Amont_Eau_De_Nappe_Eau(lChoix_Temps_Amont);
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, aTemp_Aval, aTemp_Amont)) { throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
                #endregion
                #region extractions des matrice declarées en dur 
                // Values are copied cell by cell, so the outputs never share storage with Pabs or
                // Performance and the COR pass can scale performance without touching the caller's
                // matrix.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];

                }
                //transformation des valeurs de la matrice des performances en fonction des conditions du hors domaine
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }

                // COR flag 2 lowers that cell's performance by 10%, e.g. 4.0 becomes 3.6; flag 1
                // keeps it; any other flag is accepted only where the performance is zero.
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
                // With Statut_Donnee 2 only the pivots are entered and the fill-in derives the
                // rest; a zero absorbed-power pivot is refused because every derived Pabs cell
                // would then be zero.
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Val_Pabs;
                else throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                //Transformation de la valeur de l'efficacité en ECS: EN CHAUFFAGE uniquement cette valeur pivot est pris en compte
                if (Statut_Val_Pivot == 1) {
                    if (Val_Cop == 0) throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[1, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);
                }
                else {
                    Matrice_Performances[1, 1] = 0.8 * COP_util_max;
                }
                #endregion
            }
            //matrice Performance
            //Températures amont: matrice Min et Max
            if (Matrice_Performances[0, 1] == 0) Matrice_Performances[0, 1] = Matrice_Performances[1, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_32p5_T0p20;
            // Column 1 is completed first, each zero cell from one already known: rows 0 and 2
            // from the pivot, row 3 from row 2, row 4 from row 3; a pivot of 3.2 gives 3.52, 2.56,
            // 2.048 and 1.6384, and a non-zero value from the caller is never overwritten.
            if (Matrice_Performances[2, 1] == 0) Matrice_Performances[2, 1] = Matrice_Performances[1, 1] * Coeff_Perf_HDO_PAC_EU_NAPPE_CH_35_T0p20;
            if (Matrice_Performances[3, 1] == 0) Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_23_T0p20;
            if (Matrice_Performances[4, 1] == 0) Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_42p5_T0p20;

            //Températures aval: 32.5°C minimale, 51°C minimale et 60°C minimale
            for (int i = 0; i < nb_Temp_Aval; i++) {
                // The other columns are taken from column 1 of the same row, which is why the
                // column-1 chain must run first: with row 1 at 3.2, columns 0, 2 and 3 become
                // 2.88, 3.52 and 3.84.
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_51_T0p20;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_60_T0p20;
                if (Matrice_Performances[i, 3] == 0) Matrice_Performances[i, 3] = Matrice_Performances[i, 1] * Coeff_Perf_Norm_PAC_EU_NAPPE_CH_m15_T0p20;
            }
            //matrice de Pabs
            //températures amont: config RT 2012 recommandée et CEP Min et Max
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_m15_T0p20;
            // Same chain for absorbed power, with row 0 set just above as pivot times 1.09: row 2
            // is pivot times 0.9, row 3 row 2 times 0.915, row 4 row 3 times 0.91, so a pivot of 2
            // gives 2.18, 1.8, 1.647 and about 1.4988.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p2_T0p20;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p7_T0p20;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_p24_T0p20;

            //température aval
            for (int i = 0; i < nb_Temp_Aval; i++) {
                // Columns 0, 2 and 3 of each row are 0.95, 1.05 and 1.1 times column 1, e.g. 1.9,
                // 2.1 and 2.2 for the pivot row at 2.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_42p5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Incert_Pabs_T0p20_32p5;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Coeff_Pabs_Norm_PAC_EU_NAPPE_CH_60_T0p20;
            }
            // The scaling runs last, after every derived cell exists, so entered and derived
            // absorbed powers are each scaled once: a pivot of 2 leaves as 2000, while the
            // performance matrix is not scaled.
            for (int i = 0; i < nb_Temp_Aval; i++) {
                for (int j = 0; j < nb_Temp_amont; j++)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
            }
        }
    }
}
