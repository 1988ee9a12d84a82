/*
 * Computes the corrected hot water volume drawn in one hour, summed over every outlet of every
 * group, from fixed tables built in the constructor. calcul_ECS walks each group and each of its
 * outlets. For each outlet it calls Calcul_besoins_ECS to get a weekly volume, then Emission_corr
 * to get a correction factor, then Calcul_final. Calcul_final scales their product by the hourly
 * share ah and the weekly factor f_cor_sem, and adds the result to the shared total Vuw_hor_corr.
 * Every table is indexed first by the integer value of the group's E_Usage_zone, and the
 * per-outlet arrays by group index, then outlet index. The three steps pass results only through
 * fields of this class and of the outlet objects, so they must run in that order for each outlet.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using RentaRo;
using System.Xml.Serialization;

namespace Test_Ouv_Source_Amont
{
    /// <summary>
    /// Holds the lookup tables and the per-outlet working arrays. An instance keeps its arrays
    /// between calls, so each [group, outlet] slot holds the values from the last time that pair
    /// was computed. The constructor is internal, so instances can only be created inside this
    /// assembly.
    /// </summary>
    public class Eauxgrises
    {


        /// <summary>
        /// Five appliance kinds with values 0 to 4. XmlEnum makes XmlSerializer write and read each
        /// member as its number in text, so "2" in XML maps to Baignoire_Sabot. The member values
        /// line up with the five slots 0 to 4 of gain_app_e.
        /// </summary>
        public enum E_Type_Appareil_San
        { [XmlEnum("0")]Sans_objet = 0, [XmlEnum("1"), RentaRo_Enum("Douche Seule")] Douche_Seule = 1, [XmlEnum("2"), RentaRo_EnumAttribute("Baignoire Sabot")] Baignoire_Sabot = 2, [XmlEnum("3"), RentaRo_EnumAttribute("Baignoire Standard")] Baignoire_Standard = 3, [XmlEnum("4"), RentaRo_EnumAttribute("Grande  Baignoire")] Grande_Baignoire = 4 };
        /// <summary>
        /// Usage values run from 1 to 32, with no member for 0. Cast to int, each value is the
        /// first index into a_gr_em, ah, f_cor_sem and Rat_douches_bains. Renumbering a member
        /// therefore moves it onto another usage's data in every table. In every member the XmlEnum
        /// text equals the integer value.
        /// </summary>
        public enum E_Usage_zone
        {
            /// <summary>
            /// Values 1 and 2 are the only usages for which Calcul_besoins_ECS derives nu_gr_em_e
            /// and a_gr_em from the dwelling area. Every other usage reads both as stored.
            /// </summary>
            [XmlEnum("1"), RentaRo_EnumAttribute("Maison_individuelle")] Maison_individuelle = 1,
            [RentaRo_EnumAttribute("Residentiel_collectif")][XmlEnum("2")] Residentiel_collectif = 2,
            [RentaRo_EnumAttribute("Creche_garderie_pouponniere")][XmlEnum("3")] Creche_garderie_pouponniere = 3,
            [RentaRo_EnumAttribute("Ecole_Primaire")][XmlEnum("4")] Ecole_Primaire = 4,
            [RentaRo_EnumAttribute("Secondaire_partie_jour")][XmlEnum("5")] Secondaire_partie_jour = 5,
            [XmlEnum("6"), RentaRo_EnumAttribute("Secondaire_partie_nuit")] Secondaire_partie_nuit = 6,
            [RentaRo_EnumAttribute("Universite")][XmlEnum("7")] Universite = 7,
            [XmlEnum("8"), RentaRo_EnumAttribute("Occupation_Continue")] Occupation_Continue = 8,
            [XmlEnum("9"), RentaRo_EnumAttribute("Hotel_1_etoile_partie_nuit")] Hotel_1_etoile_partie_nuit = 9,
            [XmlEnum("10"), RentaRo_EnumAttribute("Hotel_2_etoile_partie_nuit")] Hotel_2_etoile_partie_nuit = 10,
            [XmlEnum("11"), RentaRo_EnumAttribute("Hotel_3_etoile_partie_nuit")] Hotel_3_etoile_partie_nuit = 11,
            [XmlEnum("12"), RentaRo_EnumAttribute("Hotel_4_etoile_partie_nuit")] Hotel_4_etoile_partie_nuit = 12,
            [XmlEnum("13"), RentaRo_EnumAttribute("Hotel_1_2_etoile_partie_jour")] Hotel_1_2_etoile_partie_jour = 13,
            [RentaRo_EnumAttribute("Hotel_3_4_etoile_partie_jour")][XmlEnum("14")] Hotel_3_4_etoile_partie_jour = 14,
            [XmlEnum("15"), RentaRo_EnumAttribute("Bureaux")] Bureaux = 15,
            [XmlEnum("16"), RentaRo_EnumAttribute("Restauration_continue")] Restauration_continue = 16,
            [XmlEnum("17"), RentaRo_EnumAttribute("Restauration_1_Repas_Jour_5_7")] Restauration_1_Repas_Jour_5_7 = 17,
            [RentaRo_EnumAttribute("Restauration_2_repas_Jour_7_7")][XmlEnum("18")] Restauration_2_repas_Jour_7_7 = 18,
            [RentaRo_EnumAttribute("Restauration_2_Repas_Jour_6_7")][XmlEnum("19")] Restauration_2_Repas_Jour_6_7 = 19,
            [RentaRo_EnumAttribute("Centre_commercial_Magasin_ZI")][XmlEnum("20")] Centre_commercial_Magasin_ZI = 20,
            [RentaRo_EnumAttribute("Gymnase_Sportif_Scolaire")][XmlEnum("21")] Gymnase_Sportif_Scolaire = 21,
            /// <summary>
            /// Usage 22 gets nonzero hourly shares in ah from hour index 5 to 23 on every day, the
            /// widest spread of any usage in the table.
            /// </summary>
            [XmlEnum("22"), RentaRo_EnumAttribute("Residence_medicalisee")] Residence_medicalisee = 22,
            [XmlEnum("23"), RentaRo_EnumAttribute("Hopital_partie_nuit")] Hopital_partie_nuit = 23,
            [XmlEnum("24"), RentaRo_EnumAttribute("Hopital_partie_jour")] Hopital_partie_jour = 24,
            [XmlEnum("25"), RentaRo_EnumAttribute("Aerogare")] Aerogare = 25,
            [XmlEnum("26"), RentaRo_EnumAttribute("Residence_Etudiante")] Residence_Etudiante = 26,
            /// <summary>
            /// Usages 27 and 28 are the only ones whose f_cor_sem value alternates between 1 and 0
            /// from one filled sub-period to the next.
            /// </summary>
            [XmlEnum("27"), RentaRo_EnumAttribute("Industrie_3_87j_7j")] Industrie_3_87j_7j = 27,
            [RentaRo_EnumAttribute("Industrie_8_18")][XmlEnum("28")] Industrie_8_18 = 28,
            [XmlEnum("29"), RentaRo_EnumAttribute("Tribunal")] Tribunal = 29,
            [XmlEnum("30"), RentaRo_EnumAttribute("Gymnase_Municipal_Privee")] Gymnase_Municipal_Privee = 30,
            [RentaRo_EnumAttribute("Restauration_Scolaire_1_Repas_Jour_5_7")][XmlEnum("31")] Restauration_Scolaire_1_Repas_Jour_5_7 = 31,
            [XmlEnum("32"), RentaRo_EnumAttribute("Restauration_Scolaire_3_Repas_Jour_5_7")] Restauration_Scolaire_3_Repas_Jour_5_7 = 32
        };

        /// <summary>
        /// Area per [group, outlet]. For the two housing usages it is the area per dwelling, used
        /// to choose Ks. For other usages it is Rat_em_e times SURT, and this class stores it
        /// without reading it back. Sized [100, 3], so a group index of 100 or more, or an outlet
        /// index of 3 or more, throws IndexOutOfRangeException.
        /// </summary>
        internal double[,] A_em_e;
        /// <summary>
        /// Weekly hot water volume per [group, outlet], written by Calcul_besoins_ECS and read by
        /// Calcul_final. It is a_gr_em for the usage times nu_gr_em_e.
        /// </summary>
        internal double[,] Vuw_hebdo;
        /// <summary>
        /// Running sum for the current hour. calcul_ECS resets it to 0 and each Calcul_final call
        /// adds one outlet's share, so a Calcul_final call made on its own adds onto whatever total
        /// is left over.
        /// </summary>
        internal double Vuw_hor_corr;
        /// <summary>
        /// One weekly coefficient per usage integer value. The array is sized 100, which is above
        /// the largest E_Usage_zone value of 32.
        /// </summary>
        internal double[] a_gr_em;
        /// <summary>
        /// Final correction per [group, outlet] that multiplies the weekly volume in Calcul_final.
        /// It is either the product of the two factors below or the outlet's own corr_util.
        /// </summary>
        internal double[,] Corr_e;
        /// <summary>
        /// Correction from the shares of mixer, thermostatic and timed fittings on the outlet,
        /// computed in Emission_corr.
        /// </summary>
        internal double[,] Corr_em_e;
        /// <summary>
        /// Correction from the appliance kind, weighted by the usage's shower-and-bath share,
        /// computed in Emission_corr.
        /// </summary>
        internal double[,] Corr_app_em_e;
        /// <summary>
        /// Share of the weekly volume drawn in one hour, indexed [usage, day 1 to 7, hour 1 to 24].
        /// Index 0 in the day and hour dimensions is never filled and stays 0.
        /// </summary>
        internal double[,,] ah;
        /// <summary>
        /// Weekly factor indexed [usage, month 1 to 12, sub-period 1 to 5]. A slot left unset is 0
        /// and removes that outlet's whole contribution for that week.
        /// </summary>
        internal double[,,] f_cor_sem;
        /// <summary>
        /// The f_cor_sem value read by the most recent Calcul_final call. After calcul_ECS it holds
        /// the value for the last outlet of the last group, or keeps its earlier value if there are
        /// no outlets.
        /// </summary>
        internal double _iecs;
        internal double _iecs_1;
        /// <summary>
        /// Per-usage share weighting the appliance gain in Emission_corr. It has 39 slots, all
        /// indexed by the usage integer value.
        /// </summary>
        internal double[] Rat_douches_bains;
        /// <summary>
        /// Per-appliance gain, indexed by the integer value of the outlet's app_ecs. A positive
        /// gain lowers Corr_app_em_e and a negative one raises it above 1.
        /// </summary>
        internal double[] gain_app_e;

        /// <summary>
        /// Groups whose outlets are summed by calcul_ECS. The list position is the group index used
        /// in every [group, outlet] array, so at most 100 groups and 3 outlets per group fit those
        /// arrays.
        /// </summary>
        public List<groupe> Groupe_Collection { get; set; }

        /// <summary>
        /// Fills every constant table once. Only the per-outlet working arrays and Vuw_hor_corr
        /// change after construction, plus the a_gr_em slots 1 and 2, which Calcul_besoins_ECS
        /// overwrites.
        /// </summary>
        internal Eauxgrises()
        {
            Groupe_Collection = new List<groupe>();
            // 39 slots indexed by usage value, which covers usages 1 to 32.
            Rat_douches_bains = new double[39];

            // Every slot starts at 0. A usage not listed below, such as 1, gets Corr_app_em_e = 1
            // whatever appliance its outlets have.
            for (int i = 0; i < 39; i++)
                Rat_douches_bains[i] = 0.0;

            // Shares of 0.8 or 0.9 apply to usages 2, 6, 8, 9 to 12, 22 and 26. For usage 9 with
            // gain 0.05, Corr_app_em_e is 1 − 0.9 × 0.05 = 0.955.
            Rat_douches_bains[2] = 0.8;
            Rat_douches_bains[9] = 0.9;
            Rat_douches_bains[10] = 0.9;
            Rat_douches_bains[11] = 0.9;
            Rat_douches_bains[12] = 0.9;
            Rat_douches_bains[22] = 0.8;
            Rat_douches_bains[8] = 0.8;
            Rat_douches_bains[6] = 0.9;
            Rat_douches_bains[26] = 0.8;
            // Usages 15 and 3 take half weighting, so an appliance gain of 0.05 only moves their
            // factor to 0.975.
            Rat_douches_bains[15] = 0.5;
            Rat_douches_bains[3] = 0.5;

            // Slot 0 is never assigned and stays 0, so an app_ecs of 0 gives no appliance
            // correction. An app_ecs outside 0 to 4 throws IndexOutOfRangeException in
            // Emission_corr.
            gain_app_e = new double[5];
            gain_app_e[1] = 0.05;
            gain_app_e[2] = 0.025;
            gain_app_e[3] = 0.00;
            // The last kind has a negative gain. With a share of 0.8 it gives 1 − 0.8 × (−0.025) =
            // 1.02, raising the volume by 2 %.
            gain_app_e[4] = -0.025;

            // All per-outlet arrays share the same [100, 3] shape, and each is indexed [group,
            // outlet].
            A_em_e = new double[100, 3];
            Corr_e = new double[100, 3];
            Corr_em_e = new double[100, 3];
            Corr_app_em_e = new double[100, 3];
            Vuw_hebdo = new double[100, 3];
            // Weekly volume coefficient per usage number, multiplied by nu_gr_em_e in
            // Calcul_besoins_ECS. Slots 1 and 2 (housing usages) are not set here because they are
            // computed per outlet at run time. Slots with no assignment, such as 25, stay 0 and
            // give a zero weekly volume.
            a_gr_em = new double[100];
            // Values range from 0.2 to 1200, and Calcul_besoins_ECS multiplies the selected one by
            // nu_gr_em_e with no scaling. With nu_gr_em_e = 2, usage 30 gives a weekly volume of
            // 2400 and usage 7 gives 0.4.
            a_gr_em[29] = 0.24;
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
            // Usage 30 has the largest coefficient in the table.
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

            // Usage dimension 100, day dimension 8 (1 to 7 used) and hour dimension 25 (1 to 24
            // used).
            ah = new double[100, 8, 25];
            // Usage dimension 100, month dimension 13 (1 to 12 used) and sub-period dimension 6 (1
            // to 5 used).
            f_cor_sem = new double[100, 13, 6];

            // Day 3 has its own branch, as do days 6 and 7. Days 1, 2, 4 and 5 share the final
            // else branch. Assigning 0.0 in any branch leaves a slot as it was, because new arrays
            // start at 0.
            for (int z = 1; z < 8; z++)
            {
                // The nonzero values stored for day 3 are the same as those of the else branch
                // used for days 1, 2, 4 and 5.
                if (z == 3)
                {
                    // The loop runs over hours 1 to 24, but only hours 5 to 23 have blocks. Hours
                    // 1 to 4 and 24 stay 0 for every usage, so no volume is drawn at those hour
                    // indices.
                    for (int v = 1; v < 25; v++)
                    {
                        if (v == 5)
                        {
                            // Hour 5 draws only for usage 22.
                            ah[22, z, v] = 6.6e-004;
                        }
                        if (v == 6)
                        {
                            ah[22, z, v] = 1.53e-003;

                            ah[23, z, v] = 6.6e-004;
                        }
                        if (v == 7)
                        {
                            ah[23, z, v] = 1.53e-003;
                            ah[24, z, v] = 0.0;
                            ah[22, z, v] = 3.51e-003;
                        }
                        if (v == 8)
                        {
                            // Usages 1 and 2 take 0.028 or 0.029 at hours 8, 9, 19, 21 and 22.
                            // That adds to 0.143 per day, and 7 × 0.143 = 1.001 over the week, so
                            // their hourly shares split almost exactly the whole weekly volume.
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            // Usage 15 gets 0.012 at hours 8, 12, 13 and 17, and only in this
                            // branch and the else branch.
                            ah[15, z, v] = 1.2e-002;
                            ah[20, z, v] = 0.0;
                            // Usage 3 draws only at hour 8, with a share of 0.005.
                            ah[3, z, v] = 5.0e-003;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 3.51e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 3.5e-003;
                            // Usages 9 to 12 take 0.043, 0.029, 0.043, 0.014 and 0.014 at hours 8,
                            // 9, 19, 20 and 23. That adds to 0.143 per day on all seven days, the
                            // same weekly total as housing.
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                        }
                        if (v == 9)
                        {
                            ah[15, z, v] = 0.0;
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[20, z, v] = 0.0;
                            ah[22, z, v] = 6.68e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 6.7e-003;
                            ah[9, z, v] = 2.9e-002;
                            ah[10, z, v] = 2.9e-002;
                            ah[14, z, v] = 0.0;
                            ah[11, z, v] = 2.9e-002;
                            ah[12, z, v] = 2.9e-002;
                        }
                        if (v == 10)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 1.006e-002;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.006e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            // Usages 31 and 17 take 0.08 here and 0.12 at hour 14, which gives 0.2
                            // per day on days 1 to 5 and 1.0 over the week.
                            ah[31, z, v] = 8.0e-002;
                            ah[17, z, v] = 8.0e-002;
                            ah[16, z, v] = 0.0;
                            ah[19, z, v] = 0.0;
                            ah[18, z, v] = 0.0;
                            // Usage 32 takes 0.04 here, 0.06 at hour 14 and 0.1 at hour 23, which
                            // adds to 0.2 per day.
                            ah[32, z, v] = 4.0e-002;
                        }
                        if (v == 11)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 1.292e-002;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.29e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 12)
                        {
                            ah[15, z, v] = 1.2e-002;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 1.458e-002;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.458e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 13)
                        {
                            ah[15, z, v] = 1.2e-002;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 1.440e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.4400000e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 14)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 1.253e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.253e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            ah[31, z, v] = 1.2e-001;
                            ah[17, z, v] = 1.2e-001;
                            // Usage 19 draws only at hour 14, with 0.1. Day 6 keeps this value and
                            // day 7 does not.
                            ah[19, z, v] = 1.0e-001;
                            ah[18, z, v] = 0.0;
                            ah[32, z, v] = 6.0e-002;
                            ah[16, z, v] = 0.0;
                        }
                        if (v == 15)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 1.099e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.100e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 16)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 9.040e-003;
                            // Usage 21 draws half its daily share at hour 16 and half at hour 17,
                            // which is 1.0 per day on days 1 to 5.
                            ah[21, z, v] = 0.5;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 9.04e-002;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 17)
                        {
                            ah[15, z, v] = 1.2e-002;
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 7.13e-003;
                            ah[21, z, v] = 0.5;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 7.130e-003;
                        }
                        if (v == 18)
                        {
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 6.55e-003;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 6.55e-003;
                            ah[27, z, v] = 0.0;
                            ah[28, z, v] = 0.0;
                        }
                        if (v == 19)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[3, z, v] = 0.0;
                            ah[5, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[7, z, v] = 0.0;
                            ah[22, z, v] = 7.22e-003;
                            ah[30, z, v] = 0.0;
                            // Usages 8 and 26 draw only at hour 19, with 0.01 on each of the seven
                            // days.
                            ah[8, z, v] = 1.0e-002;
                            ah[26, z, v] = 1.0e-002;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 7.2e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                            ah[27, z, v] = 0.0;
                            ah[28, z, v] = 0.0;
                            ah[29, z, v] = 0.0;
                        }
                        if (v == 20)
                        {
                            ah[5, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[7, z, v] = 0.0;
                            ah[22, z, v] = 8.38e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 8.38e-003;
                            ah[9, z, v] = 1.4e-002;
                            ah[10, z, v] = 1.4e-002;
                            ah[11, z, v] = 1.4e-002;
                            ah[12, z, v] = 1.4e-002;
                            ah[27, z, v] = 0.0;
                            ah[28, z, v] = 0.0;
                            ah[29, z, v] = 0.0;
                        }
                        if (v == 21)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 8.98e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 9.0e-003;
                            ah[29, z, v] = 0.0;
                        }
                        if (v == 22)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[22, z, v] = 7.71e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 7.7e-003;
                        }
                        if (v == 23)
                        {
                            ah[22, z, v] = 0.00771;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[9, z, v] = 0.014;
                            ah[10, z, v] = 0.014;
                            ah[11, z, v] = 0.014;
                            ah[12, z, v] = 0.014;
                            ah[16, z, v] = 0.0;
                            ah[32, z, v] = 0.1;

                        }

                    }

                }
                else if (z == 6)
                {
                    // Day 6 sets no nonzero values for usages 3, 15, 17, 21, 31 and 32, so those
                    // usages draw nothing on day 6. Housing, usages 9 to 12, 22, 23 and the
                    // hour-14 share of usage 19 are kept.
                    for (int v = 1; v < 25; v++)
                    {
                        if (v == 5)
                        {
                            ah[22, z, v] = 6.6e-004;
                        }
                        if (v == 6)
                        {
                            ah[22, z, v] = 1.53e-003;

                            ah[23, z, v] = 6.6e-004;
                        }
                        if (v == 7)
                        {
                            ah[23, z, v] = 1.53e-003;
                            ah[24, z, v] = 0.0;
                            ah[22, z, v] = 3.51e-003;
                        }
                        if (v == 8)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[20, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 3.51e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 3.5e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                        }
                        if (v == 9)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[22, z, v] = 6.68e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 6.7e-003;
                            ah[9, z, v] = 2.9e-002;
                            ah[10, z, v] = 2.9e-002;
                            ah[14, z, v] = 0.0;
                            ah[11, z, v] = 2.9e-002;
                            ah[12, z, v] = 2.9e-002;
                        }
                        if (v == 10)
                        {
                            ah[22, z, v] = 1.006e-002;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.006e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            ah[16, z, v] = 0.0;
                            ah[19, z, v] = 0.0;
                            ah[18, z, v] = 0.0;
                        }
                        if (v == 11)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.292e-002;
                            ah[5, z, v] = 0.0;
                            ah[7, z, v] = 0.0;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.29e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 12)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.458e-002;
                            ah[5, z, v] = 0.0;
                            ah[7, z, v] = 0.0;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.458e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 13)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.440e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.4400000e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 14)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.253e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.253e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            // This is the only nonzero value stored for usage 19 on day 6.
                            ah[19, z, v] = 0.1;
                            ah[18, z, v] = 0.0;
                            ah[16, z, v] = 0.0;
                        }
                        if (v == 15)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.099e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.100e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 16)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 9.040e-003;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 9.04e-002;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 17)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 7.13e-003;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 7.130e-003;
                        }
                        if (v == 18)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 6.55e-003;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 6.55e-003;
                            ah[27, z, v] = 0.0;
                        }
                        if (v == 19)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 7.22e-003;
                            ah[30, z, v] = 0.0;
                            // The later assignment in the same block wins, so ah[8, 6, 19] and
                            // ah[26, 6, 19] end at 0.01 even though they are zeroed two lines
                            // earlier.
                            ah[8, z, v] = 1.0e-002;
                            ah[26, z, v] = 1.0e-002;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 7.2e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                            ah[27, z, v] = 0.0;
                        }
                        if (v == 20)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 8.38e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 8.38e-003;
                            ah[9, z, v] = 1.4e-002;
                            ah[10, z, v] = 1.4e-002;
                            ah[11, z, v] = 1.4e-002;
                            ah[12, z, v] = 1.4e-002;
                            ah[27, z, v] = 0.0;
                        }
                        if (v == 21)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 8.98e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 9.0e-003;
                        }
                        if (v == 22)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 7.71e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 7.7e-003;
                        }
                        if (v == 23)
                        {
                            ah[22, z, v] = 7.71e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[9, z, v] = 0.014;
                            ah[10, z, v] = 0.014;
                            ah[11, z, v] = 0.014;
                            ah[12, z, v] = 0.014;
                            ah[16, z, v] = 0.0;

                        }

                    }

                }
                else if (z == 7)
                {
                    // Day 7 also leaves out the hour-14 share of usage 19. The only usages with
                    // nonzero values are 1, 2, 8, 9 to 12, 22, 23 and 26.
                    for (int v = 1; v < 25; v++)
                    {
                        if (v == 5)
                        {
                            ah[22, z, v] = 6.6e-004;
                        }
                        if (v == 6)
                        {
                            ah[22, z, v] = 1.53e-003;

                            ah[23, z, v] = 6.6e-004;
                        }
                        if (v == 7)
                        {
                            ah[23, z, v] = 1.53e-003;
                            ah[22, z, v] = 3.51e-003;
                        }
                        if (v == 8)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[22, z, v] = 3.51e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 3.5e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                        }
                        if (v == 9)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[22, z, v] = 6.68e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 6.7e-003;
                            ah[9, z, v] = 2.9e-002;
                            ah[10, z, v] = 2.9e-002;
                            ah[14, z, v] = 0.0;
                            ah[11, z, v] = 2.9e-002;
                            ah[12, z, v] = 2.9e-002;
                        }
                        if (v == 10)
                        {
                            ah[22, z, v] = 1.006e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 1.006e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            ah[16, z, v] = 0.0;
                            ah[18, z, v] = 0.0;
                        }
                        if (v == 11)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.292e-002;
                            ah[5, z, v] = 0.0;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.29e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 12)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.458e-002;
                            ah[5, z, v] = 0.0;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.458e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 13)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.440e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.4400000e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        // This block sets no share for usages 19, 31, 17 or 32, unlike the weekday
                        // branch.
                        if (v == 14)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.253e-002;
                            ah[23, z, v] = 1.253e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            ah[18, z, v] = 0.0;
                            ah[16, z, v] = 0.0;
                        }
                        if (v == 15)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 1.099e-002;
                            ah[23, z, v] = 1.100e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 16)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 9.040e-003;
                            ah[23, z, v] = 9.04e-002;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 17)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 7.13e-003;
                            ah[23, z, v] = 7.130e-003;
                        }
                        if (v == 18)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 6.55e-003;
                            ah[23, z, v] = 6.55e-003;
                            ah[27, z, v] = 0.0;
                        }
                        if (v == 19)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 7.22e-003;
                            // As on day 6, these overwrite the zeros set just above, so usages 8
                            // and 26 keep 0.01 at hour 19.
                            ah[8, z, v] = 1.0e-002;
                            ah[26, z, v] = 1.0e-002;
                            ah[23, z, v] = 7.2e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                            ah[27, z, v] = 0.0;
                        }
                        if (v == 20)
                        {
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 8.38e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[23, z, v] = 8.38e-003;
                            ah[9, z, v] = 1.4e-002;
                            ah[10, z, v] = 1.4e-002;
                            ah[11, z, v] = 1.4e-002;
                            ah[12, z, v] = 1.4e-002;
                            ah[27, z, v] = 0.0;
                        }
                        if (v == 21)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 8.98e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 9.0e-003;
                        }
                        if (v == 22)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[22, z, v] = 7.71e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 7.7e-003;
                        }
                        if (v == 23)
                        {
                            ah[22, z, v] = 7.71e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[9, z, v] = 0.014;
                            ah[10, z, v] = 0.014;
                            ah[11, z, v] = 0.014;
                            ah[12, z, v] = 0.014;
                            ah[16, z, v] = 0.0;

                        }

                    }

                }
                else
                {
                    // Shared by days 1, 2, 4 and 5. Besides the day 3 values, it only adds zero
                    // assignments for usage 4.
                    for (int v = 1; v < 25; v++)
                    {
                        if (v == 5)
                        {
                            ah[22, z, v] = 6.6e-004;
                        }
                        if (v == 6)
                        {
                            ah[22, z, v] = 1.53e-003;

                            ah[23, z, v] = 6.6e-004;
                        }
                        if (v == 7)
                        {
                            ah[23, z, v] = 1.53e-003;
                            ah[24, z, v] = 0.0;
                            ah[22, z, v] = 3.51e-003;
                        }
                        if (v == 8)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[15, z, v] = 1.2e-002;
                            ah[20, z, v] = 0.0;
                            ah[3, z, v] = 5.0e-003;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 3.51e-003;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 3.5e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                        }
                        if (v == 9)
                        {
                            ah[15, z, v] = 0.0;
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 6.68e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 6.7e-003;
                            ah[9, z, v] = 2.9e-002;
                            ah[10, z, v] = 2.9e-002;
                            ah[14, z, v] = 0.0;
                            ah[11, z, v] = 2.9e-002;
                            ah[12, z, v] = 2.9e-002;
                        }
                        if (v == 10)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 1.006e-002;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.006e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            ah[31, z, v] = 8.0e-002;
                            ah[17, z, v] = 8.0e-002;
                            ah[16, z, v] = 0.0;
                            ah[19, z, v] = 0.0;
                            ah[18, z, v] = 0.0;
                            ah[32, z, v] = 4.0e-002;
                        }
                        if (v == 11)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 1.292e-002;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.29e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 12)
                        {
                            ah[15, z, v] = 1.2e-002;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 1.458e-002;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 1.458e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 13)
                        {
                            ah[15, z, v] = 1.2e-002;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 1.440e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.4400000e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 14)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 1.253e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.253e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                            ah[31, z, v] = 1.2e-001;
                            ah[17, z, v] = 1.2e-001;
                            ah[19, z, v] = 1.0e-001;
                            ah[18, z, v] = 0.0;
                            ah[32, z, v] = 6.0e-002;
                            ah[16, z, v] = 0.0;
                        }
                        if (v == 15)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 1.099e-002;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 1.100e-002;
                            ah[13, z, v] = 0.0;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 16)
                        {
                            ah[15, z, v] = 0.0;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 9.040e-003;
                            ah[21, z, v] = 0.5;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 9.04e-002;
                            ah[14, z, v] = 0.0;
                        }
                        if (v == 17)
                        {
                            ah[15, z, v] = 1.2e-002;
                            ah[3, z, v] = 0.0;
                            ah[4, z, v] = 0.0;
                            ah[22, z, v] = 7.13e-003;
                            ah[21, z, v] = 0.5;
                            ah[30, z, v] = 0.0;
                            ah[23, z, v] = 7.130e-003;
                        }
                        if (v == 18)
                        {
                            ah[3, z, v] = 0.0;
                            ah[22, z, v] = 6.55e-003;
                            ah[30, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 6.55e-003;
                            ah[27, z, v] = 0.0;
                            ah[28, z, v] = 0.0;
                        }
                        if (v == 19)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[3, z, v] = 0.0;
                            ah[5, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[7, z, v] = 0.0;
                            ah[22, z, v] = 7.22e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 1.0e-002;
                            ah[26, z, v] = 1.0e-002;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 7.2e-003;
                            ah[9, z, v] = 4.3e-002;
                            ah[10, z, v] = 4.3e-002;
                            ah[11, z, v] = 4.3e-002;
                            ah[12, z, v] = 4.3e-002;
                            ah[27, z, v] = 0.0;
                            ah[28, z, v] = 0.0;
                            ah[29, z, v] = 0.0;
                        }
                        if (v == 20)
                        {
                            ah[5, z, v] = 0.0;
                            ah[6, z, v] = 0.0;
                            ah[7, z, v] = 0.0;
                            ah[22, z, v] = 8.38e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[24, z, v] = 0.0;
                            ah[23, z, v] = 8.38e-003;
                            ah[9, z, v] = 1.4e-002;
                            ah[10, z, v] = 1.4e-002;
                            ah[11, z, v] = 1.4e-002;
                            ah[12, z, v] = 1.4e-002;
                            ah[27, z, v] = 0.0;
                            ah[28, z, v] = 0.0;
                            ah[29, z, v] = 0.0;
                        }
                        if (v == 21)
                        {
                            ah[1, z, v] = 2.8e-002;
                            ah[2, z, v] = 2.8e-002;
                            ah[6, z, v] = 0.0;
                            ah[22, z, v] = 8.98e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 9.0e-003;
                            ah[29, z, v] = 0.0;
                        }
                        if (v == 22)
                        {
                            ah[1, z, v] = 2.9e-002;
                            ah[2, z, v] = 2.9e-002;
                            ah[22, z, v] = 7.71e-003;
                            ah[30, z, v] = 0.0;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[23, z, v] = 7.7e-003;
                        }

                        if (v == 23)
                        {
                            ah[22, z, v] = 0.00771;
                            ah[8, z, v] = 0.0;
                            ah[26, z, v] = 0.0;
                            ah[9, z, v] = 0.014;
                            ah[10, z, v] = 0.014;
                            ah[11, z, v] = 0.014;
                            ah[12, z, v] = 0.014;
                            ah[16, z, v] = 0.0;
                            ah[32, z, v] = 0.1;

                        }

                    }

                }

                if (z == 5)
                {
                    ah[21, z, 16] = 0.5;
                    ah[21, z, 17] = 0.5;
                }

            }

            // Fcor_sem
            int compteur = 0;
            // Months 1 to 12 and sub-periods 1 to 5. The counter compteur counts only the pairs
            // that pass the filter below.
            for (int m = 1; m < 13; m++)
            {
                for (int s = 1; s < 6; s++)
                {
                    // The fifth sub-period is skipped in months 1, 2, 4, 6, 7, 9, 10 and 12. That
                    // leaves 8 × 4 + 4 × 5 = 52 filled pairs. The skipped slots stay 0 for every
                    // usage, so a call with one of them adds nothing and sets _iecs to 0.
                    if (!((m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12) && s == 5))
                    {
                        // Each filled pair first gets its default values. The if blocks below then
                        // overwrite some usages for chosen months and sub-periods, so their order
                        // matters wherever two blocks touch the same slot.
                        f_cor_sem[29, m, s] = 1.0;
                        f_cor_sem[16, m, s] = 1.0;
                        f_cor_sem[18, m, s] = 1.0;
                        f_cor_sem[19, m, s] = 1.0;
                        f_cor_sem[17, m, s] = 1.0;
                        f_cor_sem[13, m, s] = 1.0;
                        f_cor_sem[9, m, s] = 1.0;
                        f_cor_sem[10, m, s] = 1.0;
                        f_cor_sem[14, m, s] = 1.0;
                        f_cor_sem[11, m, s] = 1.0;
                        f_cor_sem[12, m, s] = 1.0;
                        f_cor_sem[24, m, s] = 1.0;
                        f_cor_sem[23, m, s] = 1.0;
                        f_cor_sem[22, m, s] = 1.0;
                        f_cor_sem[20, m, s] = 1.0;
                        f_cor_sem[30, m, s] = 1.0;
                        f_cor_sem[7, m, s] = 1.0;
                        f_cor_sem[21, m, s] = 1.0;
                        f_cor_sem[6, m, s] = 1.0;
                        f_cor_sem[5, m, s] = 1.0;
                        f_cor_sem[4, m, s] = 1.0;
                        f_cor_sem[3, m, s] = 1.0;
                        f_cor_sem[32, m, s] = 1.0;
                        f_cor_sem[31, m, s] = 1.0;
                        compteur++;
                        // compteur is incremented before use, so the first pair (1, 1) gets 1,
                        // then (1, 2) gets 0, and so on. Month 3 has five pairs, so month 4 starts
                        // on 0 at (4, 1): counter 14 gives 14 % 2 = 0.
                        f_cor_sem[27, m, s] = compteur % 2;
                        f_cor_sem[28, m, s] = compteur % 2;
                        f_cor_sem[15, m, s] = 1.0;
                        f_cor_sem[26, m, s] = 1.0;
                        f_cor_sem[8, m, s] = 1.0;
                        // Housing defaults to 1.05. The blocks below lower it to 1.0 for (3, 5),
                        // to 0.95 in months 4 to 9, and to 0 for (8, 1), (8, 2) and (12, 4).
                        f_cor_sem[1, m, s] = 1.05;
                        f_cor_sem[2, m, s] = 1.05;
                        if (m == 3 && s == 5)
                        {
                            f_cor_sem[1, m, s] = 1.0;
                            f_cor_sem[2, m, s] = 1.0;
                        }
                        // In month 7, the usages in this list drop to 0, except usage 3, which
                        // drops to 0.5. Housing drops to 0.95.
                        if (m == 7)
                        {
                            f_cor_sem[21, m, s] = 0.0;
                            f_cor_sem[6, m, s] = 0.0;
                            f_cor_sem[5, m, s] = 0.0;
                            f_cor_sem[4, m, s] = 0.0;
                            f_cor_sem[3, m, s] = 0.5;
                            f_cor_sem[32, m, s] = 0.0;
                            f_cor_sem[31, m, s] = 0.0;
                            f_cor_sem[1, m, s] = 0.95;
                            f_cor_sem[2, m, s] = 0.95;
                            // Usage 7 keeps its default of 1.0 in sub-periods 1 and 2 of month 7,
                            // and only 3 and 4 fall to 0.1.
                            if (s == 3 || s == 4)
                            {
                                f_cor_sem[7, m, s] = 0.1;

                            }
                        }

                        // Month 8 applies the month 7 set and also halves usages 8 and 15. Usage
                        // 26 goes to 0.75.
                        if (m == 8)
                        {
                            f_cor_sem[21, m, s] = 0.0;
                            f_cor_sem[6, m, s] = 0.0;
                            f_cor_sem[5, m, s] = 0.0;
                            f_cor_sem[4, m, s] = 0.0;
                            f_cor_sem[3, m, s] = 0.5;
                            f_cor_sem[32, m, s] = 0.0;
                            f_cor_sem[31, m, s] = 0.0;
                            f_cor_sem[26, m, s] = 0.75;
                            f_cor_sem[8, m, s] = 0.5;
                            f_cor_sem[15, m, s] = 0.5;
                            f_cor_sem[1, m, s] = 0.95;
                            f_cor_sem[2, m, s] = 0.95;
                            // Sub-periods 1 and 2 of month 8 also set housing to 0, overriding the
                            // 0.95 just stored.
                            if (s == 1 || s == 2)
                            {

                                f_cor_sem[7, m, s] = 0.1;
                                f_cor_sem[1, m, s] = 0.0;
                                f_cor_sem[2, m, s] = 0.0;

                            }
                            // This runs after the month 8 defaults above, so sub-period 5 ends
                            // with usages 26, 8 and 15 back at 1.0. Housing stays at 0.95.
                            if (s == 5)
                            {

                                f_cor_sem[26, m, s] = 1.0;
                                f_cor_sem[8, m, s] = 1.0;
                                f_cor_sem[15, m, s] = 1.0;
                            }

                        }

                        // Three single sub-periods in months 1, 10 and 12 get the same reduction
                        // as months 7 and 8: the listed usages go to 0 and usage 3 goes to 0.5.
                        if ((m == 1 && s == 1) || (m == 10 && s == 4) || (m == 12 && s == 4))
                        {
                            f_cor_sem[21, m, s] = 0.0;
                            f_cor_sem[6, m, s] = 0.0;
                            f_cor_sem[5, m, s] = 0.0;
                            f_cor_sem[4, m, s] = 0.0;
                            f_cor_sem[3, m, s] = 0.5;
                            f_cor_sem[32, m, s] = 0.0;
                            f_cor_sem[31, m, s] = 0.0;
                        }

                        // Sub-periods 1 and 2 of month 2, and 2 and 3 of month 4, get the same
                        // reduction as the previous block.
                        if ((m == 2 && (s == 1 || s == 2)) || (m == 4 && (s == 2 || s == 3)))
                        {
                            f_cor_sem[21, m, s] = 0.0;
                            f_cor_sem[6, m, s] = 0.0;
                            f_cor_sem[5, m, s] = 0.0;
                            f_cor_sem[4, m, s] = 0.0;
                            f_cor_sem[3, m, s] = 0.5;
                            f_cor_sem[32, m, s] = 0.0;
                            f_cor_sem[31, m, s] = 0.0;
                        }

                        // Runs after the block at (12, 4), so that pair ends with both reductions.
                        // Usage 30 also drops to 0, usages 26, 8, 15 and 7 halve, and housing goes
                        // to 0.
                        if (m == 12 && s == 4)
                        {
                            f_cor_sem[30, m, s] = 0.0;
                            f_cor_sem[26, m, s] = 0.5;
                            f_cor_sem[8, m, s] = 0.5;
                            f_cor_sem[15, m, s] = 0.5;
                            f_cor_sem[7, m, s] = 0.5;
                            f_cor_sem[1, m, s] = 0.0;
                            f_cor_sem[2, m, s] = 0.0;
                        }

                        // Covers months 4, 5, 6 and 9 only. It never overrides the zero housing
                        // values set for months 8 and 12.
                        if (m == 4 || m == 5 || m == 6 || m == 9)
                        {
                            f_cor_sem[1, m, s] = 0.95;
                            f_cor_sem[2, m, s] = 0.95;

                        }

                        // Pair (4, 2) also falls in the reduction block above, so it ends with
                        // both sets of changes.
                        if (m == 4 && s == 2)
                        {
                            f_cor_sem[15, m, s] = 0.5;
                            f_cor_sem[7, m, s] = 0.5;
                        }


                    }
                }
            }
             
        }


        /// <summary>
        /// Computes the weekly hot water volume Vuw_hebdo for one outlet of one group. For
        /// Maison_individuelle and Residentiel_collectif it also writes nu_gr_em_e on the outlet and
        /// the usage's a_gr_em slot. For every
        /// other usage, nu_gr_em_e is used exactly as stored on the outlet.
        /// </summary>
        internal void Calcul_besoins_ECS(int index_E_ECS, int index_groupe)
        {

            // In the housing branch this local holds SHAB. Otherwise it holds SURT, so it is a
            // different area depending on the usage.
            double SHAB = 0;
            // Only housing usages derive the unit count from the area per dwelling. Every
            // other usage takes nu_gr_em_e as given.
            if (Groupe_Collection[index_groupe].Usage == E_Usage_zone.Residentiel_collectif || Groupe_Collection[index_groupe].Usage == E_Usage_zone.Maison_individuelle)
            {
                SHAB = Groupe_Collection[index_groupe].SHAB;

                A_em_e[index_groupe, index_E_ECS] = Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].Rat_em_e * SHAB;
                // Divides by the number of dwellings. A nb_lgt_gr_em_e of 0 makes this infinite or
                // NaN. Either way nu_gr_em_e, a_gr_em and Vuw_hebdo then become NaN, because
                // Math.Min returns NaN when one argument is NaN.
                A_em_e[index_groupe, index_E_ECS] = A_em_e[index_groupe, index_E_ECS] / Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nb_lgt_gr_em_e;
                // Ks is the per-dwelling multiplier. Both housing kinds use a slope of 0.01875
                // over a 40 m² span, so Ks rises from 1.0 to 1.75 across that span.
                double Ks;
                // A house uses the breakpoints 30 and 70 and 0.025 per m², collective housing 10
                // and 50 and 0.035 per m².
                bool maison = Groupe_Collection[index_groupe].Usage == E_Usage_zone.Maison_individuelle;

                // Ks is piecewise linear in the area per dwelling and continuous at both joins. At
                // 10 it gives 1.75 − 0.01875 × 40 = 1.0, and at 50 it gives 0.035 × 50 = 1.75. For
                // example, an area of 30 gives 1.75 − 0.01875 × 20 = 1.375 (collective housing).
                if (A_em_e[index_groupe, index_E_ECS] <= (maison ? 30 : 10))
                {
                    Ks = 1;
                }//"ones(u,1)"
                else if (A_em_e[index_groupe, index_E_ECS] >= (maison ? 70 : 50))
                {
                    // For a house of 80 m² per dwelling, Ks = 0.025 × 80 = 2.0.
                    Ks = (maison ? 0.025 : 0.035) * A_em_e[index_groupe, index_E_ECS];//"0.035*A_em_e"
                }
                else
                {
                    // For a house of 50 m² per dwelling, Ks = 1.75 − 0.01875 × 20 = 1.375.
                    Ks = 1.75 - 0.01875 * ((maison ? 70 : 50) - A_em_e[index_groupe, index_E_ECS]);
                }

                // Below 1.75, Ks is used as it is. At or above 1.75, only 30 % of the excess
                // counts, so growth slows past the upper breakpoint. Ks equal to 1.75 gives the
                // same 1.75 from either branch.
                if (Ks < 1.75)
                {
                    // Collective housing at 30 m² per dwelling with 10 dwellings gives nu_gr_em_e
                    // = 1.375 × 10 = 13.75.
                    Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nu_gr_em_e = Ks * Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nb_lgt_gr_em_e;
                }
                else
                {
                    // Collective housing at 100 m² per dwelling has Ks = 3.5, so the multiplier is
                    // 1.75 + 0.3 × 1.75 = 2.275. With 10 dwellings that gives nu_gr_em_e = 22.75.
                    // The value is written back onto the outlet, and later calls read it from
                    // there.
                    Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nu_gr_em_e = (1.75 + 0.3 * (Ks - 1.75)) * Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nb_lgt_gr_em_e;
                }
                // This is capped at 500. For example, SHAB 1000 and nu 100 give 40 × 1000 / 100 =
                // 400. The usage's a_gr_em slot is shared, so it holds the value from the outlet most
                // recently computed, and the next line reads it at once.
                a_gr_em[(int)Groupe_Collection[index_groupe].Usage] = Math.Min(500.0, 40 * SHAB / Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nu_gr_em_e);
            }
            else
            {
                SHAB = Groupe_Collection[index_groupe].SURT;
                // The area is not divided by a dwelling count here, and nu_gr_em_e is not touched.
                // The outlet's stored nu_gr_em_e is used as it is.
                A_em_e[index_groupe, index_E_ECS] = Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].Rat_em_e * SHAB;
            }

            // For housing below the cap, a_gr_em × nu equals 40 × SHAB, whatever nu is. Once the
            // cap applies, the product is 500 × nu. With SHAB 300, Rat_em_e 1 and 10 dwellings, nu
            // is 13.75, 12000 / 13.75 ≈ 872.7 is capped to 500, and Vuw_hebdo is 6875.
            Vuw_hebdo[index_groupe, index_E_ECS] = a_gr_em[(int)Groupe_Collection[index_groupe].Usage] * Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].nu_gr_em_e;

        }


        /// <summary>
        /// Builds the correction Corr_e for one outlet from its fittings and appliance kind, unless
        /// the outlet chooses its own value. It must run before Calcul_final, which reads Corr_e.
        /// </summary>
        internal void Emission_corr(int index_E_ECS, int index_groupe)
        {


            // Mixer shares carry weight 0, thermostatic shares 0.05 and timed shares 0.07. With
            // shares of 0.5 thermostatic and 0.2 timed, Corr_em_e = 1 − (0.025 + 0.014) = 0.961.
            Corr_em_e[index_groupe, index_E_ECS] = (1.0 - (0.0 * Convert.ToDouble(Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].part_em_e_melangeurs) + 0.05 * Convert.ToDouble(Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].part_em_e_mitigeur_thermo) + 0.07 * Convert.ToDouble(Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].part_em_e_temporisateur)));
            // Usage 2 has a share of 0.8. With an app_ecs of 1 and gain 0.05, this gives 1 − 0.8 ×
            // 0.05 = 0.96.
            Corr_app_em_e[index_groupe, index_E_ECS] = 1.0 - Rat_douches_bains[(int)Groupe_Collection[index_groupe].Usage] * gain_app_e[(int)Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].app_ecs];

            // An id_corr_em_e of 0 selects the computed product. Any other value uses corr_util.
            // The two factors above are still stored either way.
            if (Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].id_corr_em_e == 0)
            {
                // Continuing the example, Corr_e = 0.96 × 0.961 = 0.92256.
                Corr_e[index_groupe, index_E_ECS] = Corr_app_em_e[index_groupe, index_E_ECS] * Corr_em_e[index_groupe, index_E_ECS];
            }
            else
            {
                Corr_e[index_groupe, index_E_ECS] = Groupe_Collection[index_groupe].Emetteur_ECS_Collection[index_E_ECS].corr_util;
            }
        }


        /// <summary>
        /// Adds one outlet's volume for the given hour to Vuw_hor_corr. It reads Vuw_hebdo and
        /// Corr_e as left by the two earlier steps. The day, hour, month and sub-period must fall
        /// in the filled index ranges of ah and f_cor_sem, otherwise it throws
        /// IndexOutOfRangeException.
        /// </summary>
        internal void Calcul_final(int index_E_ECS, int index_groupe, E_Usage_zone usage_zone, int heure, int jour, int mois, int sous_periode)
        {
            // With Vuw_hebdo 6875, Corr_e 1, usage 2, day 1, hour index 8 (0.028) and month 1,
            // sub-period 1 (1.05), this adds 6875 × 0.028 × 1.05 = 202.125.
            Vuw_hor_corr += Vuw_hebdo[index_groupe, index_E_ECS] * Corr_e[index_groupe, index_E_ECS] * ah[(int)usage_zone, jour, heure] * f_cor_sem[(int)usage_zone, mois, sous_periode];
            // Overwritten on every call, so only the last outlet's weekly factor remains.
            _iecs = f_cor_sem[(int)usage_zone, mois, sous_periode];
        }

        /// <summary>
        /// Returns the total corrected volume for one hour. It takes a zero-based hour, a day from
        /// 1 to 7, a month from 1 to 12 and a sub-period from 1 to 5. The weekly volume and
        /// correction are recomputed for each outlet on every call, from values that do not depend
        /// on the hour arguments.
        /// </summary>
        internal double calcul_ECS(int heure, int j, int m, int s)
        {
            // The total is a field, so it must be cleared before the loops. Otherwise the previous
            // hour's sum would carry into this one.
            Vuw_hor_corr = 0.0;
            // Moves the hour onto the 1-based ah index. Input 0 reads hour slot 1, input 23 reads
            // slot 24, which is 0 for every usage, and input 24 reaches slot 25 and throws.
            heure++;
            // An empty Groupe_Collection, or groups with no outlets, leaves the total at 0.
            for (int indice_groupe = 0; indice_groupe < this.Groupe_Collection.Count; indice_groupe++)
            {
                for (int indice_ecs = 0; indice_ecs < this.Groupe_Collection[indice_groupe].Emetteur_ECS_Collection.Count; indice_ecs++)
                {

                    // The order of these three calls matters: Calcul_final reads the Vuw_hebdo and
                    // Corr_e that the two calls before it store for the same [group, outlet] slot.
                    this.Calcul_besoins_ECS(indice_ecs, indice_groupe);
                    this.Emission_corr(indice_ecs, indice_groupe);
                    // The group's own Usage selects the rows of ah and f_cor_sem, the same usage
                    // that chose a_gr_em in Calcul_besoins_ECS.
                    this.Calcul_final(indice_ecs, indice_groupe, Groupe_Collection[indice_groupe].Usage, heure, j, m, s);

                }//for
            }//for

            // The sum over all outlets of weekly volume × correction × hourly share × weekly
            // factor.
            return Vuw_hor_corr;

        }

    }
}
