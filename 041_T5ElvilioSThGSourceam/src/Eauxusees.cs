/*
 * Estimates hourly domestic hot-water demand for the groups in Groupe_Collection. For each emitter
 * of each group it multiplies four things: a weekly volume, a correction multiplier, an hourly
 * fraction for the group's usage and day, and a month/week factor. The constructor builds the
 * fixed lookup tables, keyed by the integer values of E_Usage_zone and E_Type_Appareil_Sanit.
 * Calcul_besoin_ECS is the public entry point and runs three private steps per emitter in a fixed
 * order. Intermediate results live in instance arrays indexed [group, emitter], and the running
 * total lives in a field, so every call rewrites them from scratch.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using RentaRo;


namespace T5_Elvilio_SThG_Source_am
{
    /// <summary>
    /// Holds the groups to evaluate and all lookup tables. An instance keeps state between calls:
    /// each Calcul_besoin_ECS call rewrites the [group, emitter] arrays and the running total. The
    /// a_gr_em slots for the two housing usages are also rewritten during calculation, not only in
    /// the constructor.
    /// </summary>
    public class Eauxusees
    {
        /// <summary>
        /// Backing list for Groupe_Collection, created empty by the constructor. A group's position
        /// in this list is the group index used as the first dimension of the [gr, em] arrays, so a
        /// 101st group throws IndexOutOfRangeException during calculation.
        /// </summary>
        private List<Groupe_ECS> _groupe_ECS;
        /// <summary>
        /// The setter stores the given list reference as is. Assigning null makes the next
        /// Calcul_besoin_ECS throw a NullReferenceException when it reads Count. All private steps
        /// reach groups and emitters through this property, so the list assigned here is what the
        /// calculation sees and updates.
        /// </summary>
        public List<Groupe_ECS> Groupe_Collection { get => _groupe_ECS; set => _groupe_ECS = value; }

        #region Variables locales

        /// <summary>
        /// Cf Tableau 8 du fascicule Multidef
        /// </summary>
        private double[] Rat_douches_bains;

        /// <summary>
        /// Cf Tableau 12 du fascicule Multidef
        /// </summary>
        private double[] Gain_app_e;

        /// <summary>
        /// Cf Tableau 6 du fascicule Multidef
        /// </summary>
        private double[] a_gr_em;

        /// <summary>
        /// Cf fascicule Multidef page 17
        /// </summary>
        private double[,,] Ah;
        /// <summary>
        /// Month/week factor indexed [usage, month, week]. The last constructor loop fills months 1
        /// to 12 and weeks 1 to 5, so month 0 or week 0 yields a factor of 0 and therefore zero
        /// demand.
        /// </summary>
        private double[,,] F_cor_sem;
        /// <summary>
        /// Area per dwelling for one emitter, indexed [group, emitter]. It is written only for the
        /// two housing usages in Calcul_besoin_hebdo. With 3 emitter slots, a fourth emitter in a
        /// group throws IndexOutOfRangeException.
        /// </summary>
        private double[,] A_lgt_em_e;
        /// <summary>
        /// Final correction multiplier per [group, emitter]. Emission_corr writes it and
        /// Calcul_besoin_hor_corr reads it. It is either the product of the two computed
        /// corrections below or the emitter's own Corr_util, chosen by Id_corr.
        /// </summary>
        private double[,] Corr_e;
        /// <summary>
        /// Correction from the emitter's part fractions: 1 minus their weighted sum. Stored per
        /// [group, emitter].
        /// </summary>
        private double[,] Corr_em_e;
        /// <summary>
        /// Appliance correction per [group, emitter]: 1 minus the usage's ratio in
        /// Rat_douches_bains times the appliance's gain in Gain_app_e.
        /// </summary>
        private double[,] Corr_app_em_e;
        /// <summary>
        /// Weekly volume per [group, emitter]: the a_gr_em value for the group's usage times the
        /// emitter's Nu_gr_em_e. Calcul_besoin_hebdo must write it before Calcul_besoin_hor_corr
        /// reads it.
        /// </summary>
        private double[,] Vuw_hebdo;
        /// <summary>
        /// Running total for the requested hour. It is reset at the start of Calcul_besoin_ECS,
        /// increased once per emitter by Calcul_besoin_hor_corr, and then returned.
        /// </summary>
        private double Vuw_hor_corr;
        #endregion Variables locales

        #region Enumeration

        /// <summary>
        /// Integer values index Gain_app_e, whose five slots cover 0 to 4. Sans_objet keeps a gain
        /// of 0, which leaves the appliance correction at exactly 1.
        /// </summary>
        public enum E_Type_Appareil_Sanit
        {
            /// <summary>
            /// XmlEnum makes XmlSerializer write and read the numeric string instead of the member
            /// name, so these numbers are part of the serialized format as well as array indexes.
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,

            /// <summary>
            /// Gain 0.05 lowers demand. With a usage ratio of 0.8 the appliance correction is 1 -
            /// 0.8 × 0.05 = 0.96.
            /// </summary>
            [XmlEnum("1"), RentaRo_Enum("Douche Seule")]
            Douche_Seule = 1,

            /// <summary>
            /// Gain 0.025. With ratio 0.9 the correction is 1 - 0.0225 = 0.9775.
            /// </summary>
            [XmlEnum("2"), RentaRo_Enum("Baignoire Sabot")]
            Baignoire_Sabot = 2,

            /// <summary>
            /// Gain 0, so the appliance correction stays 1 whatever the usage ratio.
            /// </summary>
            [XmlEnum("3"), RentaRo_Enum("Baignoire Standard")]

            Baignoire_Standard = 3,
            /// <summary>
            /// This is the only negative gain (-0.025), so it raises demand. With ratio 0.9 the
            /// correction is 1 + 0.0225 = 1.0225.
            /// </summary>
            [XmlEnum("4"), RentaRo_Enum("Grande Baignoire")]
            Grande_Baignoire = 4,
        }

        /// <summary>
        /// Cf tableau 1 à 4 fascicule Multidef
        /// </summary>
        public enum E_Usage_zone
        {
            /// <summary>
            /// No table sets anything for code 0. A group with this usage gets a_gr_em 0 and
            /// all-zero Ah and F_cor_sem rows, so it adds nothing to the total.
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,

            /// <summary>
            /// For this usage and Logements_collectifs, a_gr_em is not taken from the constructor
            /// table. Calcul_besoin_hebdo computes it per emitter from SHAB. Its hourly profile is
            /// the same on all seven days: five hours summing to 0.143.
            /// </summary>
            [XmlEnum("1"), RentaRo_Enum("Maison individuelle")]
            Maison_individuelle = 1,

            /// <summary>
            /// Same calculation as Maison_individuelle, but with breakpoints 10 and 50 and a slope
            /// of 0.035 above 50. It shares the identical hourly profile and month/week factors.
            /// </summary>
            [XmlEnum("2"), RentaRo_Enum("Logements collectifs")]
            Logements_collectifs = 2,

            /// <summary>
            /// Its profile exists on days 1 to 5 only. Day 3 differs at two hours (0.008 at hour 9,
            /// 0.0186 at hour 13, instead of 0.019). Its ratio of 0.5 halves the appliance gain.
            /// </summary>
            [XmlEnum("3"), RentaRo_Enum("Creche garderie pouponniere")]
            Creche_garderie_pouponniere = 3,

            /// <summary>
            /// Has hourly fractions only on days 1, 2, 4 and 5, at hours 9 to 17. Each such day
            /// sums to 0.2495, so the four days give 0.998, and days 3, 6 and 7 give zero.
            /// </summary>
            [XmlEnum("4"), RentaRo_Enum("Ecole primaire")]
            Ecole_primaire = 4,

            /// <summary>
            /// Gets 0.0833 at hours 19 and 20 on days 1 to 5 and at hours 11 and 12 on day 6. That
            /// is 0.1666 per day over six days.
            /// </summary>
            [XmlEnum("5"), RentaRo_Enum("Secondaire partie jour")]
            Secondaire_partie_jour = 5,

            /// <summary>
            /// Its profile differs by day: several hours on days 1 to 5, hour 8 on day 6, and hours
            /// 19 to 21 on day 7.
            /// </summary>
            [XmlEnum("6"), RentaRo_Enum("Secondaire partie nuit")]

            Secondaire_partie_nuit = 6,
            [XmlEnum("7"), RentaRo_Enum("Universite")]
            Universite = 7,

            [XmlEnum("8"), RentaRo_Enum("Foyer jeunes travailleurs")]
            Foyer_jeunes_travailleurs = 8,

            /// <summary>
            /// Codes are not contiguous: 9, 21, 23, 25, 31 and 35 are unused. The tables are sized
            /// beyond the largest code (38), so the gaps only leave unused slots.
            /// </summary>
            [XmlEnum("10"), RentaRo_Enum("Hotel 1 etoile partie nuit")]
            Hotel_1_etoile_partie_nuit = 10,

            /// <summary>
            /// The four night hotel usages share one profile on every day: 0.043, 0.029, 0.043,
            /// 0.014 and 0.014 at hours 8, 9, 19, 20 and 23, summing to 0.143.
            /// </summary>
            [XmlEnum("11"), RentaRo_Enum("Hotel 2 etoile partie nuit")]
            Hotel_2_etoile_partie_nuit = 11,

            [XmlEnum("12"), RentaRo_Enum("Hotel 3 etoile partie nuit")]
            Hotel_3_etoile_partie_nuit = 12,

            [XmlEnum("13"), RentaRo_Enum("Hotel 4 etoile partie nuit")]

            Hotel_4_etoile_partie_nuit = 13,
            /// <summary>
            /// Gets 0.0238 for hours 10 to 15 on every day, which is 0.1428 per day.
            /// </summary>
            [XmlEnum("14"), RentaRo_Enum("Hotel 1_2 etoile partie jour")]
            Hotel_1_2_etoile_partie_jour = 14,

            /// <summary>
            /// Gets 0.0178 for hours 9 to 16 on every day, which is 0.1424 per day.
            /// </summary>
            [XmlEnum("15"), RentaRo_Enum("Hotel 3_4 etoile partie jour")]
            Hotel_3_4_etoile_partie_jour = 15,

            /// <summary>
            /// Its profile covers days 1 to 5 at hours 8 to 17. Four hours at 0.012 and six at
            /// 0.0253 give 0.1998 per day, about 0.999 for the five days.
            /// </summary>
            [XmlEnum("16"), RentaRo_Enum("Bureaux")]
            Bureaux = 16,

            /// <summary>
            /// Appears only in the common pass, at hours 10, 14 and 23, so its profile is identical
            /// on all days.
            /// </summary>
            [XmlEnum("17"), RentaRo_Enum("Restauration continue")]
            Restauration_continue = 17,

            /// <summary>
            /// Gets 0.08 and 0.12 at hours 10 and 14 on days 1 to 5. That is 0.2 per day and 1.0
            /// over the week.
            /// </summary>
            [XmlEnum("18"), RentaRo_Enum("Restauration 1 Repas Jour 5_7")]
            Restauration_1_Repas_Jour_5_7 = 18,

            [XmlEnum("19"), RentaRo_Enum("Restauration 2 repas jour 7_7")]

            Restauration_2_repas_jour_7_7 = 19,
            /// <summary>
            /// Gets 0.0667 and 0.1 at hours 10 and 14 on days 1 to 6. That is 0.1667 per day, about
            /// 1.0 over six days.
            /// </summary>
            [XmlEnum("20"), RentaRo_Enum("Restauration 2 repas jour 6_7")]
            Restauration_2_repas_jour_6_7 = 20,

            /// <summary>
            /// Gets only 0.17 at hour 8 on days 1 to 6, and nothing on day 7.
            /// </summary>
            [XmlEnum("22"), RentaRo_Enum("Centre commercial magasin ZI")]
            Centre_commercial_magasin_ZI = 22,

            [XmlEnum("24"), RentaRo_Enum("Gymnase sportif scolaire")]
            Gymnase_sportif_scolaire = 24,

            [XmlEnum("26"), RentaRo_Enum("Residence medicalisee")]
            Residence_medicalisee = 26,

            [XmlEnum("27"), RentaRo_Enum("Hopital partie nuit")]
            Hopital_partie_nuit = 27,

            /// <summary>
            /// Gets 0.0185 at hours 7 to 12 and 18 to 20 in the common pass. The day-7 branch
            /// zeroes each of those hours, so days 1 to 6 give 0.1665 each and day 7 gives nothing.
            /// </summary>
            [XmlEnum("28"), RentaRo_Enum("Hopital partie jour")]

            Hopital_partie_jour = 28,
            /// <summary>
            /// Gets a flat 0.0079 for each hour 7 to 23 on all seven days; it is not in a_gr_em.
            /// </summary>
            [XmlEnum("29"), RentaRo_Enum("Aerogare")]
            Aerogare = 29,

            [XmlEnum("30"), RentaRo_Enum("Residence etudiante")]
            Residence_etudiante = 30,

            /// <summary>
            /// Its F_cor_sem values alternate between 1 and 0 from one month/week cell to the next,
            /// driven by the counter z in the last constructor loop.
            /// </summary>
            [XmlEnum("32"), RentaRo_Enum("Industrie 3_8 7j_7j")]
            Industrie_3_87j_7j = 32,

            /// <summary>
            /// Gets 0.0667 at hours 18 to 20 on days 1 to 5, with the same alternating 1/0
            /// month/week factor as Industrie_3_87j_7j.
            /// </summary>
            [XmlEnum("33"), RentaRo_Enum("Industrie 8_18")]
            Industrie_8_18 = 33,

            [XmlEnum("34"), RentaRo_Enum("Tribunal")]

            Tribunal = 34,
            /// <summary>
            /// The day-7 branch overrides its common-pass profile, leaving only 0.0476 at hours 11
            /// to 13 on that day. It is the only usage set to 0 in weeks 4 and 5 of month 12
            /// besides the housing usages.
            /// </summary>
            [XmlEnum("36"), RentaRo_Enum("Gymnase municipal privee")]
            Gymnase_municipal_privee = 36,

            [XmlEnum("37"), RentaRo_Enum("Restauration scolaire 1 repas jour 5_7")]
            Restauration_scolaire_1_repas_jour_5_7 = 37,

            /// <summary>
            /// Gets 0.04, 0.06 and 0.1 at hours 10, 14 and 23 on days 1 to 5. That is 0.2 per day,
            /// the same daily total as the one-meal variant.
            /// </summary>
            [XmlEnum("38"), RentaRo_Enum("Restauration Scolaire 3 repas jour 5_7")]
            Restauration_scolaire_3_repas_jour_5_7 = 38
        }

        #endregion Enumeration

        #region Constructeur
        /// <summary>
        /// Fills the lookup tables in a fixed sequence. Within each table, later assignments
        /// overwrite earlier ones for the same cell, so reordering blocks changes the stored
        /// values.
        /// </summary>
        public Eauxusees()
        {
            // An empty list is valid: Calcul_besoin_ECS then returns 0.
            _groupe_ECS = new List<Groupe_ECS>();
            // 39 slots cover every E_Usage_zone code up to 38.
            Rat_douches_bains = new double[39];
            // Five slots match E_Type_Appareil_Sanit codes 0 to 4. Slot 0 is never assigned and
            // stays 0.
            Gain_app_e = new double[5];
            // 100 slots indexed by usage code. Codes not assigned below keep 0, which makes the
            // weekly volume 0 for those usages.
            a_gr_em = new double[100];
            // Dimensions are [usage, day, hour]. The loops fill days 1 to 7 and hours 0 to 23, so
            // day 0 and hour 24 are valid indexes but always 0.
            Ah = new double[100, 8, 25];
            // Dimensions are [usage, month, week]. Only months 1 to 12 and weeks 1 to 5 are
            // filled.
            F_cor_sem = new double[100, 13, 6];
            // In this and the next four arrays, the first dimension of 100 bounds the number of
            // groups and the second dimension of 3 bounds the emitters per group.
            A_lgt_em_e = new double[100, 3];
            Corr_e = new double[100, 3];
            Corr_em_e = new double[100, 3];
            Corr_app_em_e = new double[100, 3];
            Vuw_hebdo = new double[100, 3];

            // Every slot starts at 0. Usages not listed below get a ratio of 0 and therefore an
            // appliance correction of exactly 1, whatever the appliance.
            for (int i = 0; i < 39; i++)
            {
                Rat_douches_bains[i] = 0;
            }
            // Housing usages use 0.8, the night, residence and sports usages below use 0.9, and
            // offices and crèches use 0.5.
            Rat_douches_bains[(int)E_Usage_zone.Maison_individuelle] = 0.8;
            Rat_douches_bains[(int)E_Usage_zone.Logements_collectifs] = 0.8;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Residence_medicalisee] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Secondaire_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Residence_etudiante] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Foyer_jeunes_travailleurs] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Gymnase_sportif_scolaire] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Gymnase_municipal_privee] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Bureaux] = 0.5;
            Rat_douches_bains[(int)E_Usage_zone.Creche_garderie_pouponniere] = 0.5;


            // Gains per appliance type. A positive gain lowers demand through Corr_app_em_e = 1 -
            // ratio × gain, and a negative gain raises it.
            Gain_app_e[(int)E_Type_Appareil_Sanit.Douche_Seule] = 0.05;
            Gain_app_e[(int)E_Type_Appareil_Sanit.Baignoire_Sabot] = 0.025;
            Gain_app_e[(int)E_Type_Appareil_Sanit.Baignoire_Standard] = 0;
            Gain_app_e[(int)E_Type_Appareil_Sanit.Grande_Baignoire] = -0.025;


            // Base weekly quantity per usage, which Calcul_besoin_hebdo multiplies by the
            // emitter's Nu_gr_em_e. Maison_individuelle and Logements_collectifs are absent
            // because Calcul_besoin_hebdo writes their slots per emitter before use.
            a_gr_em[(int)E_Usage_zone.Creche_garderie_pouponniere] = 52.5;
            a_gr_em[(int)E_Usage_zone.Ecole_primaire] = 0.2;
            a_gr_em[(int)E_Usage_zone.Secondaire_partie_jour] = 0.2;
            a_gr_em[(int)E_Usage_zone.Secondaire_partie_nuit] = 330;
            a_gr_em[(int)E_Usage_zone.Universite] = 0.2;
            a_gr_em[(int)E_Usage_zone.Foyer_jeunes_travailleurs] = 330;
            a_gr_em[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit] = 420.6;
            a_gr_em[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit] = 586.2;
            a_gr_em[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit] = 655.2;
            a_gr_em[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit] = 902.7;
            a_gr_em[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour] = 0.24;
            a_gr_em[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour] = 0.24;
            a_gr_em[(int)E_Usage_zone.Bureaux] = 1.25;
            a_gr_em[(int)E_Usage_zone.Restauration_continue] = 189;
            a_gr_em[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7] = 145;
            a_gr_em[(int)E_Usage_zone.Restauration_2_repas_jour_7_7] = 357;
            a_gr_em[(int)E_Usage_zone.Restauration_2_repas_jour_6_7] = 306;
            a_gr_em[(int)E_Usage_zone.Centre_commercial_magasin_ZI] = 0.24;
            a_gr_em[(int)E_Usage_zone.Gymnase_sportif_scolaire] = 1.25;
            a_gr_em[(int)E_Usage_zone.Residence_medicalisee] = 600;
            a_gr_em[(int)E_Usage_zone.Hopital_partie_nuit] = 820;
            a_gr_em[(int)E_Usage_zone.Hopital_partie_jour] = 0.24;
            a_gr_em[(int)E_Usage_zone.Residence_etudiante] = 330;
            a_gr_em[(int)E_Usage_zone.Industrie_3_87j_7j] = 0.2;
            a_gr_em[(int)E_Usage_zone.Industrie_8_18] = 0.2;
            a_gr_em[(int)E_Usage_zone.Tribunal] = 0.24;
            a_gr_em[(int)E_Usage_zone.Gymnase_municipal_privee] = 1200;
            a_gr_em[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7] = 45;
            a_gr_em[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7] = 95;

            // Outer loop over days 1 to 7; day 0 is never filled. Each day gets a common pass for
            // profiles shared by all days, then one day branch (6, 7, 3, or else days 1, 2, 4 and
            // 5), then an extra block for day 5.
            for (int i = 1; i < 8; i++)
            {
                // Common pass. No usage receives a value for hours 0 to 4, anywhere in this loop
                // or in the day branches, so those hours are 0 for every usage and day.
                for (int j = 0; j < 24; j++)
                {
                    // Residence_medicalisee is set for every hour from 5 to 23, with its peak at
                    // hour 12 (0.01458).
                    if (j == 5) { Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00066; }
                    if (j == 6)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00153;
                        // Hopital_partie_nuit follows Residence_medicalisee hour by hour with
                        // values rounded to fewer digits. It starts one hour later, at hour 6.
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00066;
                    }
                    if (j == 7)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00351;
                        // These Hopital_partie_jour values apply to every day here. For day 7 they
                        // are overwritten with 0 in the branch below, which runs afterwards.
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00153;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 8)
                    {
                        // Housing profile: 0.028 + 0.029 + 0.029 + 0.028 + 0.029 at hours 8, 9,
                        // 19, 21 and 22 gives 0.143 per day, about 1.001 over seven days.
                        Ah[(int)E_Usage_zone.Maison_individuelle, i, j] = 0.028;
                        Ah[(int)E_Usage_zone.Logements_collectifs, i, j] = 0.028;
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00351;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0035;
                        Ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 9)
                    {
                        Ah[(int)E_Usage_zone.Maison_individuelle, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Logements_collectifs, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00668;
                        // Gymnase_municipal_privee starts at hour 9 here. On day 7 its values are
                        // later replaced by the day-7 branch.
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0042;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0067;
                        Ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 10)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.01006;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0042;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.01006;
                        Ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        // Restauration_2_repas_jour_7_7 gets 0.0571 here and 0.0857 at hour 14,
                        // which is 0.1428 per day on all seven days.
                        Ah[(int)E_Usage_zone.Restauration_2_repas_jour_7_7, i, j] = 0.0571;
                        // Restauration_continue's three entries (0.0285, 0.0428, 0.0714 at hours
                        // 10, 14 and 23) sum to 0.1427 per day.
                        Ah[(int)E_Usage_zone.Restauration_continue, i, j] = 0.0285;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 11)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.01292;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0129;
                        Ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 12)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.01458;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.01458;
                        Ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 13)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.0144;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.00168;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0144;
                        Ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 14)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.01253;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.00168;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.01253;
                        Ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Restauration_2_repas_jour_7_7, i, j] = 0.0857;
                        Ah[(int)E_Usage_zone.Restauration_continue, i, j] = 0.0428;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 15)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.01099;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.011;
                        Ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 16)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00904;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117;
                        // This hour's value for Hopital_partie_nuit matches Residence_medicalisee.
                        // The profile totals depend on it, so any change must be checked against
                        // the source table.
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00904;
                        Ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 17)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00713;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00713;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 18)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00655;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00655;
                        // Industrie_3_87j_7j gets 0.0476 at hours 18, 19 and 20 on every day,
                        // which is 0.1428 per day.
                        Ah[(int)E_Usage_zone.Industrie_3_87j_7j, i, j] = 0.0476;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 19)
                    {
                        Ah[(int)E_Usage_zone.Maison_individuelle, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Logements_collectifs, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00722;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0072;
                        Ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(int)E_Usage_zone.Industrie_3_87j_7j, i, j] = 0.0476;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 20)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00838;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168;
                        Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00838;
                        Ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Industrie_3_87j_7j, i, j] = 0.0476;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 21)
                    {
                        Ah[(int)E_Usage_zone.Maison_individuelle, i, j] = 0.028;
                        Ah[(int)E_Usage_zone.Logements_collectifs, i, j] = 0.028;
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00898;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.009;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 22)
                    {
                        Ah[(int)E_Usage_zone.Maison_individuelle, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Logements_collectifs, i, j] = 0.029;
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00771;
                        Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168;
                        Ah[(int)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0077;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 23)
                    {
                        Ah[(int)E_Usage_zone.Residence_medicalisee, i, j] = 0.00771;
                        // Hour 23 holds the last night-hotel entry. Hotel_1_2 and Hotel_3_4 day
                        // usages have no value at this hour.
                        Ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(int)E_Usage_zone.Restauration_continue, i, j] = 0.0714;
                        Ah[(int)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                }

                // Day 6 branch. It only adds usages not set in the common pass, so the common
                // profiles stay unchanged on day 6.
                if (i == 6)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        if (j == 8)
                        {
                            // Centre_commercial_magasin_ZI gets this 0.17 at hour 8 on days 1 to
                            // 6, for a weekly sum of 1.02.
                            Ah[(int)E_Usage_zone.Centre_commercial_magasin_ZI, i, j] = 0.17;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.142;
                        }
                        if (j == 10)
                        {
                            Ah[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.0667;
                            // On day 6 the two residence usages get a flat 0.01 for hours 10 to
                            // 23, which is 0.14 per day.
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 11)
                        {
                            // Secondaire_partie_jour and Universite move to hours 11 and 12 on day
                            // 6, instead of 19 and 20 on the other days.
                            Ah[(int)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 12)
                        {
                            Ah[(int)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 13)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 14)
                        {
                            Ah[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.1;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 15)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 16)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 17)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 18)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 19)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 20)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 21)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 22)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 23)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;

                        }

                    }
                }
                else if (i == 7)
                {
                    // Day 7 branch, run after the common pass for day 7, so its assignments
                    // replace common values. Hopital_partie_jour becomes 0 at every hour it had.
                    // Gymnase_municipal_privee keeps only 0.0476 at hours 11 to 13, which is
                    // 0.1428 for the day.
                    for (int j = 0; j < 24; j++)
                    {
                        if (j == 7)
                        {
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                        }
                        if (j == 8)
                        {
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                        }
                        if (j == 9)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                        }
                        if (j == 10)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            // The residence usages get 0.01 for hours 10 to 23 on day 7 as on day
                            // 6.
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 11)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0476;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 12)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0476;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 13)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0476;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 14)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 15)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 16)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 17)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 18)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 19)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            // Secondaire_partie_nuit on day 7 uses hours 19 to 21 (0.0476, 0.08,
                            // 0.0142).
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0476;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 20)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.08;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 21)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0142;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 22)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 23)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                    }
                }
                else if (i == 3)
                {
                    // Day 3 branch. It matches the branch for days 1, 2, 4 and 5 except that
                    // Ecole_primaire gets nothing, Creche_garderie_pouponniere differs at hours 9
                    // and 13, and Gymnase_sportif_scolaire gets 0.5 at hours 16 and 17.
                    for (int j = 0; j < 24; j++)
                    {
                        if (j == 8)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.005;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                            Ah[(int)E_Usage_zone.Centre_commercial_magasin_ZI, i, j] = 0.17;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0375;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0375;
                        }
                        if (j == 9)
                        {
                            // Day 3 uses 0.008 for the crèche at hour 9, where the other weekdays
                            // use 0.019.
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.008;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0267;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0267;
                        }
                        if (j == 10)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.08;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.04;
                            Ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.08;
                            Ah[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 11)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 12)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 13)
                        {
                            // Day 3 uses 0.0186 for the crèche at hour 13, where the other
                            // weekdays use 0.019.
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.0186;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 14)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.12;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.06;
                            Ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.12;
                            Ah[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.1;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 15)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 16)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                            // Together with the day-5 block after the branches,
                            // Gymnase_sportif_scolaire has four entries of 0.5, so 2.0 over the
                            // week.
                            Ah[(int)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                        if (j == 17)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                            Ah[(int)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                        if (j == 18)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                        }
                        if (j == 19)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0238;
                            Ah[(int)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 20)
                        {
                            Ah[(int)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0404;
                            Ah[(int)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 21)
                        {
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(int)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185;
                        }
                        if (j == 22)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185;
                        }
                        if (j == 23)
                        {
                            // Restauration_scolaire_3_repas_jour_5_7 gets its third meal at hour
                            // 23 on days 1 to 5.
                            Ah[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.1;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185;
                        }
                    }
                }
                else
                {
                    // Branch for the remaining days 1, 2, 4 and 5. This is the only place
                    // Ecole_primaire receives values.
                    for (int j = 0; j < 24; j++)
                    {
                        if (j == 8)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.005;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                            Ah[(int)E_Usage_zone.Centre_commercial_magasin_ZI, i, j] = 0.17;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0375;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0375;
                        }
                        if (j == 9)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            // Ecole_primaire: 0.0138 at hours 9 and 17 and 0.0317 at hours 10 to
                            // 16, summing to 0.2495 per day.
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0138;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0267;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0267;
                        }
                        if (j == 10)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.08;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.04;
                            Ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.08;
                            Ah[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 11)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 12)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 13)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 14)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.12;
                            Ah[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.06;
                            Ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.12;
                            Ah[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.1;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 15)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 16)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 17)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Ecole_primaire, i, j] = 0.0138;
                            Ah[(int)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 18)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            // Industrie_8_18 gets 0.0667 at hours 18 to 20, which is 0.2001 per
                            // day on days 1 to 5.
                            Ah[(int)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                        }
                        if (j == 19)
                        {
                            Ah[(int)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(int)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0238;
                            Ah[(int)E_Usage_zone.Universite, i, j] = 0.0833;
                            // Tribunal gets 0.0667 at hours 19 to 21 on days 1 to 5, which is also
                            // 0.2001 per day.
                            Ah[(int)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 20)
                        {
                            Ah[(int)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0404;
                            Ah[(int)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(int)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 21)
                        {
                            Ah[(int)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(int)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185;
                        }
                        if (j == 22)
                        {
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185;
                        }
                        if (j == 23)
                        {
                            Ah[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.1;
                            Ah[(int)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(int)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185;
                        }
                    }
                }
                // Runs after the day branch for day 5. It adds the only Gymnase_sportif_scolaire
                // entries outside day 3.
                if (i == 5)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        if (j == 16)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                        if (j == 17)
                        {
                            Ah[(int)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                    }
                }
            }


            // Loops over months k = 1 to 12 and weeks H = 1 to 5. z is declared in the for header,
            // so it keeps counting across months: 1 for the first cell and 60 for the last.
            for (int z = 0, k = 1; k < 13; k++)
            {
                for (int H = 1; H < 6; H++)
                {
                    // Default factors are written first for every cell. The conditional blocks
                    // below overwrite selected month/week cells, so a block placed earlier would
                    // be undone by these defaults.
                    F_cor_sem[(int)E_Usage_zone.Maison_individuelle, k, H] = 1.05;
                    F_cor_sem[(int)E_Usage_zone.Logements_collectifs, k, H] = 1.05;
                    F_cor_sem[(int)E_Usage_zone.Residence_medicalisee, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Ecole_primaire, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Gymnase_municipal_privee, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hopital_partie_jour, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hopital_partie_nuit, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Restauration_2_repas_jour_7_7, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Restauration_2_repas_jour_6_7, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Restauration_continue, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Aerogare, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Bureaux, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Centre_commercial_magasin_ZI, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Universite, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Gymnase_sportif_scolaire, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Tribunal, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Residence_etudiante, k, H] = 1;
                    F_cor_sem[(int)E_Usage_zone.Foyer_jeunes_travailleurs, k, H] = 1;
                    // z % 2 is 1 on odd-numbered cells and 0 on even ones. Because each month has
                    // 5 weeks, the pattern flips between months: month 1 is 1,0,1,0,1 and month 2
                    // is 0,1,0,1,0.
                    z++;
                    F_cor_sem[(int)E_Usage_zone.Industrie_3_87j_7j, k, H] = z % 2;
                    F_cor_sem[(int)E_Usage_zone.Industrie_8_18, k, H] = z % 2;

                    // Housing drops from 1.05 to 0.95 in months 4 to 7 and 9. Month 8 has its own
                    // block below, and months 10 to 12 keep 1.05 except where month 12 zeroes
                    // them.
                    switch (k)
                    {
                        case 4:
                        case 5:
                        case 6:
                        case 7:
                        case 9:
                            F_cor_sem[(int)E_Usage_zone.Maison_individuelle, k, H] = 0.95;
                            F_cor_sem[(int)E_Usage_zone.Logements_collectifs, k, H] = 0.95;
                            break;

                        default:
                            break;
                    }
                    // Month 3 is not in the switch, so it keeps 1.05 except in week 5, which is
                    // set to 1.
                    if (k == 3 && H == 5)
                    {
                        F_cor_sem[(int)E_Usage_zone.Maison_individuelle, k, H] = 1;
                        F_cor_sem[(int)E_Usage_zone.Logements_collectifs, k, H] = 1;
                    }

                    // Only week 2 of month 4 halves Bureaux and Universite. Weeks 2 and 3 of that
                    // month also hit the school set in the last block.
                    if (k == 4 && H == 2)
                    {
                        F_cor_sem[(int)E_Usage_zone.Bureaux, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Universite, k, H] = 0.5;
                    }
                    // In month 7 the school-related usages are zeroed and the crèche is halved for
                    // all five weeks. Universite drops to 0.1 only in weeks 3 and 4 and keeps 1 in
                    // weeks 1, 2 and 5.
                    if (k == 7)
                    {
                        F_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Ecole_primaire, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Gymnase_sportif_scolaire, k, H] = 0;
                        if (H == 3 || H == 4)
                        {
                            F_cor_sem[(int)E_Usage_zone.Universite, k, H] = 0.1;
                        }
                    }
                    // Month 8 first writes reduced factors for all weeks, then adjusts weeks 1 to
                    // 2 and week 5. Example for housing: 0 in weeks 1 and 2 and 0.95 in weeks 3 to
                    // 5.
                    if (k == 8)
                    {
                        F_cor_sem[(int)E_Usage_zone.Maison_individuelle, k, H] = 0.95;
                        F_cor_sem[(int)E_Usage_zone.Logements_collectifs, k, H] = 0.95;
                        F_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Ecole_primaire, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Bureaux, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Gymnase_sportif_scolaire, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Residence_etudiante, k, H] = 0.75;
                        F_cor_sem[(int)E_Usage_zone.Foyer_jeunes_travailleurs, k, H] = 0.5;

                        // Universite gets 0.1 only in weeks 1 and 2 of month 8. In weeks 3 to 5 it
                        // keeps the default of 1.
                        if (H == 1 || H == 2)
                        {
                            F_cor_sem[(int)E_Usage_zone.Maison_individuelle, k, H] = 0;
                            F_cor_sem[(int)E_Usage_zone.Logements_collectifs, k, H] = 0;
                            F_cor_sem[(int)E_Usage_zone.Universite, k, H] = 0.1;
                        }
                        // Week 5 of month 8 restores Bureaux, Secondaire_partie_jour and both
                        // residence usages to 1. Secondaire_partie_nuit, Ecole_primaire and the
                        // crèche keep their reduced values.
                        if (H == 5)
                        {
                            F_cor_sem[(int)E_Usage_zone.Bureaux, k, H] = 1;
                            F_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, k, H] = 1;
                            F_cor_sem[(int)E_Usage_zone.Residence_etudiante, k, H] = 1;
                            F_cor_sem[(int)E_Usage_zone.Foyer_jeunes_travailleurs, k, H] = 1;
                        }
                    }
                    // Weeks 4 and 5 of month 12 zero housing and Gymnase_municipal_privee and
                    // halve offices, university and residences. The block after this one also
                    // applies the school set to these cells.
                    if (k == 12 && (H == 4 || H == 5))
                    {
                        F_cor_sem[(int)E_Usage_zone.Maison_individuelle, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Logements_collectifs, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Gymnase_municipal_privee, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Bureaux, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Universite, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Residence_etudiante, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Foyer_jeunes_travailleurs, k, H] = 0.5;
                    }
                    // && binds tighter than ||, so this reads as (month 1, week 1) or (month 10,
                    // weeks 4 to 5) or (month 12, weeks 4 to 5). It applies the same school set as
                    // month 7.
                    if (k == 1 && H == 1 || k == 10 && (H == 4 || H == 5) || k == 12 && (H == 4 || H == 5))
                    {
                        F_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Ecole_primaire, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Gymnase_sportif_scolaire, k, H] = 0;
                    }
                    // Same school set for (month 2, weeks 1 to 2) or (month 4, weeks 2 to 3).
                    if (k == 2 && (H == 1 || H == 2) || k == 4 && (H == 2 || H == 3))
                    {
                        F_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, k, H] = 0.5;
                        F_cor_sem[(int)E_Usage_zone.Ecole_primaire, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, k, H] = 0;
                        F_cor_sem[(int)E_Usage_zone.Gymnase_sportif_scolaire, k, H] = 0;
                    }
                }
            }
        }
        #endregion Constructeur

        #region Calcul résultats pondéré

        /// <summary>
        /// Détermine la consommation d'Eau chaude sanitaire à l'heure courante.
        /// </summary>
        /// <param name="heure"></param>
        /// <param name="jour"></param>
        /// <param name="semaine"></param>
        /// <param name="mois"></param>
        /// <returns></returns>
        public double Calcul_besoin_ECS(int heure, int jour, int semaine, int mois)
        {
            // Parameter ranges: heure indexes Ah's hour (0 to 23 have values, 24 gives 0), jour
            // its day (1 to 7), mois F_cor_sem's month (1 to 12) and semaine its week (1 to 5).
            // Larger values throw IndexOutOfRangeException, and 0 for day, month or week yields 0.
            // The reset makes each call return only this hour's total.
            Vuw_hor_corr = 0;
            // Group index i and emitter index j are passed to the private methods as (j, i),
            // because those methods take the emitter index first.
            for (int i = 0; i < Groupe_Collection.Count; i++)
            {
                for (int j = 0; j < Groupe_Collection[i].Emetteur_ECS_Collection.Count; j++)
                {
                    // These three calls must stay in this order: the third reads Vuw_hebdo from
                    // the first and Corr_e from the second for the same [group, emitter] slot. All
                    // three are recomputed on every call.
                    Calcul_besoin_hebdo(j, i);
                    Emission_corr(j, i);
                    // The group's Usage selects the rows of Ah and F_cor_sem used for this
                    // emitter.
                    Calcul_besoin_hor_corr(j, i, Groupe_Collection[i].Usage, heure, jour, semaine, mois);
                }
            }

            // Returns 0 when there are no groups or no emitters.
            return Vuw_hor_corr;
        }
        #endregion Calcul résultats pondéré

        #region Méthodes privées

        /// <summary>
        /// Computes one emitter's weekly volume. For the two housing usages it first derives
        /// Nu_gr_em_e and the housing a_gr_em slot from floor area. Every other usage uses the
        /// emitter's existing Nu_gr_em_e and the constructor's a_gr_em value.
        /// </summary>
        private void Calcul_besoin_hebdo(int em, int gr)
        {
            // Loc and Fcr are assigned only inside the two housing branches.
            double Loc, Fcr;
            if (Groupe_Collection[gr].Usage == E_Usage_zone.Maison_individuelle)
            {
                // Loc is the group's SHAB. Because Loc is double, the division below is
                // floating-point, so a Nb_lgt_gr_em_e of 0 gives infinity or NaN instead of
                // throwing.
                Loc = Groupe_Collection[gr].SHAB; ;
                // Area per dwelling for this emitter. Example: Rat_em_e 1, SHAB 100 and one
                // dwelling give A = 100.
                A_lgt_em_e[gr, em] = Groupe_Collection[gr].Emetteur_ECS_Collection[em].Rat_em_e * Loc / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                // Fcr is piecewise linear and continuous: 1 up to A = 30, then 1.75 - 0.01875 ×
                // (70 - A), then 0.025 × A from A = 70. Example: A = 50 gives 1.75 - 0.375 =
                // 1.375. Both formulas give 1 at A = 30 and 1.75 at A = 70.
                if (A_lgt_em_e[gr, em] <= 30) { Fcr = 1; }
                else if (A_lgt_em_e[gr, em] >= 70) { Fcr = 0.025 * A_lgt_em_e[gr, em]; }
                else { Fcr = 1.75 - (0.01875 * (70 - A_lgt_em_e[gr, em])); }

                // Above 1.75 only 30% of the excess counts. Example: A = 100 gives Fcr = 2.5, so
                // Nu = (1.75 + 0.3 × 0.75) × dwellings = 1.975 for one dwelling.
                if (Fcr < 1.75)
                {
                    // Assigns Nu_gr_em_e back onto the emitter, replacing its previous value on
                    // every call. Vuw_hebdo below reads this new value.
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e = Fcr * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                }
                else
                {
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e = (1.75 + 0.3 * (Fcr - 1.75)) * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                }
                // Overwrites the shared Maison_individuelle slot of a_gr_em, capped at 500.
                // Example: 40 × 100 / 1.975 ≈ 2025, so 500 is used. The slot keeps only the last
                // emitter's value, so Vuw_hebdo has to be taken at the end of this same call.
                a_gr_em[(int)E_Usage_zone.Maison_individuelle] = Math.Min(500, 40 * Loc / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e); ;
            }
            else if (Groupe_Collection[gr].Usage == E_Usage_zone.Logements_collectifs)
            {
                Loc = Groupe_Collection[gr].SHAB; ;
                A_lgt_em_e[gr, em] = Groupe_Collection[gr].Emetteur_ECS_Collection[em].Rat_em_e * Loc / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                // Same shape as Maison_individuelle with breakpoints 10 and 50 and slope 0.035.
                // Example: A = 30 gives 1.75 - 0.01875 × 20 = 1.375, and A = 80 gives Fcr = 2.8.
                if (A_lgt_em_e[gr, em] <= 10) { Fcr = 1; }
                else if (A_lgt_em_e[gr, em] >= 50) { Fcr = 0.035 * A_lgt_em_e[gr, em]; }
                else { Fcr = 1.75 - (0.01875 * (50 - A_lgt_em_e[gr, em])); }

                if (Fcr < 1.75)
                {
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e = Fcr * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                }
                else
                {
                    // Example: Fcr = 2.8 gives 1.75 + 0.3 × 1.05 = 2.065 times the dwelling count.
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e = (1.75 + 0.3 * (Fcr - 1.75)) * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                }
                // Capped at 500 and written to the shared Logements_collectifs slot, as for
                // Maison_individuelle.
                a_gr_em[(int)E_Usage_zone.Logements_collectifs] = Math.Min(500, 40 * Loc / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e); ;
            }
            // Weekly volume is a_gr_em for the group's usage times Nu_gr_em_e. Example: 500 ×
            // 1.975 = 987.5. A usage with no a_gr_em entry gives 0.
            Vuw_hebdo[gr, em] = a_gr_em[(int)Groupe_Collection[gr].Usage] * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e;
        }


        /// <summary>
        /// Computes Corr_e for one emitter, using either the computed product of two corrections or
        /// a value supplied on the emitter, selected by Id_corr.
        /// </summary>
        private void Emission_corr(int em, int gr)
        {
            // Part_em_e_autre has weight 0, so any finite value leaves the result unchanged.
            // Example: Part_em_e_mit_thermo 0.5 and Part_em_e_tempo 0.2 give 1 - (0.025 + 0.014) =
            // 0.961.
            Corr_em_e[gr, em] = 1 - (0 * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Part_em_e_autre
                + 0.05 * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Part_em_e_mit_thermo
                + 0.07 * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Part_em_e_tempo);

            // Usage selects the ratio and App_ecs the gain. Example: Maison_individuelle (0.8)
            // with Grande_Baignoire (-0.025) gives 1.02, and any usage without a ratio gives 1. An
            // App_ecs value above 4 throws IndexOutOfRangeException.
            Corr_app_em_e[gr, em] = 1 - Rat_douches_bains[(int)Groupe_Collection[gr].Usage] * Gain_app_e[(int)Groupe_Collection[gr].Emetteur_ECS_Collection[em].App_ecs];


            // Id_corr 0 selects the computed product. Any other value uses Corr_util as is,
            // although both computed corrections are still stored in their arrays.
            if (Groupe_Collection[gr].Emetteur_ECS_Collection[em].Id_corr == 0)
            {
                // Example: 0.96 × 0.961 = 0.92256.
                Corr_e[gr, em] = Corr_app_em_e[gr, em] * Corr_em_e[gr, em];
            }
            else
            {
                Corr_e[gr, em] = Groupe_Collection[gr].Emetteur_ECS_Collection[em].Corr_util;
            }
        }


        /// <summary>
        /// Adds one emitter's share for the requested hour to the running total. Usage, day and
        /// hour pick the Ah cell, and usage, month and week pick the F_cor_sem cell.
        /// </summary>
        private void Calcul_besoin_hor_corr(int em, int gr, E_Usage_zone usage_zone, int heure, int jour, int semaine, int mois)
        {
            // Month is F_cor_sem's second index and week its third. Example: Vuw_hebdo 987.5,
            // Corr_e 0.96, Ah[Maison_individuelle, 2, 8] = 0.028 and
            // F_cor_sem[Maison_individuelle, 1, 2] = 1.05 give 987.5 × 0.96 × 0.028 × 1.05 ≈
            // 27.87.
            Vuw_hor_corr += Vuw_hebdo[gr, em] * Corr_e[gr, em] * Ah[(int)usage_zone, jour, heure] * F_cor_sem[(int)usage_zone, mois, semaine];
        }

        #endregion Méthodes privées


    }
}
