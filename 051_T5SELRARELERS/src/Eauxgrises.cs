/*
 * Computes an hourly total volume, returned by calcul_ECS, by adding up one contribution from each
 * emitter of each group in Groupe_Collection, using per-usage lookup tables that the constructor
 * fills with constants. For each emitter, Calcul_besoins_ECS sets the base volume Vuw_hebdo from
 * a_gr_em and nu_gr_em_e, and derives both first for the two housing usages. Emission_corr then
 * sets the correction Corr_e. Calcul_final multiplies these by a share from ah and a factor from
 * f_cor_sem and adds the result to Vuw_hor_corr. The three steps share the [group, emitter] arrays
 * and must run in that order, since each reads what the one before it wrote.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using System.Xml.Serialization;

namespace T5_SELRAREL_ERS
{
    /// <summary>
    /// Holds the groups, the constant tables and the per-emitter working arrays. The instance keeps
    /// its state between calls, so Vuw_hor_corr, the nu_gr_em_e values on housing emitters and
    /// a_gr_em slots 1 and 2 reflect the last calcul_ECS run.
    /// </summary>
    public class Eauxgrises
    {
        #region PROPRIETES

        /// <summary>
        /// Groups read by calcul_ECS. A group's position in the list is its l index into the [100,
        /// 3] arrays, so only the first 100 groups fit, and each group's emitter list must not be
        /// null. The constructor starts the list empty, and with no groups calcul_ECS returns 0.
        /// </summary>
        public List<groupe> Groupe_Collection { get; set; }

        /// <summary>
        /// A usage's numeric value, 1 to 32, is used directly as the first index into a_gr_em,
        /// Rat_douches_bains, ah and f_cor_sem, and XmlEnum writes it to XML as that same number.
        /// No member has the value 0, and slot 0 of every table stays 0, so a usage of 0
        /// contributes nothing.
        /// </summary>
        public enum E_Usage_zone
        {
            /// <summary>
            /// Maison_individuelle (1) and Residentiel_collectif (2) are the only usages for which
            /// Calcul_besoins_ECS computes nu_gr_em_e and rewrites a_gr_em. In f_cor_sem they
            /// default to 1.05 rather than 1.
            /// </summary>
            [XmlEnum("1"), RentaRo_Enum("Maison_individuelle")]
            Maison_individuelle = 1,

            [XmlEnum("2"), RentaRo_Enum("Residentiel_collectif")]
            Residentiel_collectif = 2,

            [XmlEnum("3"), RentaRo_Enum("Creche_garderie_pouponniere")]
            Creche_garderie_pouponniere = 3,

            [XmlEnum("4"), RentaRo_Enum("Ecole_Primaire")]
            Ecole_Primaire = 4,

            [XmlEnum("5"), RentaRo_Enum("Secondaire_partie_jour")]
            Secondaire_partie_jour = 5,

            [XmlEnum("6"), RentaRo_Enum("Secondaire_partie_nuit")]
            Secondaire_partie_nuit = 6,

            /// <summary>
            /// Universite (7) has ah shares of 0.0833 at hours 19 and 20 on j 1 to 5, and at hours
            /// 11 and 12 on j 6. It has none on j 7, so on that j it adds nothing.
            /// </summary>
            [XmlEnum("7"), RentaRo_Enum("Universite")]
            Universite = 7,

            [XmlEnum("8"), RentaRo_Enum("Occupation_Continue")]
            Occupation_Continue = 8,

            [XmlEnum("9"), RentaRo_Enum("Hotel_1_etoile_partie_nuit")]
            Hotel_1_etoile_partie_nuit = 9,

            [XmlEnum("10"), RentaRo_Enum("Hotel_2_etoile_partie_nuit")]
            Hotel_2_etoile_partie_nuit = 10,

            [XmlEnum("11"), RentaRo_Enum("Hotel_3_etoile_partie_nuit")]
            Hotel_3_etoile_partie_nuit = 11,

            [XmlEnum("12"), RentaRo_Enum("Hotel_4_etoile_partie_nuit")]
            Hotel_4_etoile_partie_nuit = 12,

            [XmlEnum("13"), RentaRo_Enum("Hotel_1_2_etoile_partie_jour")]
            Hotel_1_2_etoile_partie_jour = 13,

            [XmlEnum("14"), RentaRo_Enum("Hotel_3_4_etoile_partie_jour")]
            Hotel_3_4_etoile_partie_jour = 14,

            /// <summary>
            /// Bureaux (15) has an f_cor_sem factor of 0.5 at m 8 for s 1 to 4, at m 4 s 2 and at m
            /// 12 s 4, and 1 at every other filled slot.
            /// </summary>
            [XmlEnum("15"), RentaRo_Enum("Bureaux")]
            Bureaux = 15,

            [XmlEnum("16"), RentaRo_Enum("Restauration_continue")]
            Restauration_continue = 16,

            [XmlEnum("17"), RentaRo_Enum("Restauration_1_Repas_Jour_5_7")]
            Restauration_1_Repas_Jour_5_7 = 17,

            [XmlEnum("18"), RentaRo_Enum("Restauration_2_repas_Jour_7_7")]
            Restauration_2_repas_Jour_7_7 = 18,

            [XmlEnum("19"), RentaRo_Enum("Restauration_2_Repas_Jour_6_7")]
            Restauration_2_Repas_Jour_6_7 = 19,

            [XmlEnum("20"), RentaRo_Enum("Centre_commercial_Magasin_ZI")]
            Centre_commercial_Magasin_ZI = 20,

            [XmlEnum("21"), RentaRo_Enum("Gymnase_Sportif_Scolaire")]
            Gymnase_Sportif_Scolaire = 21,

            [XmlEnum("22"), RentaRo_Enum("Residence_medicalisee")]
            Residence_medicalisee = 22,

            [XmlEnum("23"), RentaRo_Enum("Hopital_partie_nuit")]
            Hopital_partie_nuit = 23,

            [XmlEnum("24"), RentaRo_Enum("Hopital_partie_jour")]
            Hopital_partie_jour = 24,

            [XmlEnum("25"), RentaRo_Enum("Aerogare")]
            Aerogare = 25,

            [XmlEnum("26"), RentaRo_Enum("Residence_Etudiante")]
            Residence_Etudiante = 26,

            /// <summary>
            /// Industrie_3_87j_7j (27) and Industrie_8_18 (28) are the only usages whose f_cor_sem
            /// factor alternates between 1 and 0 over the m, s slots, instead of being set slot by
            /// slot.
            /// </summary>
            [XmlEnum("27"), RentaRo_Enum("Industrie_3_87j_7j")]
            Industrie_3_87j_7j = 27,

            [XmlEnum("28"), RentaRo_Enum("Industrie_8_18")]
            Industrie_8_18 = 28,

            [XmlEnum("29"), RentaRo_Enum("Tribunal")]
            Tribunal = 29,

            [XmlEnum("30"), RentaRo_Enum("Gymnase_Municipal_Privee")]
            Gymnase_Municipal_Privee = 30,

            [XmlEnum("31"), RentaRo_Enum("Restauration_Scolaire_1_Repas_Jour_5_7")]
            Restauration_Scolaire_1_Repas_Jour_5_7 = 31,

            [XmlEnum("32"), RentaRo_Enum("Restauration_Scolaire_3_Repas_Jour_5_7")]
            Restauration_Scolaire_3_Repas_Jour_5_7 = 32,
        }

        /// <summary>
        /// The numeric value, 0 to 4, indexes gain_app_e through the emitter's app_ecs in
        /// Emission_corr, so a value outside that range makes the lookup throw.
        /// </summary>
        public enum E_Type_Appareil_San
        {
            /// <summary>
            /// Sans_objet reads gain_app_e[0], which stays 0, so Corr_app_em_e is 1 for it. Unlike
            /// the other members, it carries no RentaRo_Enum attribute.
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,

            [XmlEnum("1"), RentaRo_Enum("Douche Seule")]
            Douche_Seule = 1,

            [XmlEnum("2"), RentaRo_Enum("Baignoire Sabot")]
            Baignoire_Sabot = 2,

            [XmlEnum("3"), RentaRo_Enum("Baignoire Standard")]
            Baignoire_Standard = 3,

            [XmlEnum("4"), RentaRo_Enum("Grande  Baignoire")]
            Grande_Baignoire = 4,

           }

        /// <summary>
        /// Per [group, emitter], Rat_em_e times the area. For housing it is also divided by
        /// nb_lgt_gr_em_e before it sets b_em_e.
        /// </summary>
        internal double[,] A_em_e;
        /// <summary>
        /// Base volume per [group, emitter], equal to a_gr_em[usage] × nu_gr_em_e.
        /// Calcul_besoins_ECS writes it and Calcul_final reads it.
        /// </summary>
        internal double[,] Vuw_hebdo;
        /// <summary>
        /// Running sum over every emitter for the current calcul_ECS call. It is reset to 0 when
        /// the call starts, and Calcul_final adds to it.
        /// </summary>
        internal double Vuw_hor_corr;
        /// <summary>
        /// Multiplied by nu_gr_em_e in Calcul_besoins_ECS to give Vuw_hebdo. There are 100 slots,
        /// indexed by usage number.
        /// </summary>
        internal double[] a_gr_em;

        /// <summary>
        /// Final correction per [group, emitter]. It is the product of Corr_app_em_e and Corr_em_e,
        /// or the emitter's corr_util when id_corr_em_e is not 0.
        /// </summary>
        internal double[,] Corr_e;
        /// <summary>
        /// Device factor per [group, emitter]: 1 minus the weighted shares of the three fittings.
        /// </summary>
        internal double[,] Corr_em_e;
        /// <summary>
        /// Per [group, emitter]: 1 minus the usage's Rat_douches_bains times the gain_app_e of the
        /// emitter's app_ecs.
        /// </summary>
        internal double[,] Corr_app_em_e;
        /// <summary>
        /// Share table indexed [usage, j, hour], with j from 1 to 7 and hour from 1 to 24. Slots
        /// left unset are 0, so those hours add nothing.
        /// </summary>
        internal double[,,] ah;
        /// <summary>
        /// Factor table indexed [usage, m, s], with m from 1 to 12 and s from 1 to 5. Slots the
        /// constructor skips stay 0 and cancel the contribution.
        /// </summary>
        internal double[,,] f_cor_sem;
        /// <summary>
        /// Holds the f_cor_sem factor used for the last emitter processed. After calcul_ECS it
        /// belongs to the last group that has emitters, or keeps its old value if no group has any.
        /// </summary>
        internal double _iecs;
        internal double _iecs_1;

        /// <summary>
        /// Per-usage weight on the app_ecs gain in Emission_corr. Usages not set in the constructor
        /// keep 0, which makes Corr_app_em_e equal 1.
        /// </summary>
        internal double[] Rat_douches_bains;
        /// <summary>
        /// Gain per E_Type_Appareil_San value. A negative gain makes Corr_app_em_e greater than 1.
        /// </summary>
        internal double[] gain_app_e;

        #endregion

        #region INIT

        /// <summary>
        /// Builds every table from fixed values. Nothing here depends on the groups, so
        /// Groupe_Collection can be filled afterwards. The arrays allow 100 groups, 3 emitters per
        /// group and usage numbers below 100, or below 39 for Rat_douches_bains.
        /// </summary>
        internal Eauxgrises()
        {
            Groupe_Collection = new List<groupe>();

            // A length of 39 bounds the usage number that Emission_corr may use. Every
            // E_Usage_zone value fits.
            Rat_douches_bains = new double[39];
            for (int i = 0; i < 39; i++)
            {
                Rat_douches_bains[i] = 0;
            }
            // Example: usage 2 with a Douche_Seule emitter gives Corr_app_em_e = 1 − 0.8 × 0.05 =
            // 0.96 in Emission_corr.
            Rat_douches_bains[2] = 0.8;
            Rat_douches_bains[9] = 0.9;
            Rat_douches_bains[10] = 0.9;
            Rat_douches_bains[11] = 0.9;
            Rat_douches_bains[12] = 0.9;
            Rat_douches_bains[22] = 0.8;
            Rat_douches_bains[8] = 0.8;
            Rat_douches_bains[6] = 0.9;
            Rat_douches_bains[26] = 0.8;
            // Usages 15 and 3 take half of the gain. Maison_individuelle (1) has no entry here, so
            // its Corr_app_em_e is 1 whatever its app_ecs.
            Rat_douches_bains[15] = 0.5;
            Rat_douches_bains[3] = 0.5;

            // Index 0 (Sans_objet) is left at 0. The size of 5 matches the largest value, 4.
            gain_app_e = new double[5];
            gain_app_e[1] = 0.05;
            gain_app_e[2] = 0.025;
            gain_app_e[3] = 0;
            // Grande_Baignoire with usage 2 gives Corr_app_em_e = 1 − 0.8 × (−0.025) = 1.02.
            gain_app_e[4] = -0.025;

            // The second dimension of 3 limits each group to three emitters. A fourth emitter
            // makes Calcul_besoins_ECS throw IndexOutOfRangeException.
            A_em_e = new double[100, 3];
            Corr_e = new double[100, 3];
            Corr_em_e = new double[100, 3];
            Corr_app_em_e = new double[100, 3];
            Vuw_hebdo = new double[100, 3];
            a_gr_em = new double[100];

            // Weekly ratio per usage, indexed by the enum value. Slots 1 and 2 are recomputed per emitter
            // in Calcul_besoins_ECS, and slots never set stay 0.
            a_gr_em[29] = 0.24;
            // For example, usage 16 with nu_gr_em_e 10 gives Vuw_hebdo = 189 × 10 = 1890.
            a_gr_em[16] = 189;
            a_gr_em[18] = 357;
            a_gr_em[19] = 306;
            a_gr_em[17] = 145;
            a_gr_em[13] = 0.24;
            a_gr_em[9] = 420.6;
            a_gr_em[10] = 586.2;
            a_gr_em[14] = 0.24;
            a_gr_em[11] = 655.2;
            a_gr_em[12] = 902.7;
            a_gr_em[24] = 0.24;
            a_gr_em[23] = 820;
            a_gr_em[22] = 600;
            a_gr_em[20] = 0.24;
            a_gr_em[30] = 1200;
            a_gr_em[7] = 0.2;
            a_gr_em[21] = 1.25;
            a_gr_em[6] = 330;
            a_gr_em[5] = 0.2;
            a_gr_em[4] = 0.2;
            a_gr_em[3] = 52.5;
            a_gr_em[32] = 95;
            a_gr_em[31] = 45;
            a_gr_em[27] = 0.24;
            a_gr_em[28] = 0.24;
            a_gr_em[15] = 1.25;
            a_gr_em[26] = 330;
            a_gr_em[8] = 330;

            //et la grosse artillerie... (début)
            ah = new double[100, 8, 25];
            // The second index m runs from 1 to 12 and the third index s from 1 to 5. Index 0 in
            // either dimension is never filled.
            f_cor_sem = new double[100, 13, 6];
            // Fills ah for j from 1 to 7. j 3, 6 and 7 each have their own table, and j 1, 2, 4
            // and 5 share the last one. bx visits every hour, but only the listed values assign,
            // so hours 1 to 4 and 24 stay 0 for every usage.
            for (int bv = 1; bv < 8; bv++)
            {
                // Differs from the shared table in two ways: usage 4 gets no share, and usage 20
                // also gets 0.00833 at hour 9.
                if (bv == 3)
                {
                    for (int bx = 1; bx < 25; bx++)
                    {
                        // Hour 5 is the earliest hour with any share, and only usage 22 has one
                        // there, in every table.
                        if (bx == 5) { ah[22, bv, bx] = 0.00066; }
                        if (bx == 6) { ah[22, bv, bx] = 0.00153; ah[23, bv, bx] = 0.00066; }
                        if (bx == 7) { ah[23, bv, bx] = 0.00153; ah[24, bv, bx] = 0.018518518518518517; ah[22, bv, bx] = 0.00351; }
                        // Usage 1 gets 0.028 here, then 0.029, 0.029, 0.028 and 0.029 at hours 9,
                        // 19, 21 and 22. That totals 0.143 per j, so the seven j values sum to
                        // about 1.0.
                        if (bx == 8) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[15, bv, bx] = 0.012; ah[20, bv, bx] = 0.14285714285714285; ah[3, bv, bx] = 0.005; ah[6, bv, bx] = 0.07142857142857142; ah[22, bv, bx] = 0.00351; ah[8, bv, bx] = 0.03757225433526012; ah[26, bv, bx] = 0.03757225433526012; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0035; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; }
                        if (bx == 9) { ah[15, bv, bx] = 0.025333333333333333; ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[20, bv, bx] = 0.008333333333333333; ah[22, bv, bx] = 0.00668; ah[30, bv, bx] = 0.004201680672268907; ah[8, bv, bx] = 0.026717557251908396; ah[26, bv, bx] = 0.026717557251908396; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0067; ah[9, bv, bx] = 0.029; ah[10, bv, bx] = 0.029; ah[14, bv, bx] = 0.017857142857142856; ah[11, bv, bx] = 0.029; ah[12, bv, bx] = 0.029; }
                        if (bx == 10) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.01006; ah[30, bv, bx] = 0.004201680672268907; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.01006; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[31, bv, bx] = 0.08; ah[17, bv, bx] = 0.08; ah[16, bv, bx] = 0.02857142857142857; ah[19, bv, bx] = 0.06666666666666667; ah[18, bv, bx] = 0.05714285714285714; ah[32, bv, bx] = 0.04; }
                        if (bx == 11) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.01292; ah[30, bv, bx] = 0.008403361344537815; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0129; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 12) { ah[15, bv, bx] = 0.012; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.01458; ah[30, bv, bx] = 0.008403361344537815; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.01458; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 13) { ah[15, bv, bx] = 0.012; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.0144; ah[30, bv, bx] = 0.0016806722689075631; ah[23, bv, bx] = 0.0144; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 14) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.01253; ah[30, bv, bx] = 0.0016806722689075631; ah[23, bv, bx] = 0.01253; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[31, bv, bx] = 0.12; ah[17, bv, bx] = 0.12; ah[19, bv, bx] = 0.1; ah[18, bv, bx] = 0.08571428571428572; ah[32, bv, bx] = 0.06; ah[16, bv, bx] = 0.04285714285714286; }
                        if (bx == 15) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.01099; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.011; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 16) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.00904; ah[21, bv, bx] = 0.5; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.00904; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 17) { ah[15, bv, bx] = 0.012; ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.00713; ah[21, bv, bx] = 0.5; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.00713; }
                        if (bx == 18) { ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.00655; ah[30, bv, bx] = 0.011764705882352941; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.00655; ah[27, bv, bx] = 0.047619047619047616; ah[28, bv, bx] = 0.06666666666666667; }
                        if (bx == 19) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[3, bv, bx] = 0.018666666666666668; ah[5, bv, bx] = 0.08333333333333333; ah[6, bv, bx] = 0.023809523809523808; ah[7, bv, bx] = 0.08333333333333333; ah[22, bv, bx] = 0.00722; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01; ah[26, bv, bx] = 0.01; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0072; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; ah[27, bv, bx] = 0.047619047619047616; ah[28, bv, bx] = 0.06666666666666667; ah[29, bv, bx] = 0.06666666666666667; }
                        if (bx == 20) { ah[5, bv, bx] = 0.08333333333333333; ah[6, bv, bx] = 0.04047619047619048; ah[7, bv, bx] = 0.08333333333333333; ah[22, bv, bx] = 0.00838; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.014285714285714285; ah[26, bv, bx] = 0.014285714285714285; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.00838; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[27, bv, bx] = 0.047619047619047616; ah[28, bv, bx] = 0.06666666666666667; ah[29, bv, bx] = 0.06666666666666667; }
                        if (bx == 21) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[6, bv, bx] = 0.007142857142857143; ah[22, bv, bx] = 0.00898; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.009; ah[29, bv, bx] = 0.06666666666666667; }
                        if (bx == 22) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[22, bv, bx] = 0.00771; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.0077; }
                        if (bx == 23) { ah[22, bv, bx] = 0.00771; ah[8, bv, bx] = 0.017142857142857144; ah[26, bv, bx] = 0.017142857142857144; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[16, bv, bx] = 0.07142857142857142; ah[32, bv, bx] = 0.1; }
                    }
                }
                else if (bv == 6)
                {
                    // Table for j 6. Usages 3, 4, 15, 17, 21, 28, 29, 31 and 32 have no share
                    // here, so they add nothing on this j.
                    for (int bx = 1; bx < 25; bx++)
                    {
                        if (bx == 5) { ah[22, bv, bx] = 0.00066; }
                        if (bx == 6) { ah[22, bv, bx] = 0.00153; ah[23, bv, bx] = 0.00066; }
                        if (bx == 7) { ah[23, bv, bx] = 0.00153; ah[24, bv, bx] = 0.018518518518518517; ah[22, bv, bx] = 0.00351; }
                        // Usage 6 gets 0.142857 at hour 8 here, twice the 0.0714 it has in the j 3
                        // and shared tables.
                        if (bx == 8) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[20, bv, bx] = 0.14285714285714285; ah[6, bv, bx] = 0.14285714285714285; ah[22, bv, bx] = 0.00351; ah[8, bv, bx] = 0.0015290519877675841; ah[26, bv, bx] = 0.0015290519877675841; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0035; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; }
                        if (bx == 9) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[22, bv, bx] = 0.00668; ah[30, bv, bx] = 0.004201680672268907; ah[8, bv, bx] = 0.0035087719298245615; ah[26, bv, bx] = 0.0035087719298245615; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0067; ah[9, bv, bx] = 0.029; ah[10, bv, bx] = 0.029; ah[14, bv, bx] = 0.017857142857142856; ah[11, bv, bx] = 0.029; ah[12, bv, bx] = 0.029; }
                        if (bx == 10) { ah[22, bv, bx] = 0.01006; ah[30, bv, bx] = 0.004201680672268907; ah[8, bv, bx] = 0.0066815144766146995; ah[26, bv, bx] = 0.0066815144766146995; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.01006; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[16, bv, bx] = 0.02857142857142857; ah[19, bv, bx] = 0.06666666666666667; ah[18, bv, bx] = 0.05714285714285714; }
                        if (bx == 11) { ah[8, bv, bx] = 0.01006036217303823; ah[26, bv, bx] = 0.01006036217303823; ah[22, bv, bx] = 0.01292; ah[5, bv, bx] = 0.08333333333333333; ah[7, bv, bx] = 0.08333333333333333; ah[30, bv, bx] = 0.008403361344537815; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0129; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 12) { ah[8, bv, bx] = 0.012919896640826873; ah[26, bv, bx] = 0.012919896640826873; ah[22, bv, bx] = 0.01458; ah[5, bv, bx] = 0.08333333333333333; ah[7, bv, bx] = 0.08333333333333333; ah[30, bv, bx] = 0.008403361344537815; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.01458; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 13) { ah[8, bv, bx] = 0.014580801944106925; ah[26, bv, bx] = 0.014580801944106925; ah[22, bv, bx] = 0.0144; ah[30, bv, bx] = 0.0016806722689075631; ah[23, bv, bx] = 0.0144; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 14) { ah[8, bv, bx] = 0.0144; ah[26, bv, bx] = 0.0144; ah[22, bv, bx] = 0.01253; ah[30, bv, bx] = 0.0016806722689075631; ah[23, bv, bx] = 0.01253; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[19, bv, bx] = 0.1; ah[18, bv, bx] = 0.08571428571428572; ah[16, bv, bx] = 0.04285714285714286; }
                        if (bx == 15) { ah[8, bv, bx] = 0.012531328320802004; ah[26, bv, bx] = 0.012531328320802004; ah[22, bv, bx] = 0.01099; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.011; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 16) { ah[8, bv, bx] = 0.01098901098901099; ah[26, bv, bx] = 0.01098901098901099; ah[22, bv, bx] = 0.00904; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.00904; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 17) { ah[8, bv, bx] = 0.00903954802259887; ah[26, bv, bx] = 0.00903954802259887; ah[22, bv, bx] = 0.00713; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.00713; }
                        if (bx == 18) { ah[8, bv, bx] = 0.012477718360071301; ah[26, bv, bx] = 0.012477718360071301; ah[22, bv, bx] = 0.00655; ah[30, bv, bx] = 0.011764705882352941; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.00655; ah[27, bv, bx] = 0.047619047619047616; }
                        // Usages 8 and 26 are assigned twice at this hour, and the later value,
                        // 0.01, is kept. The same holds at hours 20 to 23 of this table, where the
                        // second value stays.
                        if (bx == 19) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[8, bv, bx] = 0.006550218340611353; ah[26, bv, bx] = 0.006550218340611353; ah[22, bv, bx] = 0.00722; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01; ah[26, bv, bx] = 0.01; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0072; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; ah[27, bv, bx] = 0.047619047619047616; }
                        if (bx == 20) { ah[8, bv, bx] = 0.007220216606498195; ah[26, bv, bx] = 0.007220216606498195; ah[22, bv, bx] = 0.00838; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.014285714285714285; ah[26, bv, bx] = 0.014285714285714285; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.00838; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[27, bv, bx] = 0.047619047619047616; }
                        if (bx == 21) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[8, bv, bx] = 0.008379888268156424; ah[26, bv, bx] = 0.008379888268156424; ah[22, bv, bx] = 0.00898; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.009; }
                        if (bx == 22) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[8, bv, bx] = 0.008982035928143712; ah[26, bv, bx] = 0.008982035928143712; ah[22, bv, bx] = 0.00771; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.0077; }
                        if (bx == 23) { ah[22, bv, bx] = 0.00771; ah[8, bv, bx] = 0.017142857142857144; ah[26, bv, bx] = 0.017142857142857144; ah[8, bv, bx] = 0.007709251101321586; ah[26, bv, bx] = 0.007709251101321586; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[16, bv, bx] = 0.07142857142857142; }
                    }
                }
                else if (bv == 7)
                {
                    // Table for j 7. Usages 7, 20 and 24 have no share. Usage 30 has shares only
                    // at hours 11 to 13, 0.047619 each, for about 0.143 in total. As in j 6,
                    // usages 8 and 26 keep the second of two assignments at hours 19 to 23.
                    for (int bx = 1; bx < 25; bx++)
                    {
                        if (bx == 5) { ah[22, bv, bx] = 0.00066; }
                        if (bx == 6) { ah[22, bv, bx] = 0.00153; ah[23, bv, bx] = 0.00066; }
                        // Without usage 24 on this j, only usages 22 and 23 get a share at hour 7.
                        if (bx == 7) { ah[23, bv, bx] = 0.00153; ah[22, bv, bx] = 0.00351; }
                        if (bx == 8) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[22, bv, bx] = 0.00351; ah[8, bv, bx] = 0.0015290519877675841; ah[26, bv, bx] = 0.0015290519877675841; ah[23, bv, bx] = 0.0035; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; }
                        if (bx == 9) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[22, bv, bx] = 0.00668; ah[8, bv, bx] = 0.0035087719298245615; ah[26, bv, bx] = 0.0035087719298245615; ah[23, bv, bx] = 0.0067; ah[9, bv, bx] = 0.029; ah[10, bv, bx] = 0.029; ah[14, bv, bx] = 0.017857142857142856; ah[11, bv, bx] = 0.029; ah[12, bv, bx] = 0.029; }
                        if (bx == 10) { ah[22, bv, bx] = 0.01006; ah[8, bv, bx] = 0.0066815144766146995; ah[26, bv, bx] = 0.0066815144766146995; ah[23, bv, bx] = 0.01006; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[16, bv, bx] = 0.02857142857142857; ah[18, bv, bx] = 0.05714285714285714; }
                        if (bx == 11) { ah[8, bv, bx] = 0.01006036217303823; ah[26, bv, bx] = 0.01006036217303823; ah[22, bv, bx] = 0.01292; ah[5, bv, bx] = 0.08333333333333333; ah[30, bv, bx] = 0.047619047619047616; ah[23, bv, bx] = 0.0129; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 12) { ah[8, bv, bx] = 0.012919896640826873; ah[26, bv, bx] = 0.012919896640826873; ah[22, bv, bx] = 0.01458; ah[5, bv, bx] = 0.08333333333333333; ah[30, bv, bx] = 0.047619047619047616; ah[23, bv, bx] = 0.01458; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 13) { ah[8, bv, bx] = 0.014580801944106925; ah[26, bv, bx] = 0.014580801944106925; ah[22, bv, bx] = 0.0144; ah[30, bv, bx] = 0.047619047619047616; ah[23, bv, bx] = 0.0144; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 14) { ah[8, bv, bx] = 0.0144; ah[26, bv, bx] = 0.0144; ah[22, bv, bx] = 0.01253; ah[23, bv, bx] = 0.01253; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[18, bv, bx] = 0.08571428571428572; ah[16, bv, bx] = 0.04285714285714286; }
                        if (bx == 15) { ah[8, bv, bx] = 0.012531328320802004; ah[26, bv, bx] = 0.012531328320802004; ah[22, bv, bx] = 0.01099; ah[23, bv, bx] = 0.011; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 16) { ah[8, bv, bx] = 0.01098901098901099; ah[26, bv, bx] = 0.01098901098901099; ah[22, bv, bx] = 0.00904; ah[23, bv, bx] = 0.00904; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 17) { ah[8, bv, bx] = 0.00903954802259887; ah[26, bv, bx] = 0.00903954802259887; ah[22, bv, bx] = 0.00713; ah[23, bv, bx] = 0.00713; }
                        if (bx == 18) { ah[8, bv, bx] = 0.012477718360071301; ah[26, bv, bx] = 0.012477718360071301; ah[22, bv, bx] = 0.00655; ah[23, bv, bx] = 0.00655; ah[27, bv, bx] = 0.047619047619047616; }
                        if (bx == 19) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[8, bv, bx] = 0.006550218340611353; ah[26, bv, bx] = 0.006550218340611353; ah[6, bv, bx] = 0.047619047619047616; ah[22, bv, bx] = 0.00722; ah[8, bv, bx] = 0.01; ah[26, bv, bx] = 0.01; ah[23, bv, bx] = 0.0072; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; ah[27, bv, bx] = 0.047619047619047616; }
                        if (bx == 20) { ah[8, bv, bx] = 0.007220216606498195; ah[26, bv, bx] = 0.007220216606498195; ah[22, bv, bx] = 0.00838; ah[8, bv, bx] = 0.014285714285714285; ah[26, bv, bx] = 0.014285714285714285; ah[6, bv, bx] = 0.08095238095238096; ah[23, bv, bx] = 0.00838; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[27, bv, bx] = 0.047619047619047616; }
                        if (bx == 21) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[8, bv, bx] = 0.008379888268156424; ah[26, bv, bx] = 0.008379888268156424; ah[6, bv, bx] = 0.014285714285714285; ah[22, bv, bx] = 0.00898; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.009; }
                        if (bx == 22) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[8, bv, bx] = 0.008982035928143712; ah[26, bv, bx] = 0.008982035928143712; ah[22, bv, bx] = 0.00771; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.0077; }
                        if (bx == 23) { ah[22, bv, bx] = 0.00771; ah[8, bv, bx] = 0.017142857142857144; ah[26, bv, bx] = 0.017142857142857144; ah[8, bv, bx] = 0.007709251101321586; ah[26, bv, bx] = 0.007709251101321586; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[16, bv, bx] = 0.07142857142857142; }
                    }
                }
                else
                {
                    // Shared table for j 1, 2, 4 and 5.
                    for (int bx = 1; bx < 25; bx++)
                    {
                        if (bx == 5) { ah[22, bv, bx] = 0.00066; }
                        if (bx == 6) { ah[22, bv, bx] = 0.00153; ah[23, bv, bx] = 0.00066; }
                        if (bx == 7) { ah[23, bv, bx] = 0.00153; ah[24, bv, bx] = 0.018518518518518517; ah[22, bv, bx] = 0.00351; }
                        if (bx == 8) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[15, bv, bx] = 0.012; ah[20, bv, bx] = 0.14285714285714285; ah[3, bv, bx] = 0.005; ah[6, bv, bx] = 0.07142857142857142; ah[22, bv, bx] = 0.00351; ah[8, bv, bx] = 0.03757225433526012; ah[26, bv, bx] = 0.03757225433526012; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0035; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; }
                        // Usage 4 gets 0.013889 here and at hour 17, and 0.031746 at each of hours
                        // 10 to 16, for a total of 0.25 per j. Since usage 4 has no share on j 3,
                        // 6 or 7, its four remaining j values sum to 1.0.
                        if (bx == 9) { ah[15, bv, bx] = 0.025333333333333333; ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[4, bv, bx] = 0.013888888888888888; ah[22, bv, bx] = 0.00668; ah[30, bv, bx] = 0.004201680672268907; ah[8, bv, bx] = 0.026717557251908396; ah[26, bv, bx] = 0.026717557251908396; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0067; ah[9, bv, bx] = 0.029; ah[10, bv, bx] = 0.029; ah[14, bv, bx] = 0.017857142857142856; ah[11, bv, bx] = 0.029; ah[12, bv, bx] = 0.029; }
                        if (bx == 10) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.01006; ah[30, bv, bx] = 0.004201680672268907; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.01006; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[31, bv, bx] = 0.08; ah[17, bv, bx] = 0.08; ah[16, bv, bx] = 0.02857142857142857; ah[19, bv, bx] = 0.06666666666666667; ah[18, bv, bx] = 0.05714285714285714; ah[32, bv, bx] = 0.04; }
                        if (bx == 11) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.01292; ah[30, bv, bx] = 0.008403361344537815; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0129; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 12) { ah[15, bv, bx] = 0.012; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.01458; ah[30, bv, bx] = 0.008403361344537815; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.01458; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 13) { ah[15, bv, bx] = 0.012; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.0144; ah[30, bv, bx] = 0.0016806722689075631; ah[23, bv, bx] = 0.0144; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 14) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.01253; ah[30, bv, bx] = 0.0016806722689075631; ah[23, bv, bx] = 0.01253; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; ah[31, bv, bx] = 0.12; ah[17, bv, bx] = 0.12; ah[19, bv, bx] = 0.1; ah[18, bv, bx] = 0.08571428571428572; ah[32, bv, bx] = 0.06; ah[16, bv, bx] = 0.04285714285714286; }
                        if (bx == 15) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.01099; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.011; ah[13, bv, bx] = 0.023809523809523808; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 16) { ah[15, bv, bx] = 0.025333333333333333; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.031746031746031744; ah[22, bv, bx] = 0.00904; ah[21, bv, bx] = 0.5; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.00904; ah[14, bv, bx] = 0.017857142857142856; }
                        if (bx == 17) { ah[15, bv, bx] = 0.012; ah[3, bv, bx] = 0.018666666666666668; ah[4, bv, bx] = 0.013888888888888888; ah[22, bv, bx] = 0.00713; ah[21, bv, bx] = 0.5; ah[30, bv, bx] = 0.011764705882352941; ah[23, bv, bx] = 0.00713; }
                        if (bx == 18) { ah[3, bv, bx] = 0.018666666666666668; ah[22, bv, bx] = 0.00655; ah[30, bv, bx] = 0.011764705882352941; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.00655; ah[27, bv, bx] = 0.047619047619047616; ah[28, bv, bx] = 0.06666666666666667; }
                        if (bx == 19) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[3, bv, bx] = 0.018666666666666668; ah[5, bv, bx] = 0.08333333333333333; ah[6, bv, bx] = 0.023809523809523808; ah[7, bv, bx] = 0.08333333333333333; ah[22, bv, bx] = 0.00722; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01; ah[26, bv, bx] = 0.01; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.0072; ah[9, bv, bx] = 0.043; ah[10, bv, bx] = 0.043; ah[11, bv, bx] = 0.043; ah[12, bv, bx] = 0.043; ah[27, bv, bx] = 0.047619047619047616; ah[28, bv, bx] = 0.06666666666666667; ah[29, bv, bx] = 0.06666666666666667; }
                        if (bx == 20) { ah[5, bv, bx] = 0.08333333333333333; ah[6, bv, bx] = 0.04047619047619048; ah[7, bv, bx] = 0.08333333333333333; ah[22, bv, bx] = 0.00838; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.014285714285714285; ah[26, bv, bx] = 0.014285714285714285; ah[24, bv, bx] = 0.018518518518518517; ah[23, bv, bx] = 0.00838; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[27, bv, bx] = 0.047619047619047616; ah[28, bv, bx] = 0.06666666666666667; ah[29, bv, bx] = 0.06666666666666667; }
                        if (bx == 21) { ah[1, bv, bx] = 0.028; ah[2, bv, bx] = 0.028; ah[6, bv, bx] = 0.007142857142857143; ah[22, bv, bx] = 0.00898; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.009; ah[29, bv, bx] = 0.06666666666666667; }
                        if (bx == 22) { ah[1, bv, bx] = 0.029; ah[2, bv, bx] = 0.029; ah[22, bv, bx] = 0.00771; ah[30, bv, bx] = 0.01680672268907563; ah[8, bv, bx] = 0.01856763925729443; ah[26, bv, bx] = 0.01856763925729443; ah[23, bv, bx] = 0.0077; }
                        if (bx == 23) { ah[22, bv, bx] = 0.00771; ah[8, bv, bx] = 0.017142857142857144; ah[26, bv, bx] = 0.017142857142857144; ah[9, bv, bx] = 0.014; ah[10, bv, bx] = 0.014; ah[11, bv, bx] = 0.014; ah[12, bv, bx] = 0.014; ah[16, bv, bx] = 0.07142857142857142; ah[32, bv, bx] = 0.1; }
                    }
                }

                // For j 5 this sets usage 21 to 0.5 at hours 16 and 17, as the shared table does,
                // so usage 21 totals 1.0 on each j where it appears.
                if (bv == 5)
                {
                    ah[21, bv, 16] = 0.5; ah[21, bv, 17] = 0.5;
                }
            }


            // Counts the m, s slots that pass the filter below. Its parity sets the factor for
            // usages 27 and 28.
            int ebv = 0;
            // Visits m from 1 to 12 and s from 1 to 5. The if blocks below override the defaults
            // in the order written, so their order decides the final value.
            for (int bv = 1; bv < 13; bv++)
            {
                for (int bx = 1; bx < 6; bx++)
                {
                    // Slot s 5 is filled only for m 3, 5, 8 and 11. For any other m it is skipped,
                    // and every usage keeps 0 there. For example, m 1 s 5 fails both tests, while
                    // m 3 s 5 passes the first.
                    if (((bv != 1) && (bv != 2) && (bv != 4) && (bv != 6) && (bv != 7) && (bv != 9) && (bv != 10) && (bv != 12)) || (bx != 5))
                    {
                        // Default factor of 1 for each usage written in this list, before the
                        // overrides below.
                        f_cor_sem[29, bv, bx] = 1; //tribunal
                        f_cor_sem[16, bv, bx] = 1; //restauration continue
                        f_cor_sem[18, bv, bx] = 1; //restauration deux repas de jour 7j/7
                        f_cor_sem[19, bv, bx] = 1; //restauration 2 repas 6j/7
                        f_cor_sem[17, bv, bx] = 1; //restauration 1 repas 5j/7
                        f_cor_sem[13, bv, bx] = 1; //hotel 1 * 2 * jour
                        f_cor_sem[9, bv, bx] = 1; //hotel 1 * la nuit
                        f_cor_sem[10, bv, bx] = 1; //hotel 2 * nuit
                        f_cor_sem[14, bv, bx] = 1; //hotel 3 * 4 * jour
                        f_cor_sem[11, bv, bx] = 1; //hotel 3 * nuit
                        f_cor_sem[12, bv, bx] = 1; //hotel 4 * nuit
                        f_cor_sem[24, bv, bx] = 1; //hopital jour
                        f_cor_sem[23, bv, bx] = 1; //hopital nuit
                        f_cor_sem[22, bv, bx] = 1; //residence medicalisee
                        f_cor_sem[20, bv, bx] = 1; //centre commercial
                        f_cor_sem[30, bv, bx] = 1; //gymnase municipal
                        f_cor_sem[7, bv, bx] = 1; //univ
                        f_cor_sem[21, bv, bx] = 1; //gymnase scolaire
                        f_cor_sem[6, bv, bx] = 1; //secondaire partie nuit
                        f_cor_sem[5, bv, bx] = 1; //secondaire partie jour
                        f_cor_sem[4, bv, bx] = 1; //ecole primaire
                        f_cor_sem[3, bv, bx] = 1; //creche
                        f_cor_sem[32, bv, bx] = 1; //restauration scolaire 3 repas
                        f_cor_sem[31, bv, bx] = 1; //restauration scolaire 1 repas
                        ebv = ebv + 1;
                        // Alternates 1, 0, 1, 0 with the count of passing slots. m 1 gives s 1 to
                        // 4 the values 1, 0, 1, 0. m 3 has five slots (counts 9 to 13) and ends on
                        // 1 at s 5, so m 4 starts with 0 at s 1.
                        f_cor_sem[27, bv, bx] = ebv % 2; //industrie 3 * 8 * 7j / 7
                        f_cor_sem[28, bv, bx] = ebv % 2;//industrie 8h 
                        f_cor_sem[15, bv, bx] = 1; // bureaux
                        f_cor_sem[26, bv, bx] = 1;//residence/hotel etudiant
                        f_cor_sem[8, bv, bx] = 1; //occupation continue
                        // Housing defaults to 1.05. The blocks below lower it to 1, 0.95 or 0 for
                        // particular m and s.
                        f_cor_sem[1, bv, bx] = 1.05; //maison individuelle
                        f_cor_sem[2, bv, bx] = 1.05;//residentiel collectif

                        // At m 3 s 5, housing is set back to 1.
                        if ((bv == 3) && (bx == 5))
                        {
                            f_cor_sem[1, bv, bx] = 1;
                            f_cor_sem[2, bv, bx] = 1;
                        }
                        // For every passing s of m 7, usages 21, 6, 5, 4, 32 and 31 drop to 0,
                        // usage 3 to 0.5 and housing to 0.95.
                        if (bv == 7)
                        {
                            f_cor_sem[21, bv, bx] = 0; //gymnase scolaire
                            f_cor_sem[6, bv, bx] = 0; //secondaire partie nuit
                            f_cor_sem[5, bv, bx] = 0; //secondaire partie jour
                            f_cor_sem[4, bv, bx] = 0; //ecole primaire
                            f_cor_sem[3, bv, bx] = 0.5; //creche
                            f_cor_sem[32, bv, bx] = 0; //restauration scolaire 3 repas
                            f_cor_sem[31, bv, bx] = 0; //restauration scolaire 1 repas
                            f_cor_sem[1, bv, bx] = 0.95; //maison individuelle
                            f_cor_sem[2, bv, bx] = 0.95;//residentiel collectif
                            // Usage 7 drops to 0.1 at s 3 and 4 of m 7, and keeps 1 at s 1 and 2.
                            if ((bx == 3) || (bx == 4))
                            {
                                f_cor_sem[7, bv, bx] = 0.1; //univ
                            }
                        }

                        // m 8 applies the same values as m 7, and in addition sets usages 26, 8
                        // and 15 to 0.75, 0.5 and 0.5. Slot s 5 exists here because m 8 passes the
                        // filter.
                        if (bv == 8)
                        {
                            f_cor_sem[21, bv, bx] = 0; //gymnase scolaire
                            f_cor_sem[6, bv, bx] = 0; //secondaire partie nuit
                            f_cor_sem[5, bv, bx] = 0; //secondaire partie jour
                            f_cor_sem[4, bv, bx] = 0; //ecole primaire
                            f_cor_sem[3, bv, bx] = 0.5; //creche
                            f_cor_sem[32, bv, bx] = 0; //restauration scolaire 3 repas
                            f_cor_sem[31, bv, bx] = 0; //restauration scolaire 1 repas
                            f_cor_sem[26, bv, bx] = 0.75;//residence/hotel etudiant
                            f_cor_sem[8, bv, bx] = 0.50; //occupation continue
                            f_cor_sem[15, bv, bx] = 0.5; // bureaux
                            f_cor_sem[1, bv, bx] = 0.95; //maison individuelle
                            f_cor_sem[2, bv, bx] = 0.95;//residentiel collectif
                            // At s 1 and 2 of m 8, usage 7 becomes 0.1 and housing 0, overriding
                            // the 0.95 set just above.
                            if ((bx == 1) || (bx == 2))
                            {
                                f_cor_sem[7, bv, bx] = 0.1; //univ
                                f_cor_sem[1, bv, bx] = 0; //maison individuelle
                                f_cor_sem[2, bv, bx] = 0;//residentiel collectif
                            }
                            // At s 5, usages 26, 8 and 15 return to 1, so only s 1 to 4 of m 8
                            // keep the reduced values.
                            if (bx == 5)
                            {
                                f_cor_sem[26, bv, bx] = 1;//residence/hotel etudiant
                                f_cor_sem[8, bv, bx] = 1; //occupation continu
                                f_cor_sem[15, bv, bx] = 1; // bureaux
                            }
                        }

                        // Three single slots, m 1 s 1, m 10 s 4 and m 12 s 4, get 0 for usages 21,
                        // 6, 5, 4, 32 and 31, and 0.5 for usage 3.
                        if ((((bv == 1) && (bx == 1)) || ((bv == 10) && (bx == 4))) || (((bv == 12) && (bx == 4))))
                        {
                            f_cor_sem[21, bv, bx] = 0; //gymnase scolaire
                            f_cor_sem[6, bv, bx] = 0; //secondaire partie nuit
                            f_cor_sem[5, bv, bx] = 0; //secondaire partie jour
                            f_cor_sem[4, bv, bx] = 0; //ecole primaire
                            f_cor_sem[3, bv, bx] = 0.5; //creche
                            f_cor_sem[32, bv, bx] = 0; //restauration scolaire 3 repas
                            f_cor_sem[31, bv, bx] = 0; //restauration scolaire 1 repas
                        }
                        // Same values for m 2 at s 1 and 2, and for m 4 at s 2 and 3.
                        if ((((bv == 2) && ((bx == 1) || (bx == 2))) || ((bv == 4) && ((bx == 2) || (bx == 3)))))
                        {
                            f_cor_sem[21, bv, bx] = 0; //gymnase scolaire
                            f_cor_sem[6, bv, bx] = 0; //secondaire partie nuit
                            f_cor_sem[5, bv, bx] = 0; //secondaire partie jour
                            f_cor_sem[4, bv, bx] = 0; //ecole primaire
                            f_cor_sem[3, bv, bx] = 0.5; //creche
                            f_cor_sem[32, bv, bx] = 0; //restauration scolaire 3 repas
                            f_cor_sem[31, bv, bx] = 0; //restauration scolaire 1 repas
                        }
                        // m 12 s 4 also lowers usages 30, 26, 8, 15, 7 and housing. Together with
                        // the earlier block, usage 30 and usages 21, 6, 5, 4, 32 and 31 all end at
                        // 0 there.
                        if ((((bv == 12) && (bx == 4))))
                        {
                            f_cor_sem[30, bv, bx] = 0; //gymnase municipal
                            f_cor_sem[26, bv, bx] = 0.5; //residence etudiant
                            f_cor_sem[8, bv, bx] = 0.5; //occupation continue
                            f_cor_sem[15, bv, bx] = 0.5; // bureaux
                            f_cor_sem[7, bv, bx] = 0.5; //univ
                            f_cor_sem[1, bv, bx] = 0; //maison individuelle
                            f_cor_sem[2, bv, bx] = 0;//residentiel collectif
                        }
                        // Housing is 0.95 at every passing s of m 4, 5, 6 and 9. Counting m 7 and
                        // 8 from above, every other m keeps 1.05, except m 3 s 5 at 1 and m 12 s 4
                        // at 0.
                        if ((bv == 4) || (bv == 5) | (bv == 6) | (bv == 9))
                        {
                            f_cor_sem[1, bv, bx] = 0.95; //maison individuelle
                            f_cor_sem[2, bv, bx] = 0.95;//residentiel collectif
                        }

                        // m 4 s 2 also halves usages 15 and 7.
                        if ((((bv == 4) && (bx == 2))))
                        {
                            f_cor_sem[15, bv, bx] = 0.5; // bureaux
                            f_cor_sem[7, bv, bx] = 0.5; //univ
                        }
                    }
                }
            }
        }

        #endregion

        #region METHODES

        /// <summary>
        /// Sets Vuw_hebdo[l, i] for emitter i of group l, first deriving nu_gr_em_e and a_gr_em for
        /// the two housing usages. l must be below 100 and i below 3 for the arrays, and both must
        /// be valid positions in their lists.
        /// </summary>
        internal void Calcul_besoins_ECS(int i, int l)
        {
            // Declared outside the branches because the housing branch also uses it in the a_gr_em
            // cap.
            double S = 0;
            // Only housing usages derive nu_gr_em_e here, from the living area per dwelling.
            // Every other usage uses the nu_gr_em_e already held by the emitter, with SURT as the
            // area.
            if (Groupe_Collection[l].Usage == E_Usage_zone.Residentiel_collectif || Groupe_Collection[l].Usage == E_Usage_zone.Maison_individuelle)
            {
                S = Groupe_Collection[l].SHAB;
                // A_em_e here is the area per dwelling, Rat_em_e × SHAB / nb_lgt_gr_em_e; for
                // example, 1 × 600 / 10 = 60.
                A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * S;
                // nb_lgt_gr_em_e must not be 0. Double division by 0 does not throw; it carries an
                // infinite or NaN value through b_em_e and leaves nu_gr_em_e as NaN.
                A_em_e[l, i] = A_em_e[l, i] / Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                // Per-dwelling factor: 1 at or below the lower breakpoint, at most 1.75 up to the
                // upper one, and growing linearly beyond it.
                double b_em_e;
                // A house uses the breakpoints 30 and 70 and 0.025 per m², collective housing 10
                // and 50 and 0.035 per m².
                bool maison = Groupe_Collection[l].Usage == E_Usage_zone.Maison_individuelle;
                // The piecewise curve is continuous: b = 1 at A = 10, and b = 1.75 at A = 50 on
                // both branches (0.035 × 50). For example, A = 30 gives 1.75 − 0.01875 × 20 =
                // 1.375 (collective housing).
                if (A_em_e[l, i] <= (maison ? 30 : 10)) { b_em_e = 1; }
                else if (A_em_e[l, i] >= (maison ? 70 : 50)) { b_em_e = (maison ? 0.025 : 0.035) * A_em_e[l, i]; }
                else { b_em_e = 1.75 - 0.01875 * ((maison ? 70 : 50) - A_em_e[l, i]); }
                // Past 1.75, only 30% of the excess counts. Below 1.75, b_em_e is used as it is.
                // At A = 50 on the collective curve, both branches give 1.75.
                if (b_em_e < 1.75)
                {
                    // Example: collective A = 20 gives b = 1.75 − 0.01875 × 30 = 1.1875, so 10
                    // dwellings give nu_gr_em_e = 11.875.
                    Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e = b_em_e * Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                }
                else
                {
                    // Example: collective A = 60 gives b = 0.035 × 60 = 2.1, so the factor is 1.75
                    // + 0.3 × 0.35 = 1.855, and 10 dwellings give 18.55. The value depends only on
                    // SHAB, Rat_em_e and nb_lgt_gr_em_e, so repeated calls write the same result.
                    Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e = (1.75 + 0.3 * (b_em_e - 1.75)) * Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                }
                // Overwrites the shared ratio for the usage on each call, capped at 500. For
                // example, S = 1000 and nu = 100 give min(500, 400) = 400. With several emitters,
                // the value written by the current one is what line 501 uses.
                a_gr_em[(int)Groupe_Collection[l].Usage] = Math.Min(500, 40 * S / Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e);
            }
            else
            {
                S = Groupe_Collection[l].SURT;
                // With no division by dwellings, A_em_e is the whole product; for example, 0.5 ×
                // 200 = 100.
                A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * S;
            }
            // Continuing the housing example, S = 600 and nu_gr_em_e = 18.55 give a_gr_em =
            // min(500, 24000 / 18.55 ≈ 1293.8) = 500, so Vuw_hebdo = 500 × 18.55 = 9275. Other
            // usages multiply the constructor's value by the nu_gr_em_e already stored on the
            // emitter.
            Vuw_hebdo[l, i] = a_gr_em[(int)Groupe_Collection[l].Usage] * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e;
        }

        /// <summary>
        /// Sets Corr_e[l, i] from the emitter's fitting shares and app_ecs, unless id_corr_em_e
        /// selects the emitter's own factor. It reads nothing that Calcul_besoins_ECS writes.
        /// </summary>
        internal void Emission_corr(int i, int l)
        {
            // The three weights are 0, 0.05 and 0.07. Shares of 0.5 for part_em_e_mitigeur_thermo
            // and 0.5 for part_em_e_temporisateur give 1 − (0.025 + 0.035) = 0.94.
            // part_em_e_melangeurs has weight 0, so a finite share there leaves the factor
            // unchanged.
            Corr_em_e[l, i] = 1 - (0 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_melangeurs + 0.05 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_mitigeur_thermo + 0.07 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_temporisateur);
            // The casts turn the usage and app_ecs into plain indexes, so an app_ecs above 4, or a
            // usage above 38, throws IndexOutOfRangeException.
            Corr_app_em_e[l, i] = 1 - Rat_douches_bains[(int)Groupe_Collection[l].Usage] * gain_app_e[(int)Groupe_Collection[l].Emetteur_ECS_Collection[i].app_ecs];
            // id_corr_em_e 0 selects the computed product. Any other value uses corr_util as
            // given, though both partial factors are still stored.
            if (Groupe_Collection[l].Emetteur_ECS_Collection[i].id_corr_em_e == 0)
            {
                // Example: 0.96 × 0.94 = 0.9024.
                Corr_e[l, i] = Corr_app_em_e[l, i] * Corr_em_e[l, i];
            }
            else
            {
                // corr_util replaces the whole correction: 1 leaves Vuw_hebdo uncorrected, and 0
                // removes the emitter's contribution.
                Corr_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].corr_util;
            }
        }

        /// <summary>
        /// Adds one emitter's share of the current hour to Vuw_hor_corr. heure, j, m and s are used
        /// as given, so heure must already be in the 1 to 24 form that calcul_ECS produces, and any
        /// index beyond the table sizes throws.
        /// </summary>
        internal void Calcul_final(int i, int l, E_Usage_zone usage_zone, int heure, int j, int m, int s)
        {
            // Example for usage 2 at hour 9 with j 1 and m 4: 9275 × 0.9024 × 0.029 × 0.95 ≈ 230.6
            // is added.
            Vuw_hor_corr = Vuw_hor_corr + Vuw_hebdo[l, i] * Corr_e[l, i] * ah[(int)usage_zone, j, heure] * f_cor_sem[(int)usage_zone, m, s];
            // Overwritten for each emitter, so only the factor of the last emitter processed
            // remains.
            _iecs = f_cor_sem[(int)usage_zone, m, s];
        }

        /// <summary>
        /// Returns the summed volume for one hour. heure is 0-based on entry, j picks the ah table
        /// (1 to 7), and m and s pick the f_cor_sem slot. Each call reruns all three steps for
        /// every emitter, so changes to the groups take effect on the next call.
        /// </summary>
        internal double calcul_ECS(int heure, int j, int m, int s)
        {
            double ecs_lph = 0;

            // Reset so each call returns only this hour's total; without it, totals from earlier
            // calls would accumulate.
            Vuw_hor_corr = 0;

            // Shifts heure from 0–23 to the 1–24 range of ah. For example, heure 7 reads ah at 8,
            // where usage 1 has 0.028.
            heure++;
            // The group order gives the l index used by the [100, 3] arrays.
            for (int l = 0; l < Groupe_Collection.Count(); l++)
            {
                // A group with no emitters adds nothing.
                for (int i = 0; i < Groupe_Collection[l].Emetteur_ECS_Collection.Count(); i++)
                {
                    // Calcul_final reads Vuw_hebdo from the first step and Corr_e from the second,
                    // both for the same [l, i], so this order is required.
                    Calcul_besoins_ECS(i, l);
                    Emission_corr(i, l);
                    Calcul_final(i, l, Groupe_Collection[l].Usage, heure, j, m, s);
                }
            }
            // The result is 0 when there are no groups or emitters, or when the ah or f_cor_sem
            // slot is 0 for every usage present.
            ecs_lph = Vuw_hor_corr;
            return ecs_lph;
        }
        #endregion
    }
}
