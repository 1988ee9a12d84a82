/*
 * Builds fixed hourly and weekly profile tables for hot-water draws. For one hour at a time, it
 * sums the grey-water volumes that every group and each of its hot-water emitters produce, and
 * their mixed temperature. The constructor fills ratio tables indexed by a usage code, by a row
 * index j from 1 to 7 with an hour from 1 to 24, and by a period k from 1 to 12 with a slot m from
 * 1 to 5. calcul_ECS is the entry point: it clears the hourly accumulators, then for each group
 * and emitter runs Calcul_besoins_ECS, Emission_corr and Calcul_final in that order, since each
 * step reads arrays the previous one wrote. Groupe_Collection must be filled before the call, and
 * the hourly totals and temperature stay in fields afterwards.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
    public class T5_Eauxgrises_Moteur
    {
        #region DECLARATION DES VARIABLES

        /// <summary>
        /// Volume-weighted mean temperature of the last hour computed by calcul_ECS; it is 0 when
        /// that hour has no volume at all.
        /// </summary>
        internal double T_hor;
        /// <summary>
        /// Per-emitter arrays in this block are indexed [group, emitter] and sized 100 by 3. A
        /// group index of 100 or more, or an emitter index of 3 or more, throws
        /// IndexOutOfRangeException on the first write in Calcul_besoins_ECS.
        /// </summary>
        internal double[,] A_em_e;
        /// <summary>
        /// Weekly volume per emitter from Calcul_besoins_ECS. Calcul_final later scales it by the
        /// correction factor, the hourly ratio and the weekly factor.
        /// </summary>
        internal double[,] Vuw_hebdo;
        internal double[,] VLL_hebdo;
        internal double[,] VLV_hebdo;
        /// <summary>
        /// These three hourly accumulators are reset by calcul_ECS and summed across all groups and
        /// emitters by Calcul_final.
        /// </summary>
        internal double Vuw_hor_corr;
        internal double VLL_hor;
        internal double VLV_hor;
        /// <summary>
        /// Multiplier per usage code read by Calcul_besoins_ECS. Index 2 is not set by the
        /// constructor and is rewritten for every residential emitter, so it carries the last
        /// residential result into later reads.
        /// </summary>
        internal double[] a_gr_em;
        /// <summary>
        /// Final correction per emitter: either the product of the two computed corrections or the
        /// emitter's own corr_util.
        /// </summary>
        internal double[,] Corr_e;
        internal double[,] Corr_em_e;
        internal double[,] Corr_app_em_e;
        /// <summary>
        /// Hourly ratios [usage code, j, hour]. Index 0 of the last two dimensions is never filled,
        /// and any usage row the constructor does not touch stays zero.
        /// </summary>
        internal double[, ,] ah;
        internal double[,] ah_LV;
        internal double[,] ah_LL;
        /// <summary>
        /// Weekly factors [usage code, k, m]. Slots left at zero cancel the draw of that usage for
        /// that whole week.
        /// </summary>
        internal double[, ,] f_cor_sem;
        internal double[,] f_cor_sem_LV;
        internal double[,] f_cor_sem_LL;
        /// <summary>
        /// Holds the weekly factor of the last emitter processed, because Calcul_final overwrites
        /// it on each call.
        /// </summary>
        internal double _iecs;
        internal double _iecs_1;
        /// <summary>
        /// Ratio per usage code used by Emission_corr. Its length of 39 means a usage code of 39 or
        /// more throws there.
        /// </summary>
        internal double[] Rat_douches_bains;
        /// <summary>
        /// Gain per appliance class, indexed by app_ecs. Index 0 stays 0, which makes the appliance
        /// correction exactly 1.
        /// </summary>
        internal double[] gain_app_e;

        internal List<T5_Groupe> Groupe_Collection { get; set; }

        /// <summary>
        /// Multiplied by nu_gr_em_e and Is_LL_LV to give the weekly volume for LL; debit_LV does
        /// the same for LV.
        /// </summary>
        internal const double debit_LL = 24.0;
        internal const double debit_LV = 13.2;
        /// <summary>
        /// Temperature assigned to the LL volume when calcul_ECS mixes the three volumes into
        /// T_hor.
        /// </summary>
        internal const double T_LL = 40.0 + 8;  //°C
        internal const double T_LV = 33.0;  //°C
        /// <summary>
        /// calcul_ECS applies this temperature to both the Vuw and the VLV volumes.
        /// </summary>
        internal const double T_eauxgrises = 33; // °C

        #endregion

        /// <summary>
        /// Facteur de correction hebdomadaire
        /// </summary>
        public double[, ,] Facteur_correctif_hebdo { get { return f_cor_sem; } }

        /// <summary>
        /// Base de données type 5
        /// </summary>
        internal T5_Eauxgrises_Moteur()
        {
            #region DECLARATION VARIABLES
            // Starts empty; the caller must add groups before calcul_ECS, otherwise the loops do
            // nothing and the method returns 0.
            Groupe_Collection = new List<T5_Groupe>();
            int i;
            i = 0;
            // Usage codes not assigned below keep 0, so for them Emission_corr gives an appliance
            // correction of exactly 1 whatever the appliance class.
            Rat_douches_bains = new double[39];

            for (int k = 0; k < 39; k++) Rat_douches_bains[k] = 0;
            Rat_douches_bains[2] = 0.8;
            Rat_douches_bains[8] = 0.9;
            Rat_douches_bains[9] = 0.9;
            Rat_douches_bains[19] = 0.8;
            Rat_douches_bains[3] = 0.5;
            Rat_douches_bains[12] = 0.5;
            Rat_douches_bains[7] = 0;
            Rat_douches_bains[6] = 0;
            Rat_douches_bains[19] = 0.8;
            Rat_douches_bains[25] = 0.9;
            Rat_douches_bains[18] = 0.9;

            // Example: a usage ratio of 0.8 with class 1 gives 1 - 0.8*0.05 = 0.96, while class 4
            // gives 1 - 0.8*(-0.025) = 1.02, which raises the volume.
            gain_app_e = new double[5];

            gain_app_e[1] = 0.05;
            gain_app_e[2] = 0.025;
            gain_app_e[3] = 0.0;
            gain_app_e[4] = -0.025;

            // All per-emitter arrays share the same 100 by 3 bound.
            A_em_e = new double[100, 3];
            Corr_e = new double[100, 3];
            Corr_em_e = new double[100, 3];
            Corr_app_em_e = new double[100, 3];
            Vuw_hebdo = new double[100, 3];
            VLL_hebdo = new double[100, 3];
            VLV_hebdo = new double[100, 3];
            a_gr_em = new double[100];

            // Weekly multipliers by usage code; any code not listed here keeps 0 and therefore
            // yields a zero Vuw_hebdo.
            a_gr_em[13] = 63.0 * 3.0;
            a_gr_em[8] = 420.6;
            a_gr_em[9] = 655.2;
            a_gr_em[21] = 0.24;
            a_gr_em[20] = 820.0;
            a_gr_em[19] = 0.01 * 60000;
            a_gr_em[17] = 0.24;
            a_gr_em[25] = 25 * 48;
            a_gr_em[7] = 0.2;
            a_gr_em[18] = 1.25;
            a_gr_em[5] = 0.2;
            a_gr_em[4] = 0.2;
            a_gr_em[12] = 0.35 * 150;
            a_gr_em[27] = 0.5 * 190;
            a_gr_em[26] = 45;
            a_gr_em[23] = 0.24;
            a_gr_em[24] = 0.24;
            a_gr_em[3] = 1.25;

            // The hour dimension has 25 entries so that hours 1 to 24 can be addressed directly;
            // slot 0 is unused.
            ah = new double[100, 8, 25];
            ah_LL = new double[8, 25];
            ah_LV = new double[8, 25];
            f_cor_sem = new double[100, 13, 6];
            f_cor_sem_LL = new double[13, 6];
            f_cor_sem_LV = new double[13, 6];

            #endregion

            #region ECS

            // Fills rows j = 1 to 7 through four branches: j 3, j 6, j 7, and a shared branch for
            // j 1, 2, 4 and 5. Within each row, ah only gets values for hours 5 to 23, so hours 1
            // to 4 and 24 have no Vuw draw.
            for (int j = 1; j < 8; j++)
            {
                if (j == 3)
                {
                    for (int h = 1; h < 25; h++)
                    {
                        if (h == 5) ah[19, j, h] = 0.00066;
                        if (h == 6) { ah[19, j, h] = 0.00153; ah[20, j, h] = 0.00066; }
                        if (h == 7) { ah[20, j, h] = 0.00153; ah[21, j, h] = 1.0 / 54.0; ah[19, j, h] = 0.00351; }
                        if (h == 8) { ah[2, j, h] = 0.028; ah[17, j, h] = 0.25 / 1.75; ah[12, j, h] = 0.005; ah[19, j, h] = 0.00351; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0035; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; }
                        if (h == 9) { ah[3, j, h] = 0.012; ah[2, j, h] = 0.029; ah[17, j, h] = 0.008333333333333333; ah[19, j, h] = 0.00668; ah[25, j, h] = 0.5 / 119.0; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0067; ah[8, j, h] = 0.029; ah[9, j, h] = 0.029; }
                        if (h == 10) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.01006; ah[25, j, h] = 0.5 / 119.0; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.01006; ah[26, j, h] = 1.0 / 12.5; ah[14, j, h] = 1.0 / 12.5; ah[13, j, h] = 0.02857142857142857; ah[27, j, h] = 0.5 / 12.5; }
                        if (h == 11) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.01292; ah[25, j, h] = 0.008403361344537815; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0129; }
                        if (h == 12) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.01458; ah[25, j, h] = 0.008403361344537815; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.01458; }
                        if (h == 13) { ah[3, j, h] = 0.012; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.0144; ah[25, j, h] = 0.0016806722689075631; ah[20, j, h] = 0.0144; }
                        if (h == 14) { ah[3, j, h] = 0.012; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.01253; ah[25, j, h] = 0.0016806722689075631; ah[20, j, h] = 0.01253; ah[26, j, h] = 0.12; ah[14, j, h] = 0.12; ah[27, j, h] = 0.06; ah[13, j, h] = 0.04285714285714286; }
                        if (h == 15) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.01099; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.011; }
                        if (h == 16) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.00904; ah[18, j, h] = 0.5; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.00904; }
                        if (h == 17) { ah[3, j, h] = 0.025; ah[5, j, h] = 1.0 / 12.0; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.00713; ah[18, j, h] = 0.5; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.00713; }
                        if (h == 18) { ah[2, j, h] = 0.012; ah[5, j, h] = 1.0 / 12.0; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.00655; ah[25, j, h] = 0.011764705882352941; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.00655; ah[23, j, h] = 0.5 / 10.5; ah[24, j, h] = 0.5 / 7.5; }
                        if (h == 19) { ah[2, j, h] = 0.022; ah[12, j, h] = 0.018666666666666668; ah[7, j, h] = 1.0 / 12.0; ah[19, j, h] = 0.00722; ah[25, j, h] = 0.01680672268907563; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0072; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; ah[23, j, h] = 0.5 / 10.5; ah[24, j, h] = 0.5 / 7.5; }
                        if (h == 20) { ah[2, j, h] = 0.022; ah[7, j, h] = 1.0 / 12.0; ah[19, j, h] = 0.00838; ah[25, j, h] = 0.01680672268907563; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.00838; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[23, j, h] = 0.5 / 10.5; ah[24, j, h] = 0.5 / 7.5; }
                        if (h == 21) { ah[2, j, h] = 0.022; ah[19, j, h] = 0.00898; ah[25, j, h] = 0.01680672268907563; ah[20, j, h] = 0.009; }
                        if (h == 22) { ah[2, j, h] = 0.007; ah[19, j, h] = 0.00771; ah[25, j, h] = 0.01680672268907563; ah[20, j, h] = 0.0077; }
                        if (h == 23) { ah[2, j, h] = 0.007; ah[19, j, h] = 0.00771; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[13, j, h] = 0.07142857142857142; ah[27, j, h] = 0.1; }

                        // The ah_LL and ah_LV hour profiles of this branch are the same as those
                        // of the final else branch; the j 6 and j 7 branches share a different
                        // pair.
                        if (h == 1 || h == 2 || h == 6 || h == 24) ah_LL[j, h] = 0.002;
                        if (h == 3 || h == 7 || h == 22 || h == 23) ah_LL[j, h] = 0.003;
                        if (h == 4 || h == 5 || h == 21) ah_LL[j, h] = 0.005;
                        if (h == 8 || h == 12) ah_LL[j, h] = 0.007;
                        if (h == 9 || h == 10) ah_LL[j, h] = 0.012;
                        if (h == 11) ah_LL[j, h] = 0.01;
                        if (h == 13 || h == 14 || h == 15 || h == 16 || h == 17 || h == 18 || h == 19 || h == 20) ah_LL[j, h] = 0.006;

                        if (h == 1 || h == 3 || h == 8 || h == 11 || h == 12 || h == 17 || h == 19) ah_LV[j, h] = 0.004;
                        if (h == 2 || h == 10 || h == 16 || h == 24) ah_LV[j, h] = 0.006;
                        if (h == 4 || h == 18) ah_LV[j, h] = 0.003;
                        if (h == 5 || h == 6 || h == 7) ah_LV[j, h] = 0.001;
                        if (h == 9 || h == 13 || h == 15 || h == 20 || h == 23) ah_LV[j, h] = 0.008;
                        if (h == 14 || h == 21) ah_LV[j, h] = 0.011;
                        if (h == 22) ah_LV[j, h] = 0.009;
                    }
                }
                else if (j == 6)
                {
                    // Row j 6 keeps most of the hourly usage-19 and usage-20 ratios of row 3 but
                    // drops or changes many other usage rows.
                    for (int h = 1; h < 25; h++)
                    {
                        if (h == 5) ah[19, j, h] = 0.00066;
                        if (h == 6) { ah[19, j, h] = 0.00153; ah[20, j, h] = 0.00066; }
                        if (h == 7) { ah[20, j, h] = 0.00153; ah[21, j, h] = 1.0 / 54.0; ah[19, j, h] = 0.00351; }
                        if (h == 8) { ah[2, j, h] = 0.028; ah[17, j, h] = 0.25 / 1.75; ah[19, j, h] = 0.00351; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0035; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; }
                        if (h == 9) { ah[2, j, h] = 0.029; ah[19, j, h] = 0.00668; ah[25, j, h] = 0.5 / 119.0; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0067; ah[8, j, h] = 0.029; ah[9, j, h] = 0.029; }
                        if (h == 10) { ah[19, j, h] = 0.01006; ah[25, j, h] = 0.5 / 119.0; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.01006; ah[13, j, h] = 0.02857142857142857; }
                        if (h == 11) { ah[19, j, h] = 0.01292; ah[5, j, h] = 1.0 / 12.0; ah[7, j, h] = 1.0 / 12.0; ah[25, j, h] = 0.008403361344537815; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0129; }
                        if (h == 12) { ah[19, j, h] = 0.01458; ah[19, j, h] = 0.01458; ah[5, j, h] = 1.0 / 12.0; ah[7, j, h] = 1.0 / 12.0; ah[25, j, h] = 0.008403361344537815; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.01458; }
                        if (h == 13) { ah[19, j, h] = 0.0144; ah[19, j, h] = 0.0144; ah[25, j, h] = 0.0016806722689075631; ah[20, j, h] = 0.0144; }
                        if (h == 14) { ah[19, j, h] = 0.01253; ah[25, j, h] = 0.0016806722689075631; ah[20, j, h] = 0.01253; ah[13, j, h] = 0.04285714285714286; }
                        if (h == 15) { ah[19, j, h] = 0.01099; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.011; }
                        if (h == 16) { ah[19, j, h] = 0.00904; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.00904; }
                        if (h == 17) { ah[19, j, h] = 0.00713; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.00713; }
                        if (h == 18) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00655; ah[25, j, h] = 0.011764705882352941; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.00655; ah[23, j, h] = 0.5 / 10.5; }
                        if (h == 19) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00722; ah[25, j, h] = 0.01680672268907563; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0072; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; ah[23, j, h] = 0.5 / 10.5; }
                        if (h == 20) { ah[2, j, h] = 0.029; ah[19, j, h] = 0.00838; ah[25, j, h] = 0.01680672268907563; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.00838; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[23, j, h] = 0.5 / 10.5; }
                        if (h == 21) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00898; ah[25, j, h] = 0.01680672268907563; ah[20, j, h] = 0.009; }
                        if (h == 22) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00771; ah[25, j, h] = 0.01680672268907563; ah[20, j, h] = 0.0077; }
                        if (h == 23) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00771; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[13, j, h] = 0.07142857142857142; }

                        if (h == 1 || h == 2 || h == 3 || h == 6 || h == 7 || h == 24) ah_LL[j, h] = 0.002;
                        if (h == 4 || h == 5 || h == 8 || h == 21 || h == 22 || h == 23) ah_LL[j, h] = 0.004;
                        if (h == 9) ah_LL[j, h] = 0.013;
                        if (h == 10 || h == 11) ah_LL[j, h] = 0.017;
                        if (h == 12) ah_LL[j, h] = 0.015;
                        if (h == 13) ah_LL[j, h] = 0.011;
                        if (h == 14 || h == 15 || h == 16 || h == 17 || h == 18 || h == 19 || h == 20) ah_LL[j, h] = 0.006;

                        if (h == 1 || h == 11 || h == 12 || h == 13 || h == 20 || h == 23 || h == 24) ah_LV[j, h] = 0.008;
                        if (h == 2 || h == 9 || h == 18 || h == 19) ah_LV[j, h] = 0.006;
                        if (h == 3 || h == 8) ah_LV[j, h] = 0.003;
                        if (h == 5 || h == 6) ah_LV[j, h] = 0.001;
                        if (h == 7) ah_LV[j, h] = 0.002;
                        if (h == 8) ah_LV[j, h] = 0.003;
                        if (h == 10 || h == 17 || h == 22) ah_LV[j, h] = 0.009;
                        if (h == 14 || h == 16) ah_LV[j, h] = 0.012;
                        if (h == 15) ah_LV[j, h] = 0.014;
                        if (h == 21) ah_LV[j, h] = 0.011;
                    }
                }
                else if (j == 7)
                {
                    // Row j 7 fills only usage rows 2, 8, 9, 13, 19, 20, 23 and 25; every other
                    // usage has no draw in this row.
                    for (int h = 1; h < 25; h++)
                    {
                        if (h == 5) ah[19, j, h] = 0.00066;
                        if (h == 6) { ah[19, j, h] = 0.00153; ah[20, j, h] = 0.00066; }
                        if (h == 7) { ah[20, j, h] = 0.00153; ah[19, j, h] = 0.00351; }
                        if (h == 8) { ah[2, j, h] = 0.028; ah[19, j, h] = 0.00351; ah[20, j, h] = 0.0035; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; }
                        if (h == 9) { ah[2, j, h] = 0.029; ah[19, j, h] = 0.00668; ah[20, j, h] = 0.0067; ah[8, j, h] = 0.029; ah[9, j, h] = 0.029; }
                        if (h == 10) { ah[19, j, h] = 0.01006; ah[20, j, h] = 0.01006; ah[13, j, h] = 0.02857142857142857; }
                        if (h == 11) { ah[19, j, h] = 0.01292; ah[25, j, h] = 1.0 / 21.0; ah[20, j, h] = 0.0129; }
                        if (h == 12) { ah[19, j, h] = 0.01458; ah[25, j, h] = 1.0 / 21.0; ah[20, j, h] = 0.01458; }
                        if (h == 13) { ah[19, j, h] = 0.0144; ah[25, j, h] = 1.0 / 21.0; ah[20, j, h] = 0.0144; }
                        if (h == 14) { ah[19, j, h] = 0.01253; ah[20, j, h] = 0.01253; ah[13, j, h] = 0.04285714285714286; }
                        if (h == 15) { ah[19, j, h] = 0.01099; ah[20, j, h] = 0.011; }
                        if (h == 16) { ah[19, j, h] = 0.00904; ah[20, j, h] = 0.00904; }
                        if (h == 17) { ah[19, j, h] = 0.00713; ah[20, j, h] = 0.00713; }
                        if (h == 18) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00655; ah[20, j, h] = 0.00655; ah[23, j, h] = 0.5 / 10.5; }
                        if (h == 19) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00722; ah[20, j, h] = 0.0072; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; ah[23, j, h] = 0.5 / 10.5; }
                        if (h == 20) { ah[2, j, h] = 0.029; ah[19, j, h] = 0.00838; ah[20, j, h] = 0.00838; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[23, j, h] = 0.5 / 10.5; }
                        if (h == 21) { ah[2, j, h] = 0.011; ah[20, j, h] = 0.009; }
                        if (h == 22) { ah[2, j, h] = 0.011; ah[19, j, h] = 0.00771; ah[20, j, h] = 0.0077; }
                        if (h == 23) { ah[19, j, h] = 0.00771; ah[2, j, h] = 0.011; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[13, j, h] = 0.07142857142857142; }

                        if (h == 1 || h == 2 || h == 3 || h == 6 || h == 7 || h == 24) ah_LL[j, h] = 0.002;
                        if (h == 4 || h == 5 || h == 8 || h == 21 || h == 22 || h == 23) ah_LL[j, h] = 0.004;
                        if (h == 9) ah_LL[j, h] = 0.013;
                        if (h == 10 || h == 11) ah_LL[j, h] = 0.017;
                        if (h == 12) ah_LL[j, h] = 0.015;
                        if (h == 13) ah_LL[j, h] = 0.011;
                        if (h == 14 || h == 15 || h == 16 || h == 17 || h == 18 || h == 19 || h == 20) ah_LL[j, h] = 0.006;

                        if (h == 1 || h == 11 || h == 12 || h == 13 || h == 20 || h == 23 || h == 24) ah_LV[j, h] = 0.008;
                        if (h == 2 || h == 9 || h == 18 || h == 19) ah_LV[j, h] = 0.006;
                        if (h == 3 || h == 8) ah_LV[j, h] = 0.003;
                        if (h == 5 || h == 6) ah_LV[j, h] = 0.001;
                        if (h == 7) ah_LV[j, h] = 0.002;
                        if (h == 8) ah_LV[j, h] = 0.003;
                        if (h == 10 || h == 17 || h == 22) ah_LV[j, h] = 0.009;
                        if (h == 14 || h == 16) ah_LV[j, h] = 0.012;
                        if (h == 15) ah_LV[j, h] = 0.014;
                        if (h == 21) ah_LV[j, h] = 0.011;
                    }
                }
                else
                {
                    // Rows j 1, 2, 4 and 5 follow the j 3 pattern and also add ratios for usage
                    // row 4 between hours 9 and 17.
                    for (int h = 1; h < 25; h++)
                    {
                        if (h == 5) ah[19, j, h] = 0.00066;
                        if (h == 6) { ah[19, j, h] = 0.00153; ah[20, j, h] = 0.00066; }
                        if (h == 7) { ah[20, j, h] = 0.00153; ah[21, j, h] = 1.0 / 54.0; ah[19, j, h] = 0.00351; }
                        if (h == 8) { ah[2, j, h] = 0.028; ah[17, j, h] = 0.25 / 1.75; ah[12, j, h] = 0.005; ah[19, j, h] = 0.00351; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0035; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; }
                        if (h == 9) { ah[3, j, h] = 0.012; ah[2, j, h] = 0.029; ah[4, j, h] = 1.0 / 72.0; ah[19, j, h] = 0.00668; ah[25, j, h] = 0.5 / 119.0; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0067; ah[8, j, h] = 0.029; ah[9, j, h] = 0.029; }
                        if (h == 10) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.01006; ah[25, j, h] = 0.5 / 119.0; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.01006; ah[26, j, h] = 1.0 / 12.5; ah[14, j, h] = 1.0 / 12.5; ah[13, j, h] = 0.02857142857142857; ah[27, j, h] = 0.5 / 12.5; }
                        if (h == 11) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.01292; ah[25, j, h] = 0.008403361344537815; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0129; }
                        if (h == 12) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.01458; ah[25, j, h] = 0.008403361344537815; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.01458; }
                        if (h == 13) { ah[3, j, h] = 0.012; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.0144; ah[25, j, h] = 0.0016806722689075631; ah[20, j, h] = 0.0144; }
                        if (h == 14) { ah[3, j, h] = 0.012; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.01253; ah[25, j, h] = 0.0016806722689075631; ah[20, j, h] = 0.01253; ah[26, j, h] = 0.12; ah[14, j, h] = 0.12; ah[27, j, h] = 0.06; ah[13, j, h] = 0.04285714285714286; }
                        if (h == 15) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.01099; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.011; }
                        if (h == 16) { ah[3, j, h] = 0.025; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 0.031746031746031744; ah[19, j, h] = 0.00904; ah[18, j, h] = 0.5; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.00904; }
                        if (h == 17) { ah[3, j, h] = 0.025; ah[5, j, h] = 1.0 / 12.0; ah[12, j, h] = 0.018666666666666668; ah[4, j, h] = 1.0 / 72.0; ah[19, j, h] = 0.00713; ah[18, j, h] = 0.5; ah[25, j, h] = 0.011764705882352941; ah[20, j, h] = 0.00713; }
                        if (h == 18) { ah[3, j, h] = 0.012; ah[2, j, h] = 0.007; ah[5, j, h] = 1.0 / 12.0; ah[12, j, h] = 0.018666666666666668; ah[19, j, h] = 0.00655; ah[25, j, h] = 0.011764705882352941; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.00655; ah[23, j, h] = 0.5 / 10.5; ah[24, j, h] = 0.5 / 7.5; }
                        if (h == 19) { ah[2, j, h] = 0.022; ah[12, j, h] = 0.018666666666666668; ah[7, j, h] = 1.0 / 12.0; ah[19, j, h] = 0.00722; ah[25, j, h] = 0.01680672268907563; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.0072; ah[8, j, h] = 0.043; ah[9, j, h] = 0.043; ah[23, j, h] = 0.5 / 10.5; ah[24, j, h] = 0.5 / 7.5; }
                        if (h == 20) { ah[2, j, h] = 0.022; ah[7, j, h] = 1.0 / 12.0; ah[19, j, h] = 0.00838; ah[25, j, h] = 0.01680672268907563; ah[21, j, h] = 1.0 / 54.0; ah[20, j, h] = 0.00838; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[23, j, h] = 0.5 / 10.5; ah[24, j, h] = 0.5 / 7.5; }
                        if (h == 21) { ah[2, j, h] = 0.022; ah[19, j, h] = 0.00898; ah[25, j, h] = 0.01680672268907563; ah[20, j, h] = 0.009; }
                        if (h == 22) { ah[2, j, h] = 0.007; ah[19, j, h] = 0.00771; ah[25, j, h] = 0.01680672268907563; ah[20, j, h] = 0.0077; }
                        if (h == 23) { ah[2, j, h] = 0.007; ah[19, j, h] = 0.00771; ah[8, j, h] = 0.014; ah[9, j, h] = 0.014; ah[13, j, h] = 0.07142857142857142; ah[27, j, h] = 0.1; }
                        if (h == 1 || h == 2 || h == 6 || h == 24) ah_LL[j, h] = 0.002;
                        if (h == 3 || h == 7 || h == 22 || h == 23) ah_LL[j, h] = 0.003;
                        if (h == 4 || h == 5 || h == 21) ah_LL[j, h] = 0.005;
                        if (h == 8 || h == 12) ah_LL[j, h] = 0.007;
                        if (h == 9 || h == 10) ah_LL[j, h] = 0.012;
                        if (h == 11) ah_LL[j, h] = 0.01;
                        if (h == 13 || h == 14 || h == 15 || h == 16 || h == 17 || h == 18 || h == 19 || h == 20) ah_LL[j, h] = 0.006;

                        if (h == 1 || h == 3 || h == 8 || h == 11 || h == 12 || h == 17 || h == 19) ah_LV[j, h] = 0.004;
                        if (h == 2 || h == 10 || h == 16 || h == 24) ah_LV[j, h] = 0.006;
                        if (h == 4 || h == 18) ah_LV[j, h] = 0.003;
                        if (h == 5 || h == 6 || h == 7) ah_LV[j, h] = 0.001;
                        if (h == 9 || h == 13 || h == 15 || h == 20 || h == 23) ah_LV[j, h] = 0.008;
                        if (h == 14 || h == 21) ah_LV[j, h] = 0.011;
                        if (h == 22) ah_LV[j, h] = 0.009;
                    }
                }
                if (j == 5)
                {
                    ah[18, j, 16] = 0.5;
                    ah[18, j, 17] = 0.5;
                }
            }
            #endregion

            #region PROFILE HEBDO ECS
            // Counter of present slots; its parity drives the alternating factors for usage rows
            // 23 and 24 below.
            i = 0;
            // k runs 1 to 12 (cases 6 and 7 are tagged June and July) and m runs 1 to 5; every
            // factor table uses these same indices.
            for (int k = 1; k < 13; k++)
            {
                for (int m = 1; m < 6; m++)
                {
                    bool semaine_absente;
                    // For the listed k values the fifth slot counts as absent, so none of the
                    // three factor tables is written there and it stays 0.
                    switch (k)
                    {
                        case 01:
                        case 02:
                        case 04:
                        case 06: //juin
                        case 07: //juillet
                        case 09:
                        case 10:
                        case 12:
                            semaine_absente = (m == 5);
                            break;
                        default:
                            semaine_absente = false;
                            break;
                    }

                    if (!semaine_absente)
                    {
                        // Each present slot first gets factor 1 for every listed usage row; the
                        // blocks that follow override particular slots.
                        f_cor_sem[13, k, m] = 1.0;
                        f_cor_sem[14, k, m] = 1.0;
                        f_cor_sem[8, k, m] = 1.0;
                        f_cor_sem[9, k, m] = 1.0;
                        f_cor_sem[21, k, m] = 1.0;
                        f_cor_sem[20, k, m] = 1.0;
                        f_cor_sem[19, k, m] = 1.0;
                        f_cor_sem[17, k, m] = 1.0;
                        f_cor_sem[25, k, m] = 1.0;
                        f_cor_sem[7, k, m] = 1.0;
                        f_cor_sem[18, k, m] = 1.0;
                        f_cor_sem[6, k, m] = 1.0;
                        f_cor_sem[5, k, m] = 1.0;
                        f_cor_sem[4, k, m] = 1.0;
                        f_cor_sem[12, k, m] = 1.0;
                        f_cor_sem[27, k, m] = 1.0;
                        f_cor_sem[26, k, m] = 1.0;
                        // The counter rises once per present slot across the whole year. For
                        // example, slot (1,1) gives i = 1 and factor 1, and slot (1,2) gives i = 2
                        // and factor 0, so usages 23 and 24 draw only every other week.
                        i = i + 1;
                        f_cor_sem[23, k, m] = i % 2;
                        f_cor_sem[24, k, m] = i % 2;
                        f_cor_sem[3, k, m] = 1.0;
                        f_cor_sem[2, k, m] = 105.0 / 100.0;

                        // For k 7, several usage rows are halved or switched off, and usage row 7
                        // drops to 0.1 in slots 3 and 4.
                        if (k == 07)
                        {
                            f_cor_sem[3, k, m] = 0.5;
                            f_cor_sem[18, k, m] = 0.0;
                            f_cor_sem[5, k, m] = 0.5;
                            f_cor_sem[4, k, m] = 0.5;
                            f_cor_sem[12, k, m] = 0.5;
                            f_cor_sem[27, k, m] = 0.0;
                            f_cor_sem[26, k, m] = 0.0;
                            f_cor_sem[2, k, m] = 95.0 / 100.0;
                            if (m == 3 | m == 4) f_cor_sem[7, k, m] = 0.1;
                        }

                        // k 8 repeats the k 7 reductions; usage row 7 drops to 0.1 in slots 1 and
                        // 2, and slot 5 puts usage row 3 back to 1.
                        if (k == 08)
                        {
                            f_cor_sem[3, k, m] = 0.5;
                            f_cor_sem[18, k, m] = 0.0;
                            f_cor_sem[5, k, m] = 0.5;
                            f_cor_sem[4, k, m] = 0.5;
                            f_cor_sem[12, k, m] = 0.5;
                            f_cor_sem[27, k, m] = 0.0;
                            f_cor_sem[26, k, m] = 0.0;
                            f_cor_sem[2, k, m] = 95.0 / 100.0;
                            if (m == 1 | m == 2)
                            {
                                f_cor_sem[7, k, m] = 0.1;
                            }
                            if (m == 5)
                            {
                                f_cor_sem[3, k, m] = 1.0;
                            }
                        }

                        // Listed slots switch off usage rows 18, 5, 4, 27 and 26 and halve row 12.
                        // Later blocks, such as the one for (12,4), add further changes on top.
                        if ((k == 1 && m == 1) || (k == 10 && m == 4) || (k == 12 && m == 4))
                        {
                            f_cor_sem[18, k, m] = 0.0;
                            f_cor_sem[5, k, m] = 0.0;
                            f_cor_sem[4, k, m] = 0.0;
                            f_cor_sem[12, k, m] = 0.5;
                            f_cor_sem[27, k, m] = 0.0;
                            f_cor_sem[26, k, m] = 0.0;
                        }

                        // For k 2, slots 1 and 2 get the same reductions as the slots above; slots
                        // 3 to 5 keep the baseline.
                        if (k == 2)
                        {
                            switch (m)
                            {
                                case 1:
                                case 2:
                                    f_cor_sem[18, k, m] = 0.0;
                                    f_cor_sem[5, k, m] = 0.0;
                                    f_cor_sem[4, k, m] = 0.0;
                                    f_cor_sem[12, k, m] = 0.5;
                                    f_cor_sem[27, k, m] = 0.0;
                                    f_cor_sem[26, k, m] = 0.0;
                                    break;
                                default:

                                    break;
                            }
                        }

                        if ((k == 4 && (m == 2 || m == 3)))
                        {
                            f_cor_sem[18, k, m] = 0.0;
                            f_cor_sem[5, k, m] = 0.0;
                            f_cor_sem[4, k, m] = 0.0;
                            f_cor_sem[12, k, m] = 0.5;
                            f_cor_sem[27, k, m] = 0.0;
                            f_cor_sem[26, k, m] = 0.0;
                        }

                        if (k == 12 && m == 04) { f_cor_sem[25, k, m] = 0.0; f_cor_sem[3, k, m] = 0.5; f_cor_sem[7, k, m] = 0.5; f_cor_sem[2, k, m] = 0.0; }

                        // Runs after the earlier blocks. For example, slot (4,1) keeps 1.05 for
                        // usage row 2, while (4,2) and (9,4) get 0.95; k 12 is outside the range,
                        // so the 0 set just above stays.
                        if (k >= 04 && k < 10) { if (k != 04 || m != 01) { f_cor_sem[2, k, m] = 95.0 / 100.0; } }

                        if (k == 4 && m == 2)
                        {
                            f_cor_sem[3, k, m] = 0.5;
                            f_cor_sem[7, k, m] = 0.5;
                        }

                        if (k == 11 && m == 1)
                        {
                            f_cor_sem[5, k, m] = 0.0;
                        }

                        // The LL weekly factor depends only on k, except that a few slots differ.
                        // For example, (2,4) is 1.1 instead of 1.2, (12,4) is 0, and (8,1) and
                        // (8,2) are 0.
                        if (k == 1)
                        {
                            f_cor_sem_LL[k, m] = 1.15;
                        }

                        if (k == 2)
                        {
                            f_cor_sem_LL[k, m] = 1.2;
                            if (m == 4) f_cor_sem_LL[k, m] = 1.1;
                        }

                        if (k == 3 | k == 4) f_cor_sem_LL[k, m] = 1.1;

                        if (k == 5 | k == 10 | k == 11 | k == 12)
                        {
                            f_cor_sem_LL[k, m] = 1.0;
                            if (k == 12 && m == 4) f_cor_sem_LL[k, m] = 0.0;
                        }

                        if (k == 6 | k == 9) f_cor_sem_LL[k, m] = 0.9;

                        if (k == 8 | k == 7)
                        {
                            f_cor_sem_LL[k, m] = 0.8;
                            if (k == 8 && (m == 1 | m == 2)) f_cor_sem_LL[k, m] = 0.0;
                        }

                        // The LV weekly factor follows the same scheme with its own values. It is
                        // 0 in slots (12,4), (8,1) and (8,2), which cancels the LV volume for
                        // those weeks.
                        if (k == 1) { f_cor_sem_LV[k, m] = 1.15; }

                        if (k == 2 || k == 12)
                        {
                            f_cor_sem_LV[k, m] = 1.05;
                            if (k == 12 && m == 4) f_cor_sem_LV[k, m] = 0.0;
                        }

                        if (k == 3 | k == 10) f_cor_sem_LV[k, m] = 1.10;

                        if (k == 4 | k == 5 | k == 9 | k == 11)
                        {
                            f_cor_sem_LV[k, m] = 1.0;
                        }

                        if (k == 6) f_cor_sem_LV[k, m] = 0.9;
                        if (k == 7) f_cor_sem_LV[k, m] = 0.75;
                        if (k == 8)
                        {
                            f_cor_sem_LV[k, m] = 0.85;
                            if (m == 1 | m == 2) f_cor_sem_LV[k, m] = 0.0;
                        }
                    }
                }
            }
            #endregion
        }

        #region CALCUL

        /// <summary>
        /// Procedure de calcul des besoins d'ECS
        /// </summary>
        /// <param name="i">Index sur la liste des émetteurs ECS</param>
        /// <param name="l">Index sur la liste des groupes</param>
        internal void Calcul_besoins_ECS(int i, int l)
        {
            // Holds the group area: SHAB for residential groups and SURT otherwise.
            double a;
            a = 0;
            // Only residential groups recompute nu_gr_em_e here; other groups use whatever value
            // their emitter already carries.
            if (Groupe_Collection[l].Usage == RT_Usage.Residential)
            {
                //CALCUL DU BESOIN
                a = Groupe_Collection[l].SHAB;
                // Gives the area per dwelling. The dwelling count must be non-zero, or the double
                // division yields infinity or NaN.
                A_em_e[l, i] = (Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e) * a;
                A_em_e[l, i] = A_em_e[l, i] / Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                double nu_cu;
                // Piecewise rule that is continuous at both ends: area 10 gives 1.0 and area 50
                // gives 1.75. For example, area 30 gives 1.75 - 0.01875*20 = 1.375, and area 100
                // gives 0.035*100 = 3.5.
                if (A_em_e[l, i] < 10)
                    nu_cu = 1.0;
                else if (A_em_e[l, i] >= 50)
                    nu_cu = 0.035 * A_em_e[l, i];
                else
                    nu_cu = 1.75 - 0.01875 * (50 - A_em_e[l, i]);
                // Only 30 % of the part above 1.75 is kept. For example, 3.5 becomes 1.75 +
                // 0.3*1.75 = 2.275 per dwelling, which is then multiplied by the dwelling count.
                if (nu_cu < 1.75)
                    Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e = nu_cu * Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                else
                    Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e = (1.75 + 0.3 * (nu_cu - 1.75)) * Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                // Capped at 0.7*560 = 392. For example, SHAB 100 with nu 2.275 gives 40*100/2.275
                // ≈ 1758, so 392 is used. The value goes into the shared table, so later emitters
                // and later hours see it.
                a_gr_em[2] = Math.Min(0.7 * 560.0,40*a / Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e);
            }

            else
            {
                // Non-residential branch: the area is not divided by a dwelling count, and
                // nu_gr_em_e is left as the emitter already holds it.
                VLL_hebdo[l, i] = 0;
                VLV_hebdo[l, i] = 0;
                a = Groupe_Collection[l].SURT;
                A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * a;
            }
            Vuw_hebdo[l, i] = a_gr_em[(int)Groupe_Collection[l].Usage] * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e;
            // Is_LL_LV scales both volumes, so 0 removes them. For example, nu 2.275 with Is_LL_LV
            // 1 gives 24*2.275 = 54.6 for LL and 13.2*2.275 = 30.03 for LV.
            VLL_hebdo[l, i] = debit_LL * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e * Groupe_Collection[l].Emetteur_ECS_Collection[i].Is_LL_LV;
            VLV_hebdo[l, i] = debit_LV * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e * Groupe_Collection[l].Emetteur_ECS_Collection[i].Is_LL_LV;
        }

        /// <summary>
        /// Procedure de calcul des besoins d'ECS
        /// </summary>
        /// <param name="i">Index sur la liste des émetteurs ECS</param>
        /// <param name="l">Index sur la liste des groupes</param>
        internal void Emission_corr(int i, int l)
        {
            //CALCUL DES FACTEURS DE CORRECTION
            Corr_em_e[l, i] = 1.0 - (0 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_melangeurs + 0.05 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_mitigeur_thermo + 0.07 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_temporisateur);
            // The usage ratio times the appliance gain, subtracted from 1. For example, 0.9*0.025
            // gives 0.9775. Combined with 5 % thermostatic and 7 % timer shares, this feeds
            // Corr_e.
            Corr_app_em_e[l, i] = 1.0 - Rat_douches_bains[(int)Groupe_Collection[l].Usage] * gain_app_e[(int)Groupe_Collection[l].Emetteur_ECS_Collection[i].app_ecs];
            // When id_corr_em_e is 0, Corr_e is the product of both factors. For example,
            // 0.96*0.94 = 0.9024. Any other value takes corr_util as given.
            if (Groupe_Collection[l].Emetteur_ECS_Collection[i].id_corr_em_e == 0) Corr_e[l, i] = Corr_app_em_e[l, i] * Corr_em_e[l, i];
            else Corr_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].corr_util;
        }

        /// <summary>
        /// Procedure de calcul des besoins d'ECS
        /// </summary>
        /// <param name="i">Index sur la liste des émetteurs ECS</param>
        /// <param name="l">Index sur la liste des groupes</param>
        internal void Calcul_final(int i, int l, RT_Usage usage_zone, int heure, int j, int m, int s)
        {
            //CALCUL FINAL

            Vuw_hor_corr = Vuw_hor_corr + Vuw_hebdo[l, i] * Corr_e[l, i] * ah[(int)usage_zone, j, heure] * f_cor_sem[(int)usage_zone, m, s];
            // Overwritten for every emitter, so after calcul_ECS it holds the factor of the last
            // group's last emitter.
            _iecs = f_cor_sem[(int)usage_zone, m, s];
            // The LL and LV volumes use neither Corr_e nor a usage dimension: only their own
            // weekly factor and hour ratio apply.
            VLL_hor = VLL_hor + VLL_hebdo[l, i] * f_cor_sem_LL[m, s] * ah_LL[j, heure];
            VLV_hor = VLV_hor + VLV_hebdo[l, i] * f_cor_sem_LV[m, s] * ah_LV[j, heure];
        }

        /// <summary>
        /// Procedure de calcul des besoins d'ECS
        /// </summary>
        internal double calcul_ECS(int heure, int j, int m, int s)
        {
            //Analyse heure par heure instantanée
            //CALCUL RATIOS HORAIRES ECS
            Vuw_hor_corr = 0;
            // The accumulators must be cleared here because Calcul_final only adds to them.
            VLL_hor = 0;
            VLV_hor = 0;
            // Turns a 0-based hour into the 1-to-24 index of the tables. A caller passing 24 gets
            // index 25, which is outside the hour dimension and throws.
            heure = heure + 1;
            // Needs for every emitter are recomputed each hour before the corrections and the
            // hourly sums, since Calcul_final reads the arrays the first two steps fill.
            for (int l = 0; l < Groupe_Collection.Count; l++)
            {
                for (int i = 0; i < Groupe_Collection[l].Emetteur_ECS_Collection.Count; i++)
                {
                    Calcul_besoins_ECS(i, l);
                    Emission_corr(i, l);
                    Calcul_final(i, l, Groupe_Collection[l].Usage, heure, j, m, s);
                }
            }
            // Guards against dividing by zero. For example, Vuw 10, VLL 5 and VLV 5 give (10*33 +
            // 5*48 + 5*33)/20 = 36.75.
            if (Vuw_hor_corr + VLL_hor + VLV_hor == 0) T_hor = 0.0;
            else T_hor = (Vuw_hor_corr * T_eauxgrises + VLL_hor * T_LL + VLV_hor * T_eauxgrises) / (Vuw_hor_corr + VLL_hor + VLV_hor);

            // Returns the total hourly grey-water volume; the temperature is left in T_hor.
            return (Vuw_hor_corr + VLL_hor + VLV_hor);
        }
        #endregion
    }
}
