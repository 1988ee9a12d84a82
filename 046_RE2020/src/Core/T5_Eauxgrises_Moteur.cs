/*
 * Estimates hourly hot-water volumes for groups of emitters, plus the volume-weighted temperature
 * of the combined flow. The constructor builds fixed lookup tables once. These are weekly volume
 * ratios and shares per usage index, hourly fractions by usage, row and hour, and correction
 * factors over a 12-by-5 grid, with separate hourly and correction tables for the LL and LV flows.
 * Callers fill Groupe_Collection and then call calcul_ECS once per time step. For every emitter of
 * every group it runs Calcul_besoins_ECS, Emission_corr and Calcul_final in that order, because
 * each step reads the arrays the previous one wrote for the same group and emitter. The hourly
 * sums and T_hor are instance state that calcul_ECS resets and refills on each call.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Core;

/// <summary>
/// Algorithme d'estimation des besoins ECS des douches et bains et de l'impact sur les eaux mitigées.
/// </summary>
internal class T5_Eauxgrises_Moteur
{
    /// <summary>
    /// Volume-weighted mean temperature of the three hourly flows from the last calcul_ECS call,
    /// using T_eauxgrises, T_LL and T_LV as each flow's temperature; it is set to 0 when the hour's
    /// total volume is zero.
    /// </summary>
    internal double T_hor { get; set; }
    /// <summary>
    /// Area per [group, emitter], written by Calcul_besoins_ECS. In the Residentiel_collectif case
    /// it is divided by nb_lgt_gr_em_e, giving an area per unit that feeds the piecewise formula
    /// for nu_gr_em_e.
    /// </summary>
    internal double[,] A_em_e { get; set; }
    /// <summary>
    /// Weekly volume per [group, emitter]: the a_gr_em ratio of the group's usage times the
    /// emitter's nu_gr_em_e. Calcul_final scales it down to one hour with the hourly fraction and
    /// correction factors.
    /// </summary>
    internal double[,] Vuw_hebdo { get; set; }
    /// <summary>
    /// Weekly LL volume per [group, emitter]: debit_LL times nu_gr_em_e times Is_LL_LV, so an
    /// emitter whose Is_LL_LV is 0 adds nothing to this flow; VLV_hebdo on the next line is built
    /// the same way with debit_LV.
    /// </summary>
    internal double[,] VLL_hebdo { get; set; }
    internal double[,] VLV_hebdo { get; set; }
    /// <summary>
    /// Hourly corrected volume summed over all emitters of all groups; calcul_ECS zeroes it at the
    /// start of each call and Calcul_final adds each emitter's share.
    /// </summary>
    internal double Vuw_hor_corr { get; set; }
    /// <summary>
    /// Hourly LL sum, and on the next line the hourly LV sum, accumulated like Vuw_hor_corr but
    /// with neither Corr_e nor the usage index in the product.
    /// </summary>
    internal double VLL_hor { get; set; }
    internal double VLV_hor { get; set; }

    /// <summary>
    /// Groups processed by calcul_ECS in list order; a group's position is the first index of every
    /// [group, emitter] array, so only positions below 100 fit those arrays.
    /// </summary>
    internal List<T5_Groupe> Groupe_Collection { get; set; }

    /// <summary>
    /// Weekly volume per unit of nu_gr_em_e for the LL flow, while debit_LV plays the same role for
    /// LV. Example: nu_gr_em_e 4 with Is_LL_LV 1 gives VLL_hebdo 24 × 4 = 96 and VLV_hebdo 13.2 × 4
    /// = 52.8.
    /// </summary>
    internal const double debit_LL = 24.0;
    internal const double debit_LV = 13.2;
    /// <summary>
    /// These temperatures are only weights in the T_hor average. T_LV and T_eauxgrises are both 33,
    /// so only the share of the LL flow moves T_hor away from 33.
    /// </summary>
    internal const double T_LL = 48;
    internal const double T_LV = 33;
    internal const double T_eauxgrises = 33;
    /// <summary>
    /// Weekly volume ratio per usage index, multiplied by nu_gr_em_e to give Vuw_hebdo. Usage
    /// indexes never assigned in the constructor stay 0 and produce no volume. Calcul_besoins_ECS
    /// rewrites the Residentiel_collectif slot on every call for a residential group.
    /// </summary>
    internal double[] a_gr_em { get; set; }
    /// <summary>
    /// Final correction per [group, emitter], set in Emission_corr. It is either the product of the
    /// next two arrays or the emitter's own corr_util, depending on id_corr_em_e.
    /// </summary>
    internal double[,] Corr_e { get; set; }
    /// <summary>
    /// Factor from the emitter's mix of tap types, and on the next line the factor from app_ecs
    /// weighted by Rat_douches_bains; both are recomputed by Emission_corr for every emitter on
    /// every call.
    /// </summary>
    internal double[,] Corr_em_e { get; set; }
    internal double[,] Corr_app_em_e { get; set; }
    /// <summary>
    /// Hourly fractions indexed [usage, row j, hour], filled for rows 1 to 7 and hours 1 to 24.
    /// Index 0 of the last two dimensions is never filled, which is why calcul_ECS shifts the hour
    /// by one. A usage left unset in a row gets zero volume at every hour of that row.
    /// </summary>
    internal double[,,] ah { get; set; }
    /// <summary>
    /// LV and (next line) LL hourly fractions indexed [row j, hour]; one table serves every usage,
    /// so these flows follow the same daily profile whatever the group's usage.
    /// </summary>
    internal double[,] ah_LV { get; set; }
    internal double[,] ah_LL { get; set; }
    /// <summary>
    /// Correction factors indexed [usage, m, s], filled for m 1 to 12 and s 1 to 5 in the
    /// constructor and read by Calcul_final with the m and s given to calcul_ECS.
    /// </summary>
    internal double[,,] f_cor_sem { get; set; }
    /// <summary>
    /// LV and (next line) LL correction factors indexed [m, s], independent of usage; they cover
    /// the same cells as f_cor_sem, including the skipped fifth columns.
    /// </summary>
    internal double[,] f_cor_sem_LV { get; set; }
    internal double[,] f_cor_sem_LL { get; set; }

    /// <summary>
    /// Returns the f_cor_sem array object itself, not a copy, so writes made through it change what
    /// Calcul_final reads.
    /// </summary>
    public double[,,] Facteur_correctif_hebdo
    {
        get
        {
            return f_cor_sem;
        }
    }

    /// <summary>
    /// f_cor_sem factor used for the emitter most recently handled by Calcul_final; each call
    /// overwrites it, so after calcul_ECS it reflects the last emitter processed.
    /// </summary>
    internal double _iecs { get; set; }
    internal double _iecs_1 { get; set; }

    /// <summary>
    /// Share applied to gain_app_e in Emission_corr, indexed by the integer value of the group's
    /// usage. The array has 39 slots, so a usage value of 39 or more throws
    /// IndexOutOfRangeException there.
    /// </summary>
    internal double[] Rat_douches_bains { get; set; }
    /// <summary>
    /// Gain per app_ecs value 1 to 4. Index 0 stays 0, so app_ecs 0 leaves Corr_app_em_e at exactly
    /// 1, and the negative entry for 4 pushes the correction above 1.
    /// </summary>
    internal double[] gain_app_e { get; set; }

    /// <summary>
    /// Builds every lookup table and work array without reading any group data, so
    /// Groupe_Collection can be filled after construction and before the first calcul_ECS call.
    /// </summary>
    internal T5_Eauxgrises_Moteur()
    {
        Groupe_Collection = new List<T5_Groupe>();
        // The loop sets the zero value a new double array already holds. Every usage not assigned
        // below keeps a share of 0, which makes Corr_app_em_e equal to 1 for that usage whatever
        // app_ecs is.
        Rat_douches_bains = new double[39];

        for (int i = 0; i < 39; i++)
        {
            Rat_douches_bains[i] = 0;
        }

        // Slots are keyed by the integer value of RT_Usage; the Residentiel_collectif slot is
        // named through the enum and the others by raw number, so a change to the enum values
        // changes which usage each number refers to.
        Rat_douches_bains[(int)RT_Usage.Residentiel_collectif] = 0.8;
        Rat_douches_bains[8] = 0.9;
        Rat_douches_bains[9] = 0.9;
        Rat_douches_bains[19] = 0.8;
        Rat_douches_bains[3] = 0.5;
        Rat_douches_bains[12] = 0.5;
        Rat_douches_bains[7] = 0;
        Rat_douches_bains[6] = 0;

        Rat_douches_bains[19] = 0.8;
        Rat_douches_bains[25] = 0.9;
        Rat_douches_bains[28] = 0.9;
        Rat_douches_bains[18] = 0.9;

        // Example with share 0.8: app_ecs 1 gives Corr_app_em_e = 1 − 0.8 × 0.05 = 0.96, and
        // app_ecs 4 gives 1 + 0.8 × 0.025 = 1.02. Slot 0 is left at its default of 0.
        gain_app_e = new double[5];
        gain_app_e[1] = 0.05;
        gain_app_e[2] = 0.025;
        gain_app_e[3] = 0;
        gain_app_e[4] = -0.025;

        // All [group, emitter] arrays are 100 by 3. A group position of 100 or more, or a group
        // with more than 3 emitters, throws IndexOutOfRangeException on the first write in
        // Calcul_besoins_ECS.
        A_em_e = new double[100, 3];
        Corr_e = new double[100, 3];
        Corr_em_e = new double[100, 3];
        Corr_app_em_e = new double[100, 3];

        Vuw_hebdo = new double[100, 3];
        VLL_hebdo = new double[100, 3];
        VLV_hebdo = new double[100, 3];

        // Index 12 is given half of 1.428, that is 0.714. The Residentiel_collectif slot may be
        // replaced at run time, as noted on the property.
        a_gr_em = new double[100];
        a_gr_em[13] = 443.33;
        a_gr_em[8] = 22.87;
        a_gr_em[9] = 18.98;
        a_gr_em[21] = 25.2;
        a_gr_em[20] = 1.68;
        a_gr_em[19] = 2.8;
        a_gr_em[17] = 0.24;
        a_gr_em[25] = 79.2;
        a_gr_em[28] = 203.4;
        a_gr_em[7] = 0.2;
        a_gr_em[18] = 79;
        a_gr_em[5] = 0.2;
        a_gr_em[4] = 0.2;
        a_gr_em[12] = 1.428 / 2;
        a_gr_em[27] = 133;
        a_gr_em[26] = 63;
        a_gr_em[23] = 0.24;
        a_gr_em[24] = 0.24;
        a_gr_em[3] = 1.25;

        // Index 0 of every dimension is left at zero by the fill loops below: ah uses rows 1 to 7
        // and hours 1 to 24, and the f_cor_sem tables use m 1 to 12 and s 1 to 5.
        ah = new double[100, 8, 25];
        ah_LL = new double[8, 25];
        ah_LV = new double[8, 25];
        f_cor_sem = new double[100, 13, 6];
        f_cor_sem_LL = new double[13, 6];
        f_cor_sem_LV = new double[13, 6];

        // Each row j gets its own branch. Rows 1, 2, 4 and 5 share the final else branch, row 3
        // uses a near copy of it, and rows 6 and 7 use sparser branches. Inside each branch the
        // hour loop tests the hour against fixed values and writes the fraction of every usage
        // listed for that hour.
        for (int i = 1; i < 8; i++)
        {
            // Row 3 differs from the rows 1, 2, 4 and 5 branch in a few usage entries: usage 4
            // gets no fractions, usage 17 gets an extra fraction at hour 9, and usages 2 and 3
            // differ at hour 18. Its LL and LV fractions are the same.
            if (i == 3)
            {
                for (int j = 1; j < 25; j++)
                {
                    if (j == 5)
                    {
                        ah[19, i, j] = 0.00066;
                    }

                    if (j == 6)
                    {
                        ah[19, i, j] = 0.00153;
                        ah[20, i, j] = 0.00066;
                    }

                    if (j == 7)
                    {
                        ah[20, i, j] = 0.00153;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[19, i, j] = 0.00351;
                    }

                    if (j == 8)
                    {
                        ah[2, i, j] = 0.028;
                        ah[17, i, j] = 0.14285714285714285;
                        ah[12, i, j] = 0.005;
                        ah[19, i, j] = 0.00351;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0035;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                    }

                    if (j == 9)
                    {
                        ah[3, i, j] = 0.012;
                        ah[2, i, j] = 0.029;
                        ah[17, i, j] = 0.008333333333333333;
                        ah[19, i, j] = 0.00668;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0067;
                        ah[8, i, j] = 0.029;
                        ah[9, i, j] = 0.029;
                    }

                    if (j == 10)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.01006;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.01006;
                        ah[26, i, j] = 0.08;
                        ah[14, i, j] = 0.08;
                        ah[13, i, j] = 0.02857142857142857;
                        ah[27, i, j] = 0.04;
                    }

                    if (j == 11)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.01292;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0129;
                    }

                    if (j == 12)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.01458;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.01458;
                    }

                    if (j == 13)
                    {
                        ah[3, i, j] = 0.012;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.0144;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.0144;
                    }

                    if (j == 14)
                    {
                        ah[3, i, j] = 0.012;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.01253;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.01253;
                        ah[26, i, j] = 0.12;
                        ah[14, i, j] = 0.12;
                        ah[27, i, j] = 0.06;
                        ah[13, i, j] = 0.04285714285714286;
                    }

                    if (j == 15)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.01099;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.011;
                    }

                    if (j == 16)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.00904;
                        ah[18, i, j] = 0.5;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.00904;
                    }

                    if (j == 17)
                    {
                        ah[3, i, j] = 0.025;
                        ah[5, i, j] = 0.08333333333333333;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.00713;
                        ah[18, i, j] = 0.5;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.00713;
                    }

                    if (j == 18)
                    {
                        ah[2, i, j] = 0.012;
                        ah[5, i, j] = 0.08333333333333333;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.00655;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.00655;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[24, i, j] = 0.06666666666666667;
                    }

                    if (j == 19)
                    {
                        ah[2, i, j] = 0.022;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[7, i, j] = 0.08333333333333333;
                        ah[19, i, j] = 0.00722;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0072;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[24, i, j] = 0.06666666666666667;
                    }

                    if (j == 20)
                    {
                        ah[2, i, j] = 0.022;
                        ah[7, i, j] = 0.08333333333333333;
                        ah[19, i, j] = 0.00838;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.00838;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[24, i, j] = 0.06666666666666667;
                    }

                    if (j == 21)
                    {
                        ah[2, i, j] = 0.022;
                        ah[19, i, j] = 0.00898;
                        ah[25, i, j] = 0.035;
                        ah[28, i, j] = 0.012401352874859077;
                        ah[20, i, j] = 0.009;
                    }

                    if (j == 22)
                    {
                        ah[2, i, j] = 0.007;
                        ah[19, i, j] = 0.00771;
                        ah[19, i, j] = 0.00771;
                        ah[20, i, j] = 0.0077;
                    }

                    if (j == 23)
                    {
                        ah[2, i, j] = 0.007;
                        ah[19, i, j] = 0.00771;
                        ah[19, i, j] = 0.00771;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[13, i, j] = 0.07142857142857142;
                        ah[27, i, j] = 0.1;
                    }

                    // LL fractions for row 3: each of the 24 hours falls in exactly one of the
                    // groups tested below, and the 24 values add up to 0.131 for the day.
                    if (j == 1 || j == 2 || j == 6 || j == 24)
                    {
                        ah_LL[i, j] = 0.002;
                    }

                    if (j == 3 || j == 7 || j == 22 || j == 23)
                    {
                        ah_LL[i, j] = 0.003;
                    }

                    if (j == 4 || j == 5 || j == 21)
                    {
                        ah_LL[i, j] = 0.005;
                    }

                    if (j == 8 || j == 12)
                    {
                        ah_LL[i, j] = 0.007;
                    }

                    if (j == 9 || j == 10)
                    {
                        ah_LL[i, j] = 0.012;
                    }

                    if (j == 11)
                    {
                        ah_LL[i, j] = 0.01;
                    }

                    if (j == 13 || j == 14 || j == 15 || j == 16 || j == 17 || j == 18 || j == 19 || j == 20)
                    {
                        ah_LL[i, j] = 0.006;
                    }

                    // LV fractions for row 3; each hour from 1 to 24 is assigned one value by the
                    // tests below.
                    if (j == 1 || j == 3 || j == 8 || j == 11 || j == 12 || j == 17 || j == 19)
                    {
                        ah_LV[i, j] = 0.004;
                    }

                    if (j == 24 || j == 2 || j == 10 || j == 16)
                    {
                        ah_LV[i, j] = 0.006;
                    }

                    if (j == 4 || j == 18)
                    {
                        ah_LV[i, j] = 0.003;
                    }

                    if (j == 5 || j == 6 || j == 7)
                    {
                        ah_LV[i, j] = 0.001;
                    }

                    if (j == 9 || j == 13 || j == 15 || j == 20 || j == 23)
                    {
                        ah_LV[i, j] = 0.008;
                    }

                    if (j == 14 || j == 21)
                    {
                        ah_LV[i, j] = 0.011;
                    }

                    if (j == 22)
                    {
                        ah_LV[i, j] = 0.009;
                    }
                }
            }
            else if (i == 6)
            {
                // Row 6 fills fewer usages than rows 1 to 5. Usages 3, 4, 12, 14, 18, 24, 26 and
                // 27 get no fractions, so their Vuw contribution is zero whenever calcul_ECS is
                // called with j = 6.
                for (int j = 1; j < 25; j++)
                {
                    if (j == 5)
                    {
                        ah[19, i, j] = 0.00066;
                    }
                    if (j == 6)
                    {
                        ah[19, i, j] = 0.00153;
                        ah[20, i, j] = 0.00066;
                    }
                    if (j == 7)
                    {
                        ah[20, i, j] = 0.00153;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[19, i, j] = 0.00351;
                    }
                    if (j == 8)
                    {
                        ah[2, i, j] = 0.028;
                        ah[17, i, j] = 0.14285714285714285;
                        ah[19, i, j] = 0.00351;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0035;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                    }
                    if (j == 9)
                    {
                        ah[2, i, j] = 0.029;
                        ah[19, i, j] = 0.00668;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0067;
                        ah[8, i, j] = 0.029;
                        ah[9, i, j] = 0.029;
                    }
                    if (j == 10)
                    {
                        ah[19, i, j] = 0.01006;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.01006;
                        ah[13, i, j] = 0.02857142857142857;
                    }
                    if (j == 11)
                    {
                        ah[19, i, j] = 0.01292;
                        ah[5, i, j] = 0.08333333333333333;
                        ah[7, i, j] = 0.08333333333333333;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0129;
                    }
                    if (j == 12)
                    {
                        ah[19, i, j] = 0.01458;
                        ah[19, i, j] = 0.01458;
                        ah[5, i, j] = 0.08333333333333333;
                        ah[7, i, j] = 0.08333333333333333;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.01458;
                    }
                    if (j == 13)
                    {
                        ah[19, i, j] = 0.0144;
                        ah[19, i, j] = 0.0144;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.0144;
                    }
                    if (j == 14)
                    {
                        ah[19, i, j] = 0.01253;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.01253;
                        ah[13, i, j] = 0.04285714285714286;
                    }
                    if (j == 15)
                    {
                        ah[19, i, j] = 0.01099;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.011;
                    }
                    if (j == 16)
                    {
                        ah[19, i, j] = 0.00904;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.00904;
                    }
                    if (j == 17)
                    {
                        ah[19, i, j] = 0.00713;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.00713;
                    }
                    if (j == 18)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00655;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.00655;
                        ah[23, i, j] = 0.047619047619047616;
                    }
                    if (j == 19)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00722;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0072;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                        ah[23, i, j] = 0.047619047619047616;
                    }
                    if (j == 20)
                    {
                        ah[2, i, j] = 0.029;
                        ah[19, i, j] = 0.00838;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.00838;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[23, i, j] = 0.047619047619047616;
                    }
                    if (j == 21)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00898;
                        ah[25, i, j] = 0.035;
                        ah[28, i, j] = 0.012401352874859077;
                        ah[20, i, j] = 0.009;
                    }
                    if (j == 22)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00771;
                        ah[20, i, j] = 0.0077;
                    }
                    if (j == 23)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00771;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[13, i, j] = 0.07142857142857142;
                    }

                    // LL fractions for rows 6 and 7 differ from rows 1 to 5. Here the 24 hourly
                    // values add up to 0.151 per day, against 0.131 for the other rows.
                    if (j == 1 || j == 2 || j == 3 || j == 6 || j == 7 || j == 24)
                    {
                        ah_LL[i, j] = 0.002;
                    }

                    if (j == 4 || j == 5 || j == 8 || j == 21 || j == 22 || j == 23)
                    {
                        ah_LL[i, j] = 0.004;
                    }

                    if (j == 9)
                    {
                        ah_LL[i, j] = 0.013;
                    }

                    if (j == 10 || j == 11)
                    {
                        ah_LL[i, j] = 0.017;
                    }

                    if (j == 12)
                    {
                        ah_LL[i, j] = 0.015;
                    }

                    if (j == 13)
                    {
                        ah_LL[i, j] = 0.011;
                    }

                    if (j == 14 || j == 15 || j == 16 || j == 17 || j == 18 || j == 19 || j == 20)
                    {
                        ah_LL[i, j] = 0.006;
                    }

                    if (j == 1 || j == 11 || j == 12 || j == 13 || j == 20 || j == 23 || j == 24)
                    {
                        ah_LV[i, j] = 0.008;
                    }

                    if (j == 2 || j == 9 || j == 18 || j == 19)
                    {
                        ah_LV[i, j] = 0.006;
                    }

                    if (j == 3 || j == 8)
                    {
                        ah_LV[i, j] = 0.003;
                    }

                    if (j == 5 || j == 6)
                    {
                        ah_LV[i, j] = 0.001;
                    }

                    if (j == 7)
                    {
                        ah_LV[i, j] = 0.002;
                    }

                    if (j == 8)
                    {
                        ah_LV[i, j] = 0.003;
                    }

                    if (j == 10 || j == 17 || j == 22)
                    {
                        ah_LV[i, j] = 0.009;
                    }

                    if (j == 14 || j == 16)
                    {
                        ah_LV[i, j] = 0.012;
                    }

                    if (j == 15)
                    {
                        ah_LV[i, j] = 0.014;
                    }

                    if (j == 21)
                    {
                        ah_LV[i, j] = 0.011;
                    }
                }
            }
            else if (i == 7)
            {
                // Row 7 fills only usages 2, 8, 9, 13, 19, 20, 23, 25 and 28. Usages such as 5, 7,
                // 17 and 21, which row 6 still has, get zero volume in this row. Its LL and LV
                // fractions are the same as row 6.
                for (int j = 1; j < 25; j++)
                {
                    if (j == 5)
                    {
                        ah[19, i, j] = 0.00066;
                    }

                    if (j == 6)
                    {
                        ah[19, i, j] = 0.00153;
                        ah[20, i, j] = 0.00066;
                    }

                    if (j == 7)
                    {
                        ah[20, i, j] = 0.00153;
                        ah[19, i, j] = 0.00351;
                    }

                    if (j == 8)
                    {
                        ah[2, i, j] = 0.028;
                        ah[19, i, j] = 0.00351;
                        ah[20, i, j] = 0.0035;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                    }

                    if (j == 9)
                    {
                        ah[2, i, j] = 0.029;
                        ah[19, i, j] = 0.00668;
                        ah[20, i, j] = 0.0067;
                        ah[8, i, j] = 0.029;
                        ah[9, i, j] = 0.029;
                        ah[28, i, j] = 0.011273957158962795;
                    }

                    if (j == 10)
                    {
                        ah[19, i, j] = 0.01006;
                        ah[20, i, j] = 0.01006;
                        ah[13, i, j] = 0.02857142857142857;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                    }

                    if (j == 11)
                    {
                        ah[19, i, j] = 0.01292;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.0129;
                    }

                    if (j == 12)
                    {
                        ah[19, i, j] = 0.01458;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.01458;
                    }

                    if (j == 13)
                    {
                        ah[19, i, j] = 0.0144;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.0144;
                    }

                    if (j == 14)
                    {
                        ah[19, i, j] = 0.01253;
                        ah[20, i, j] = 0.01253;
                        ah[13, i, j] = 0.04285714285714286;
                        ah[28, i, j] = 0.011273957158962795;
                    }

                    if (j == 15)
                    {
                        ah[19, i, j] = 0.01099;
                        ah[20, i, j] = 0.011;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                    }

                    if (j == 16)
                    {
                        ah[19, i, j] = 0.00904;
                        ah[20, i, j] = 0.00904;
                        ah[28, i, j] = 0.011273957158962795;
                    }

                    if (j == 17)
                    {
                        ah[19, i, j] = 0.00713;
                        ah[20, i, j] = 0.00713;
                        ah[28, i, j] = 0.011273957158962795;
                    }

                    if (j == 18)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00655;
                        ah[20, i, j] = 0.00655;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[25, i, j] = 0.035;
                        ah[28, i, j] = 0.012401352874859077;
                    }

                    if (j == 19)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00722;
                        ah[20, i, j] = 0.0072;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                        ah[23, i, j] = 0.047619047619047616;
                    }

                    if (j == 20)
                    {
                        ah[2, i, j] = 0.029;
                        ah[19, i, j] = 0.00838;
                        ah[20, i, j] = 0.00838;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[23, i, j] = 0.047619047619047616;
                    }

                    if (j == 21)
                    {
                        ah[2, i, j] = 0.011;
                        ah[20, i, j] = 0.009;
                    }

                    if (j == 22)
                    {
                        ah[2, i, j] = 0.011;
                        ah[19, i, j] = 0.00771;
                        ah[20, i, j] = 0.0077;
                    }

                    if (j == 23)
                    {
                        ah[19, i, j] = 0.00771;
                        ah[2, i, j] = 0.011;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[13, i, j] = 0.07142857142857142;
                    }

                    if (j == 1 || j == 2 || j == 3 || j == 6 || j == 7 || j == 24)
                    {
                        ah_LL[i, j] = 0.002;
                    }

                    if (j == 4 || j == 5 || j == 8 || j == 21 || j == 22 || j == 23)
                    {
                        ah_LL[i, j] = 0.004;
                    }

                    if (j == 9)
                    {
                        ah_LL[i, j] = 0.013;
                    }

                    if (j == 10 || j == 11)
                    {
                        ah_LL[i, j] = 0.017;
                    }

                    if (j == 12)
                    {
                        ah_LL[i, j] = 0.015;
                    }

                    if (j == 13)
                    {
                        ah_LL[i, j] = 0.011;
                    }

                    if (j == 14 || j == 15 || j == 16 || j == 17 || j == 18 || j == 19 || j == 20)
                    {
                        ah_LL[i, j] = 0.006;
                    }

                    if (j == 1 || j == 11 || j == 12 || j == 13 || j == 20 || j == 23 || j == 24)
                    {
                        ah_LV[i, j] = 0.008;
                    }

                    if (j == 2 || j == 9 || j == 18 || j == 19)
                    {
                        ah_LV[i, j] = 0.006;
                    }

                    if (j == 3 || j == 8)
                    {
                        ah_LV[i, j] = 0.003;
                    }

                    if (j == 5 || j == 6)
                    {
                        ah_LV[i, j] = 0.001;
                    }

                    if (j == 7)
                    {
                        ah_LV[i, j] = 0.002;
                    }

                    if (j == 8)
                    {
                        ah_LV[i, j] = 0.003;
                    }

                    if (j == 10 || j == 17 || j == 22)
                    {
                        ah_LV[i, j] = 0.009;
                    }

                    if (j == 14 || j == 16)
                    {
                        ah_LV[i, j] = 0.012;
                    }

                    if (j == 15)
                    {
                        ah_LV[i, j] = 0.014;
                    }

                    if (j == 21)
                    {
                        ah_LV[i, j] = 0.011;
                    }

                }
            }
            else
            {
                // Rows 1, 2, 4 and 5 use the fullest table, and they are the only rows where usage
                // 4 gets hourly fractions, at hours 9 to 17.
                for (int j = 1; j < 25; j++)
                {
                    if (j == 5)
                    {
                        ah[19, i, j] = 0.00066;
                    }

                    if (j == 6)
                    {
                        ah[19, i, j] = 0.00153;
                        ah[20, i, j] = 0.00066;
                    }

                    if (j == 7)
                    {
                        ah[20, i, j] = 0.00153;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[19, i, j] = 0.00351;
                    }

                    if (j == 8)
                    {
                        ah[2, i, j] = 0.028;
                        ah[17, i, j] = 0.14285714285714285;
                        ah[12, i, j] = 0.005;
                        ah[19, i, j] = 0.00351;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0035;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                    }

                    if (j == 9)
                    {
                        ah[3, i, j] = 0.012;
                        ah[2, i, j] = 0.029;
                        ah[4, i, j] = 0.013888888888888888;
                        ah[19, i, j] = 0.00668;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0067;
                        ah[8, i, j] = 0.029;
                        ah[9, i, j] = 0.029;
                    }

                    if (j == 10)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.01006;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.01006;
                        ah[26, i, j] = 0.08;
                        ah[14, i, j] = 0.08;
                        ah[13, i, j] = 0.02857142857142857;
                        ah[27, i, j] = 0.04;
                    }

                    if (j == 11)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.01292;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0129;
                    }

                    if (j == 12)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.01458;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.01458;
                    }

                    if (j == 13)
                    {
                        ah[3, i, j] = 0.012;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.0144;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.0144;
                    }

                    if (j == 14)
                    {
                        ah[3, i, j] = 0.012;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.01253;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.01253;
                        ah[26, i, j] = 0.12;
                        ah[14, i, j] = 0.12;
                        ah[27, i, j] = 0.06;
                        ah[13, i, j] = 0.04285714285714286;
                    }

                    if (j == 15)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.01099;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.011;
                    }

                    if (j == 16)
                    {
                        ah[3, i, j] = 0.025;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.031746031746031744;
                        ah[19, i, j] = 0.00904;
                        ah[18, i, j] = 0.5;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.00904;
                    }

                    if (j == 17)
                    {
                        ah[3, i, j] = 0.025;
                        ah[5, i, j] = 0.08333333333333333;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[4, i, j] = 0.013888888888888888;
                        ah[19, i, j] = 0.00713;
                        ah[18, i, j] = 0.5;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[20, i, j] = 0.00713;
                    }

                    if (j == 18)
                    {
                        ah[3, i, j] = 0.012;
                        ah[2, i, j] = 0.007;
                        ah[5, i, j] = 0.08333333333333333;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[19, i, j] = 0.00655;
                        ah[25, i, j] = 0.028;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.00655;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[24, i, j] = 0.06666666666666667;
                    }

                    if (j == 19)
                    {
                        ah[2, i, j] = 0.022;
                        ah[12, i, j] = 0.018666666666666668;
                        ah[7, i, j] = 0.08333333333333333;
                        ah[19, i, j] = 0.00722;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.0072;
                        ah[8, i, j] = 0.043;
                        ah[9, i, j] = 0.043;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[24, i, j] = 0.06666666666666667;
                    }

                    if (j == 20)
                    {
                        ah[2, i, j] = 0.022;
                        ah[7, i, j] = 0.08333333333333333;
                        ah[19, i, j] = 0.00838;
                        ah[28, i, j] = 0.011273957158962795;
                        ah[21, i, j] = 0.018518518518518517;
                        ah[20, i, j] = 0.00838;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[23, i, j] = 0.047619047619047616;
                        ah[24, i, j] = 0.06666666666666667;
                    }

                    if (j == 21)
                    {
                        ah[2, i, j] = 0.022;
                        ah[19, i, j] = 0.00898;
                        ah[25, i, j] = 0.035;
                        ah[28, i, j] = 0.012401352874859077;
                        ah[20, i, j] = 0.009;
                    }

                    if (j == 22)
                    {
                        ah[2, i, j] = 0.007;
                        ah[19, i, j] = 0.00771;
                        ah[20, i, j] = 0.0077;
                    }

                    if (j == 23)
                    {
                        ah[2, i, j] = 0.007;
                        ah[19, i, j] = 0.00771;
                        ah[8, i, j] = 0.014;
                        ah[9, i, j] = 0.014;
                        ah[13, i, j] = 0.07142857142857142;
                        ah[27, i, j] = 0.1;
                    }

                    if (j == 1 || j == 2 || j == 6 || j == 24)
                    {
                        ah_LL[i, j] = 0.002;
                    }

                    if (j == 3 || j == 7 || j == 22 || j == 23)
                    {
                        ah_LL[i, j] = 0.003;
                    }

                    if (j == 4 || j == 5 || j == 21)
                    {
                        ah_LL[i, j] = 0.005;
                    }

                    if (j == 8 || j == 12)
                    {
                        ah_LL[i, j] = 0.007;
                    }

                    if (j == 9 || j == 10)
                    {
                        ah_LL[i, j] = 0.012;
                    }

                    if (j == 11)
                    {
                        ah_LL[i, j] = 0.01;
                    }

                    if (j == 13 || j == 14 || j == 15 || j == 16 || j == 17 || j == 18 || j == 19 || j == 20)
                    {
                        ah_LL[i, j] = 0.006;
                    }

                    if (j == 1 || j == 3 || j == 8 || j == 11 || j == 12 || j == 17 || j == 19)
                    {
                        ah_LV[i, j] = 0.004;
                    }

                    if (j == 24 || j == 2 || j == 10 || j == 16)
                    {
                        ah_LV[i, j] = 0.006;
                    }

                    if (j == 4 || j == 18)
                    {
                        ah_LV[i, j] = 0.003;
                    }

                    if (j == 5 || j == 6 || j == 7)
                    {
                        ah_LV[i, j] = 0.001;
                    }

                    if (j == 9 || j == 13 || j == 15 || j == 20 || j == 23)
                    {
                        ah_LV[i, j] = 0.008;
                    }

                    if (j == 14 || j == 21)
                    {
                        ah_LV[i, j] = 0.011;
                    }

                    if (j == 22)
                    {
                        ah_LV[i, j] = 0.009;
                    }
                }
            }

            // For row 5, usage 18 gets 0.5 at hours 16 and 17, the same values the else branch
            // above writes for every row it handles.
            if (i == 5)
            {
                ah[18, i, 16] = 0.5;
                ah[18, i, 17] = 0.5;
            }
        }

        // compteur counts only the cells actually filled, in row-then-column order, and drives the
        // alternating factor given to usages 23 and 24.
        int compteur = 0;

        for (int i = 1; i < 13; i++)
        {
            for (int j = 1; j < 6; j++)
            {
                // Rows 1, 2, 4, 6, 7, 9, 10 and 12 skip column 5, so only rows 3, 5, 8 and 11 have
                // a fifth column. Skipped cells stay 0 in all three correction tables, so
                // calcul_ECS with s = 5 for those rows returns zero volume.
                if (i == 1 || i == 2 || i == 4 || i == 6 || i == 7 || i == 9 || i == 10 || i == 12)
                {
                    if (j == 5)
                    {
                        continue;
                    }
                }

                // Every listed usage starts at 1 for the cell. The blocks that follow override
                // cells in source order, so where two blocks touch the same cell and usage, the
                // later one wins.
                f_cor_sem[13, i, j] = 1;
                f_cor_sem[14, i, j] = 1;
                f_cor_sem[8, i, j] = 1;
                f_cor_sem[9, i, j] = 1;
                f_cor_sem[21, i, j] = 1;
                f_cor_sem[20, i, j] = 1;
                f_cor_sem[19, i, j] = 1;
                f_cor_sem[17, i, j] = 1;
                f_cor_sem[25, i, j] = 1;
                f_cor_sem[28, i, j] = 1;
                f_cor_sem[7, i, j] = 1;
                f_cor_sem[18, i, j] = 1;
                f_cor_sem[6, i, j] = 1;
                f_cor_sem[5, i, j] = 1;
                f_cor_sem[4, i, j] = 1;
                f_cor_sem[12, i, j] = 1;
                f_cor_sem[27, i, j] = 1;
                f_cor_sem[26, i, j] = 1;
                compteur++;
                // Traced: (1,1) gives compteur 1 and factor 1; (1,2) gives 0; (1,3) gives 1; (1,4)
                // gives 0. (1,5) is skipped without counting, so (2,1) has compteur 5 and factor
                // 1. The alternation runs unbroken across rows.
                f_cor_sem[23, i, j] = compteur % 2;
                f_cor_sem[24, i, j] = compteur % 2;
                f_cor_sem[3, i, j] = 1;
                // Usage 2 starts at 1.05. The blocks below lower it to 0.95 for m 4 to 9, except
                // cell (4,1), and set it to 0 at (12,4).
                f_cor_sem[2, i, j] = 1.05;
                // Rows 7 and 8 halve usages 3, 4, 5 and 12, zero usages 18, 26 and 27 in every
                // filled column, and set usage 2 to 0.95.
                if (i == 7)
                {
                    f_cor_sem[3, i, j] = 0.5;
                    f_cor_sem[18, i, j] = 0;
                    f_cor_sem[5, i, j] = 0.5;
                    f_cor_sem[4, i, j] = 0.5;
                    f_cor_sem[12, i, j] = 0.5;
                    f_cor_sem[27, i, j] = 0;
                    f_cor_sem[26, i, j] = 0;
                    f_cor_sem[2, i, j] = 0.95;
                    // In row 7 only, usage 7 drops to 0.1 in columns 3 and 4; row 8 does the same
                    // in columns 1 and 2 below.
                    if (j == 3 || j == 4)
                    {
                        f_cor_sem[7, i, j] = 0.1;
                    }
                }
                if (i == 8)
                {
                    f_cor_sem[3, i, j] = 0.5;
                    f_cor_sem[18, i, j] = 0;
                    f_cor_sem[5, i, j] = 0.5;
                    f_cor_sem[4, i, j] = 0.5;
                    f_cor_sem[12, i, j] = 0.5;
                    f_cor_sem[27, i, j] = 0;
                    f_cor_sem[26, i, j] = 0;
                    f_cor_sem[2, i, j] = 0.95;
                    if (j == 1 || j == 2)
                    {
                        f_cor_sem[7, i, j] = 0.1;
                    }
                    // In row 8, column 5 restores usage 3 to 1 after the halving just above.
                    if (j == 5)
                    {
                        f_cor_sem[3, i, j] = 1;
                    }
                    // In row 8, columns 3 and 4 halve usages 25 and 28. No later block touches row
                    // 8 for these usages, so the halves stay.
                    if (j == 3 || j == 4)
                    {
                        f_cor_sem[25, i, j] = 0.5;
                        f_cor_sem[28, i, j] = 0.5;
                    }
                }
                // Cells (1,1), (10,4) and (12,4) zero usages 4, 5, 18, 26 and 27 and halve usage
                // 12. The next block applies the same changes to (2,1), (2,2), (4,2) and (4,3).
                if ((i == 1 && j == 1) || (i == 10 && j == 4) || (i == 12 && j == 4))
                {
                    f_cor_sem[18, i, j] = 0;
                    f_cor_sem[5, i, j] = 0;
                    f_cor_sem[4, i, j] = 0;
                    f_cor_sem[12, i, j] = 0.5;
                    f_cor_sem[27, i, j] = 0;
                    f_cor_sem[26, i, j] = 0;
                }
                if ((i == 2 && (j == 1 || j == 2)) || (i == 4 && (j == 2 || j == 3)))
                {
                    f_cor_sem[18, i, j] = 0;
                    f_cor_sem[5, i, j] = 0;
                    f_cor_sem[4, i, j] = 0;
                    f_cor_sem[12, i, j] = 0.5;
                    f_cor_sem[27, i, j] = 0;
                    f_cor_sem[26, i, j] = 0;
                }
                // Usages 25 and 28 end up 0 at (1,1) and (12,4), 1.2 in the cells of the next
                // block, and 1.1 in the cells of the one after. These cell sets do not overlap, so
                // their order among themselves does not matter.
                if (i == 1 && j == 1)
                {
                    f_cor_sem[25, i, j] = 0;
                    f_cor_sem[28, i, j] = 0;
                }
                if ((i == 1 && (j == 2 || j == 3 || j == 4)) || (i == 2 && (j == 1 || j == 2)) || (i == 12 && (j == 1 || j == 2 || j == 3)))
                {
                    f_cor_sem[25, i, j] = 1.2;
                    f_cor_sem[28, i, j] = 1.2;
                }
                if ((i == 2 && (j == 3 || j == 4)) || i == 3 || (i == 10 && (j == 3 || j == 4)) || i == 11)
                {
                    f_cor_sem[25, i, j] = 1.1;
                    f_cor_sem[28, i, j] = 1.1;
                }
                // (12,4) also halves usages 3 and 7 and zeroes usage 2. The range test below stops
                // at row 9, so this 0 for usage 2 survives.
                if (i == 12 && j == 4)
                {
                    f_cor_sem[25, i, j] = 0;
                    f_cor_sem[28, i, j] = 0;
                    f_cor_sem[3, i, j] = 0.5;
                    f_cor_sem[7, i, j] = 0.5;
                    f_cor_sem[2, i, j] = 0;
                }
                // Example: (4,1) keeps usage 2 at 1.05, while (4,2) and (5,1) get 0.95. Rows 10 to
                // 12 keep 1.05, except (12,4), which stays 0.
                if (i >= 4 && i < 10 && (i != 4 || j != 1))
                {
                    f_cor_sem[2, i, j] = 0.95;
                }
                // (4,2) additionally halves usages 3 and 7, on top of the zeroing applied to it by
                // the earlier block.
                if (i == 4 && j == 2)
                {
                    f_cor_sem[3, i, j] = 0.5;
                    f_cor_sem[7, i, j] = 0.5;
                }
                // (11,1) zeroes only usage 5; the other usages of that cell keep their defaults.
                if (i == 11 && j == 1)
                {
                    f_cor_sem[5, i, j] = 0;
                }
                // LL factor per row m, the same for every filled column except where a column is
                // named. Row 2 is 1.2 except column 4, which is 1.1. Cells (8,1), (8,2) and (12,4)
                // are 0, so the LL flow vanishes there.
                if (i == 1)
                {
                    f_cor_sem_LL[i, j] = 1.15;
                }
                if (i == 2)
                {
                    f_cor_sem_LL[i, j] = 1.2;
                    if (j == 4)
                    {
                        f_cor_sem_LL[i, j] = 1.1;
                    }
                }
                if (i == 3 || i == 4)
                {
                    f_cor_sem_LL[i, j] = 1.1;
                }
                if (i == 5 || i == 10 || i == 11 || i == 12)
                {
                    f_cor_sem_LL[i, j] = 1;
                    if (i == 12)
                    {
                        if (j == 4)
                        {
                            f_cor_sem_LL[i, j] = 0;
                        }
                    }
                }
                if (i == 6 || i == 9)
                {
                    f_cor_sem_LL[i, j] = 0.9;
                }
                if (i == 8 || i == 7)
                {
                    f_cor_sem_LL[i, j] = 0.8;
                    if (i == 8)
                    {
                        if (j == 1 || j == 2)
                        {
                            f_cor_sem_LL[i, j] = 0;
                        }
                    }
                }
                // LV factor per row m, ranging from 0.75 in row 7 to 1.15 in row 1. Like LL, it is
                // 0 at (8,1), (8,2) and (12,4).
                if (i == 1)
                {
                    f_cor_sem_LV[i, j] = 1.15;
                }
                if (i == 2 || i == 12)
                {
                    f_cor_sem_LV[i, j] = 1.05;
                    if (i == 12)
                    {
                        if (j == 4)
                        {
                            f_cor_sem_LV[i, j] = 0;
                        }
                    }
                }
                if (i == 3 || i == 10)
                {
                    f_cor_sem_LV[i, j] = 1.1;
                }
                if (i == 4 || i == 5 || i == 9 || i == 11)
                {
                    f_cor_sem_LV[i, j] = 1;
                }
                if (i == 6)
                {
                    f_cor_sem_LV[i, j] = 0.9;
                }
                if (i == 7)
                {
                    f_cor_sem_LV[i, j] = 0.75;
                }
                if (i == 8)
                {
                    f_cor_sem_LV[i, j] = 0.85;
                    if (j == 1 || j == 2)
                    {
                        f_cor_sem_LV[i, j] = 0;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Fills Vuw_hebdo, VLL_hebdo and VLV_hebdo for emitter i of group l. For a
    /// Residentiel_collectif group it first derives nu_gr_em_e from the area per unit and rewrites
    /// the shared a_gr_em slot. For every other usage it reads nu_gr_em_e as already set on the
    /// emitter. Emission_corr and Calcul_final depend on these arrays being filled first.
    /// </summary>
    internal void Calcul_besoins_ECS(int i, int l)
    {
        double SHAB_SURT = 0;
        if (Groupe_Collection[l].Usage == RT_Usage.Residentiel_collectif)
        {
            SHAB_SURT = Groupe_Collection[l].SHAB;
            A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * SHAB_SURT;
            // The area is shared across the emitter's units: Rat_em_e × SHAB ÷ nb_lgt_gr_em_e.
            A_em_e[l, i] = A_em_e[l, i] / Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
            double temp;
            // The piecewise formula is continuous: it gives 1 at an area of 10 and 1.75 at 50 from
            // both sides. Example: an area of 30 gives 1.75 − 0.01875 × 20 = 1.375.
            if (A_em_e[l, i] < 10)
            {
                temp = 1;
            }
            else if (A_em_e[l, i] >= 50)
            {
                temp = 35.0 / 1000 * A_em_e[l, i];
            }
            else
            {
                temp = 1.75 - 18.75 / 1000 * (50 - A_em_e[l, i]);
            }

            // Above 1.75 only 30% of the excess counts. Example: an area of 100 gives temp 3.5 and
            // 1.75 + 0.3 × 1.75 = 2.275 per unit, which is then multiplied by nb_lgt_gr_em_e.
            if (temp < 1.75)
            {
                // The result is stored on the emitter object itself, so it persists after the call
                // and is what the volume lines at the end of this method read.
                Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e = temp * Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
            }
            else
            {
                Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e = (1.75 + 0.3 * (temp - 1.75)) * Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
            }

            // The cap uses the group's whole SHAB, not the per-unit area. Example: SHAB 600,
            // Rat_em_e 1 and 20 units give an area of 30, temp 1.375 and nu_gr_em_e 27.5; 40 × 600
            // ÷ 27.5 ≈ 872.7 is capped to 392. The slot is shared by all groups, so it is
            // rewritten here just before the line below reads it.
            a_gr_em[(int)RT_Usage.Residentiel_collectif] = Math.Min(392, 40 * SHAB_SURT / Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e);
        }
        else
        {
            VLL_hebdo[l, i] = 0;
            VLV_hebdo[l, i] = 0;
            // Outside the residential case, SURT replaces SHAB and nu_gr_em_e is not computed
            // here, so the emitter must arrive with it already set.
            SHAB_SURT = Groupe_Collection[l].SURT;
            A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * SHAB_SURT;
        }

        // Example: usage index 8 has a ratio of 22.87, so nu_gr_em_e 10 gives a weekly volume of
        // 228.7.
        Vuw_hebdo[l, i] = a_gr_em[(int)Groupe_Collection[l].Usage] * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e;
        VLL_hebdo[l, i] = debit_LL * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e * Groupe_Collection[l].Emetteur_ECS_Collection[i].Is_LL_LV;
        VLV_hebdo[l, i] = debit_LV * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e * Groupe_Collection[l].Emetteur_ECS_Collection[i].Is_LL_LV;
    }

    /// <summary>
    /// Sets Corr_e for emitter i of group l from its tap-type mix and app_ecs, unless the emitter
    /// provides its own corr_util. Calcul_final multiplies this factor into the Vuw contribution
    /// only.
    /// </summary>
    internal void Emission_corr(int i, int l)
    {
        // Mixing taps count 0, thermostatic mixers 5% and timed taps 7%, each weighted by its
        // share. Example: shares of 0.5 thermostatic and 0.5 timed give 1 − (0.025 + 0.035) =
        // 0.94.
        Corr_em_e[l, i] = 1 - (0 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_melangeurs + 0.05 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_mitigeur_thermo + 0.07 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_temporisateur);
        // Both indexes come from integer casts. app_ecs must lie in 0 to 4 for gain_app_e, and the
        // usage value must be below 39 for Rat_douches_bains; other values throw
        // IndexOutOfRangeException.
        Corr_app_em_e[l, i] = 1 - Rat_douches_bains[(int)Groupe_Collection[l].Usage] * gain_app_e[(int)Groupe_Collection[l].Emetteur_ECS_Collection[i].app_ecs];

        // With id_corr_em_e 0 the two computed factors are multiplied. Any other value replaces
        // both with the emitter's corr_util, so the tap mix and app_ecs then have no effect.
        if (Groupe_Collection[l].Emetteur_ECS_Collection[i].id_corr_em_e == 0)
        {
            Corr_e[l, i] = Corr_app_em_e[l, i] * Corr_em_e[l, i];
        }
        else
        {
            Corr_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].corr_util;
        }
    }

    /// <summary>
    /// Adds emitter i's share of the hour to the three running sums. The hour index is already
    /// 1-based, j selects a row 1 to 7, and m and s select a correction cell. Indexes outside the
    /// filled ranges read zeros or throw.
    /// </summary>
    internal void Calcul_final(int i, int l, RT_Usage usage_zone, int heure, int j, int m, int s)
    {
        // Example: weekly volume 228.7, Corr_e 0.94, hourly fraction 0.043 for usage 8 at row 1,
        // hour 8, and factor 1 give 228.7 × 0.94 × 0.043 ≈ 9.24 for this emitter.
        Vuw_hor_corr += Vuw_hebdo[l, i] * Corr_e[l, i] * ah[(int)usage_zone, j, heure] * f_cor_sem[(int)usage_zone, m, s];
        _iecs = f_cor_sem[(int)usage_zone, m, s];
        // The LL and LV terms use only the row, hour and correction cell, with no Corr_e and no
        // usage index, so their profile is the same for every group.
        VLL_hor += VLL_hebdo[l, i] * f_cor_sem_LL[m, s] * ah_LL[j, heure];
        VLV_hor += VLV_hebdo[l, i] * f_cor_sem_LV[m, s] * ah_LV[j, heure];
    }

    /// <summary>
    /// Appel le calcul ECS pour chacun des émetteurs, par groupement
    /// </summary>
    /// <returns>Vécs total (en L)</returns>
    internal double calcul_ECS(int heure, int j, int m, int s)
    {
        // The three sums are instance fields. Resetting them here keeps the result to the single
        // hour asked for, instead of piling up over successive calls.
        Vuw_hor_corr = 0;
        VLL_hor = 0;
        VLV_hor = 0;
        // The tables are filled for hours 1 to 24 with slot 0 left empty, so an hour passed as 0
        // to 23 is shifted by one before use.
        heure++;

        for (int l = 0; l < Groupe_Collection.Count; l++)
        {
            for (int i = 0; i < Groupe_Collection[l].Emetteur_ECS_Collection.Count; i++)
            {
                // The order is required: Emission_corr and Calcul_final read the arrays
                // Calcul_besoins_ECS has just written for the same [l, i], and for residential
                // groups Calcul_besoins_ECS also refreshes the shared a_gr_em slot first.
                Calcul_besoins_ECS(i, l);
                Emission_corr(i, l);
                Calcul_final(i, l, Groupe_Collection[l].Usage, heure, j, m, s);
            }
        }

        // With no volume in the hour, T_hor is set to 0 rather than computed as 0 ÷ 0.
        if ((Vuw_hor_corr + VLL_hor + VLV_hor) == 0)
        {
            T_hor = 0;
        }
        else
        {
            // Because Vuw and LV are both weighted at 33, this works out to 33 + 15 × VLL_hor ÷
            // total. Example: Vuw 10, LL 2 and LV 3 give (330 + 96 + 99) ÷ 15 = 35.
            T_hor = (Vuw_hor_corr * T_eauxgrises + VLL_hor * T_LL + VLV_hor * T_LV) / (Vuw_hor_corr + VLL_hor + VLV_hor);
        }

        // The returned total matches the denominator used for T_hor, so T_hor times this volume
        // gives the hour's temperature-weighted sum.
        return Vuw_hor_corr + VLL_hor + VLV_hor;
    }
}
