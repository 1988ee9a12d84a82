/*
 * Computes, for one hour, the volume of greywater from every sanitary-water emitter and the mixed
 * temperature of that water. The constructor fills fixed lookup tables once: weekly volume
 * coefficients, hourly shares per day and weekly correction factors, each indexed by usage zone,
 * plus appliance ratios and the two hourly profiles for the LL and LV streams, which all usages
 * share. Each call to calcul_ECS clears three running sums. It then visits every emitter of every
 * group in Groupe_Collection and runs Calcul_besoins_ECS, Emission_corr and Calcul_final in that
 * order. The first two store results in [group, emitter] arrays that the third reads and adds to
 * the sums. The method returns the hour's total volume and leaves the volume-weighted temperature
 * in T_hor.
 */
using System;
using System.Collections.Generic;

#region ".Net"
using System.Linq;
using System.Xml.Serialization;
using System.ComponentModel.Composition;

#endregion
#region "RT Add_on"
using RT2012.Extensions;
#endregion
#region "RentaRo"
using RentaRo;
#endregion
namespace T5_Eaux_grises
{
    // === Eauxgrises ====================================================================================================
    /// <summary>
    /// Calcul horaire des volumes et de la temperature des eaux grises
    /// </summary>
    // ====================================================================================================================
    public class Eauxgrises
    {

        #region " === Cst ==== "

        #region "Enum"


        /// <summary>
        /// Sanitary appliance kind of an emitter. Emission_corr casts the emitter's app_ecs to int
        /// and uses it as an index into gain_app_e, which has five slots, so only the values 0 to 4
        /// declared here can be looked up. XmlEnum stores each member as its numeric string.
        /// Renumbering a member therefore changes both serialized data and the gain it selects.
        /// </summary>
        public enum E_Type_Appareil_San
        {


            /// <summary>
            /// Slot 0 of gain_app_e is never assigned and reads 0. An emitter of this kind
            /// therefore gets an appliance factor of exactly 1, whatever the shower-to-bath ratio
            /// of its usage.
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,

            /// <summary>
            /// Gain 0.05 is the largest reduction in gain_app_e. For a Hotel_1_etoile_partie_nuit
            /// group, whose ratio is 0.9, the appliance factor becomes 1 − 0.9 × 0.05 = 0.955.
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_Enum("Douche Seule")]
            Douche_Seule = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("Baignoire Sabot")]
            Baignoire_Sabot = 2,

            /// <summary>
            /// Gain 0, so this appliance leaves the appliance factor at 1, the same result as
            /// Sans_objet.
            /// </summary>
            [XmlEnum("3")]
            [RentaRo_Enum("Baignoire Standard")]
            Baignoire_Standard = 3,

            /// <summary>
            /// This is the only negative gain (−0.025), and it raises the appliance factor above 1.
            /// With the Bureaux ratio of 0.5 the factor is 1 + 0.5 × 0.025 = 1.0125.
            /// </summary>
            [XmlEnum("4")]
            [RentaRo_Enum("Grande  Baignoire")]
            Grande_Baignoire = 4,
        }

        /// <summary>
        /// Usage of a group. Its integer value, 1 to 32, is the first index into every per-usage
        /// table: a_gr_em, ah and f_cor_sem have 100 slots, and Rat_douches_bains has 39. No member
        /// has value 0, and slot 0 of those tables is never written. XmlEnum ties each member to
        /// its numeric string, so a value must stay unique and stable, or stored data and table
        /// lookups drift apart.
        /// </summary>
        public enum E_Usage_zone
        {

            /// <summary>
            /// With Residentiel_collectif, these are the only usages for which Calcul_besoins_ECS
            /// derives nu_gr_em_e and the a_gr_em slot from SHAB. Their hourly profile in ah is
            /// identical on all seven days: 0.028 at hours 8 and 21, and 0.029 at hours 9, 19 and
            /// 22.
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_Enum("Maison_individuelle")]
            Maison_individuelle = 1,

            [XmlEnum("2")]
            [RentaRo_Enum("Residentiel_collectif")]
            Residentiel_collectif = 2,

            [XmlEnum("3")]
            [RentaRo_Enum("Creche_garderie_pouponniere")]
            Creche_garderie_pouponniere = 3,

            [XmlEnum("4")]
            [RentaRo_Enum("Ecole_Primaire")]
            Ecole_Primaire = 4,

            [XmlEnum("5")]
            [RentaRo_Enum("Secondaire_partie_jour")]
            Secondaire_partie_jour = 5,

            [XmlEnum("6")]
            [RentaRo_Enum("Secondaire_partie_nuit")]
            Secondaire_partie_nuit = 6,

            [XmlEnum("7")]
            [RentaRo_Enum("Universite")]
            Universite = 7,

            [XmlEnum("8")]
            [RentaRo_Enum("Occupation_Continue")]
            Occupation_Continue = 8,

            [XmlEnum("9")]
            [RentaRo_Enum("Hotel_1_etoile_partie_nuit")]
            Hotel_1_etoile_partie_nuit = 9,

            [XmlEnum("10")]
            [RentaRo_Enum("Hotel_2_etoile_partie_nuit")]
            Hotel_2_etoile_partie_nuit = 10,

            [XmlEnum("11")]
            [RentaRo_Enum("Hotel_3_etoile_partie_nuit")]
            Hotel_3_etoile_partie_nuit = 11,

            [XmlEnum("12")]
            [RentaRo_Enum("Hotel_4_etoile_partie_nuit")]
            Hotel_4_etoile_partie_nuit = 12,

            [XmlEnum("13")]
            [RentaRo_Enum("Hotel_1_2_etoile_partie_jour")]
            Hotel_1_2_etoile_partie_jour = 13,

            [XmlEnum("14")]
            [RentaRo_Enum("Hotel_3_4_etoile_partie_jour")]
            Hotel_3_4_etoile_partie_jour = 14,

            [XmlEnum("15")]
            [RentaRo_Enum("Bureaux")]
            Bureaux = 15,

            [XmlEnum("16")]
            [RentaRo_Enum("Restauration_continue")]
            Restauration_continue = 16,

            [XmlEnum("17")]
            [RentaRo_Enum("Restauration_1_Repas_Jour_5_7")]
            Restauration_1_Repas_Jour_5_7 = 17,

            [XmlEnum("18")]
            [RentaRo_Enum("Restauration_2_repas_Jour_7_7")]
            Restauration_2_repas_Jour_7_7 = 18,

            [XmlEnum("19")]
            [RentaRo_Enum("Restauration_2_Repas_Jour_6_7")]
            Restauration_2_Repas_Jour_6_7 = 19,

            [XmlEnum("20")]
            [RentaRo_Enum("Centre_commercial_Magasin_ZI")]
            Centre_commercial_Magasin_ZI = 20,

            [XmlEnum("21")]
            [RentaRo_Enum("Gymnase_Sportif_Scolaire")]
            Gymnase_Sportif_Scolaire = 21,

            [XmlEnum("22")]
            [RentaRo_Enum("Residence_medicalisee")]
            Residence_medicalisee = 22,

            [XmlEnum("23")]
            [RentaRo_Enum("Hopital_partie_nuit")]
            Hopital_partie_nuit = 23,

            [XmlEnum("24")]
            [RentaRo_Enum("Hopital_partie_jour")]
            Hopital_partie_jour = 24,

            [XmlEnum("25")]
            [RentaRo_Enum("Aerogare")]
            Aerogare = 25,

            [XmlEnum("26")]
            [RentaRo_Enum("Residence_Etudiante")]
            Residence_Etudiante = 26,

            /// <summary>
            /// Industrie_3_87j_7j and Industrie_8_18 are the only usages whose weekly factor in
            /// f_cor_sem alternates between 1 and 0 from one filled slot to the next. The
            /// alternance counter in the constructor drives this.
            /// </summary>
            [XmlEnum("27")]
            [RentaRo_Enum("Industrie_3_87j_7j")]
            Industrie_3_87j_7j = 27,

            [XmlEnum("28")]
            [RentaRo_Enum("Industrie_8_18")]
            Industrie_8_18 = 28,

            [XmlEnum("29")]
            [RentaRo_Enum("Tribunal")]
            Tribunal = 29,

            [XmlEnum("30")]
            [RentaRo_Enum("Gymnase_Municipal_Privee")]
            Gymnase_Municipal_Privee = 30,

            [XmlEnum("31")]
            [RentaRo_Enum("Restauration_Scolaire_1_Repas_Jour_5_7")]
            Restauration_Scolaire_1_Repas_Jour_5_7 = 31,

            [XmlEnum("32")]
            [RentaRo_Enum("Restauration_Scolaire_3_Repas_Jour_5_7")]
            Restauration_Scolaire_3_Repas_Jour_5_7 = 32,
        }
        #endregion

        #region"variable locale"

        /// <summary>
        /// Volume-weighted mean temperature of the hour last computed by calcul_ECS, or 0 when that
        /// hour had no water in any stream. Only calcul_ECS writes it, so it holds its default 0
        /// until the first call.
        /// </summary>
        internal double T_hor;
        /// <summary>
        /// Area given to each emitter, indexed [group, emitter]. For residential groups it is
        /// Rat_em_e × SHAB divided by the dwelling count. For other groups it is Rat_em_e × SURT.
        /// The residential branch then uses it to choose the flat-rate coefficient.
        /// </summary>
        internal double[,] A_em_e;
        /// <summary>
        /// Weekly used-water volume per [group, emitter]: a_gr_em of the group's usage times the
        /// emitter's nu_gr_em_e. Calcul_final turns it into an hourly amount with Corr_e, the
        /// hourly share ah and the weekly factor f_cor_sem.
        /// </summary>
        internal double[,] Vuw_hebdo;
        /// <summary>
        /// Weekly LL volume per [group, emitter], equal to debit_LL × nu_gr_em_e × Is_LL_LV.
        /// Example: nu_gr_em_e 2 and Is_LL_LV 1 give 24 × 2 = 48.
        /// </summary>
        internal double[,] VLL_hebdo;
        /// <summary>
        /// Weekly LV volume, built the same way with debit_LV. nu_gr_em_e 2 and Is_LL_LV 1 give
        /// 13.2 × 2 = 26.4.
        /// </summary>
        internal double[,] VLV_hebdo;
        /// <summary>
        /// Running hourly sums over all emitters. calcul_ECS zeroes all three before its loop, and
        /// Calcul_final only adds to them. Calling Calcul_final outside calcul_ECS would therefore
        /// add onto the previous hour's totals.
        /// </summary>
        internal double Vuw_hor_corr;
        internal double VLL_hor;
        internal double VLV_hor;

        /// <summary>
        /// Weekly volume coefficient per usage, 100 slots indexed by E_Usage_zone. The
        /// Maison_individuelle and Residentiel_collectif slots start at 0 and are written by every
        /// residential call to Calcul_besoins_ECS. All other slots keep the constants set in the
        /// constructor.
        /// </summary>
        internal double[] a_gr_em;
        /// <summary>
        /// Final correction applied to Vuw_hebdo per [group, emitter]. It is either the product of
        /// Corr_app_em_e and Corr_em_e, or the emitter's own corr_util when its id_corr_em_e is not
        /// 0.
        /// </summary>
        internal double[,] Corr_e;
        /// <summary>
        /// Fitting factor per [group, emitter], built from the shares of mixers, thermostatic
        /// mixers and timed taps. It equals 1 when none of the reducing fittings is present.
        /// </summary>
        internal double[,] Corr_em_e;
        /// <summary>
        /// Appliance factor per [group, emitter]: 1 minus the usage's shower-to-bath ratio times
        /// the appliance gain.
        /// </summary>
        internal double[,] Corr_app_em_e;

        /// <summary>
        /// Hourly share of the weekly used-water volume, indexed [usage, day 1..7, hour 1..24].
        /// Index 0 of the day and hour dimensions is never written. Any slot the constructor does
        /// not assign stays 0, which means that usage draws no water at that hour of that day.
        /// </summary>
        internal double[,,] ah;
        /// <summary>
        /// Hourly LV share [day, hour], used for every usage. Days 1 to 5 share one profile, and
        /// days 6 and 7 share another.
        /// </summary>
        internal double[,] ah_LV;
        /// <summary>
        /// Hourly LL share [day, hour], used for every usage. As with ah_LV, days 1 to 5 use one
        /// profile and days 6 and 7 another.
        /// </summary>
        internal double[,] ah_LL;
        /// <summary>
        /// Weekly correction per [usage, first index 1..12, second index 1..5]. The fifth slot of
        /// the second index is filled only where the first index is 3, 5, 8 or 11. Every slot left
        /// unfilled reads 0 and removes that usage's used water for those calls.
        /// </summary>
        internal double[,,] f_cor_sem;
        /// <summary>
        /// Usage-independent weekly factors for the LV and LL streams. They use the same [1..12,
        /// 1..5] layout and leave the same slots empty as f_cor_sem.
        /// </summary>
        internal double[,] f_cor_sem_LV;
        internal double[,] f_cor_sem_LL;

        // Nouveau
        // Variable pour les indicateurs de fonctionnement chauffage et Intermittence
        public double _iecs;
        public double _iecs_1;

        #region "Correction mothode eau grise "

        /// <summary>
        /// Shower-to-bath weighting per usage, 39 slots indexed by E_Usage_zone. Emission_corr
        /// multiplies it by the appliance gain. Usages not set in the constructor keep 0, and their
        /// appliance type then never changes the correction.
        /// </summary>
        internal double[] Rat_douches_bains ;
        /// <summary>
        /// Relative gain per appliance type, five slots indexed by E_Type_Appareil_San. Positive
        /// gains lower Corr_app_em_e, and the negative large-bath gain raises it.
        /// </summary>
        internal double[] gain_app_e;

        #endregion
        #region "Cst Tuileau g√©n√©raux"
        /// <summary>
        /// Weekly LL volume per unit of occupancy. Calcul_besoins_ECS multiplies it by nu_gr_em_e
        /// and Is_LL_LV for every emitter, residential or not.
        /// </summary>
        internal const double debit_LL = 24d; //24
        /// <summary>
        /// Weekly LV volume per unit of occupancy, applied in the same way as debit_LL.
        /// </summary>
        internal const double debit_LV = 13.2;
        /// <summary>
        /// Stream temperatures that weight T_hor. LL is counted at 48, while LV and the used water
        /// are both counted at 33. Only the LL share can therefore lift T_hor above 33, and by at
        /// most 15.
        /// </summary>
        internal const double T_LL = 48d;
        internal const double T_LV = 33d;
        internal const double T_eauxgrises = 33d;
        #endregion



        #endregion

        #endregion




         #region "RESSOURCE VARIABLE DE STOCKAGE DES POINTS DE CALCUL"




         #region "RESSOURCE MOTEUR"

        #region "Collection"
        /// <summary>
        /// Groups processed by calcul_ECS. Each group supplies Usage, SHAB, SURT and
        /// Emetteur_ECS_Collection. The result arrays hold 100 groups and 3 emitters per group, so
        /// a group index above 99 or a fourth emitter throws IndexOutOfRangeException in
        /// Calcul_besoins_ECS.
        /// </summary>
        public List<groupe> Groupe_Collection { get; set; }
        #endregion


        #endregion

        #region "RESSOURCE RT_Inter"
        /// <summary>
        /// Builds every lookup table once. Afterwards only the residential slots of a_gr_em and the
        /// per-emitter result arrays change. No group data is read here, so construction does not
        /// depend on what is later added to Groupe_Collection.
        /// </summary>
        public Eauxgrises()
        {
            // The list starts empty. Until groups are added, calcul_ECS finds no emitters, returns
            // 0 and sets T_hor to 0.
            Groupe_Collection = new List<groupe>();


            #region " === Variable Eaux grises Methode util r√©siduel ==== "
            // 39 slots cover every E_Usage_zone value from 1 to 32. The loop writes 0 to each slot
            // before the eleven non-zero ratios below are placed.
            Rat_douches_bains = new double[39];
            for (int i = 0; i < Rat_douches_bains.Length; i++)
            {
                Rat_douches_bains[i] = 0;
            }
            // Only the usages listed here get a ratio. Maison_individuelle is not among them, so
            // for a house the appliance type leaves Corr_app_em_e at 1.
            Rat_douches_bains[(int)E_Usage_zone.Residentiel_collectif] = 0.8;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Residence_medicalisee] = 0.8;
            Rat_douches_bains[(int)E_Usage_zone.Occupation_Continue] = 0.8;
            Rat_douches_bains[(int)E_Usage_zone.Secondaire_partie_nuit] = 0.9;
            Rat_douches_bains[(int)E_Usage_zone.Residence_Etudiante] = 0.8;
            // Bureaux and Creche_garderie_pouponniere get 0.5. A shower-only emitter in an office
            // therefore gets 1 − 0.5 × 0.05 = 0.975.
            Rat_douches_bains[(int)E_Usage_zone.Bureaux] = 0.5;
            Rat_douches_bains[(int)E_Usage_zone.Creche_garderie_pouponniere] = 0.5;

            // Example through Emission_corr: a Residentiel_collectif emitter (ratio 0.8) with a
            // shower only (gain 0.05) gets 1 − 0.8 × 0.05 = 0.96. With a large bath (gain −0.025)
            // the same emitter gets 1 + 0.8 × 0.025 = 1.02.
            gain_app_e = new double[5];
            gain_app_e[(int)T5_Eaux_grises.Eauxgrises.E_Type_Appareil_San.Douche_Seule] = 0.05;
            gain_app_e[(int)T5_Eaux_grises.Eauxgrises.E_Type_Appareil_San.Baignoire_Sabot] = 0.025;
            gain_app_e[(int)T5_Eaux_grises.Eauxgrises.E_Type_Appareil_San.Baignoire_Standard] = 0;
            gain_app_e[(int)T5_Eaux_grises.Eauxgrises.E_Type_Appareil_San.Grande_Baignoire] = -0.025;
            #endregion

            #region "Initialisation des tableaux de r√©sultat"
            // A_em_e[100,3]
            A_em_e = new double[100, 3];
            // Per-emitter results indexed [group, emitter], for up to 100 groups and 3 emitters
            // each. Every calcul_ECS call overwrites them for each emitter it visits rather than
            // adding to them.
            Corr_e = new double[100, 3];
            Corr_em_e = new double[100, 3];
            Corr_app_em_e = new double[100, 3];
            // Volume d'eau utilisee
            Vuw_hebdo = new double[100, 3];
            // The weekly LL and LV volumes use the same [group, emitter] shape and are also
            // rewritten on every call.
            VLL_hebdo = new double[100, 3];
            VLV_hebdo = new double[100, 3];
            #endregion

            #region "Coefficient Volume d'Eaux Chaude"
            // tab_coeff_besoin_ecs[100]
            a_gr_em = new double[100];

            // Weekly coefficients for the non-residential usages, multiplied by nu_gr_em_e in
            // Calcul_besoins_ECS. They range from 0.2 (Universite, schools) to 1200
            // (Gymnase_Municipal_Privee). Example: Tribunal at 0.24 with nu_gr_em_e 50 gives a
            // weekly volume of 12. The two residential slots are not set here and read 0 until a
            // residential emitter is processed.
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Tribunal] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Restauration_continue] = 189;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Restauration_2_repas_Jour_7_7] = 357;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Restauration_2_Repas_Jour_6_7] = 306;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Restauration_1_Repas_Jour_5_7] = 145;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hotel_1_2_etoile_partie_jour] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hotel_1_etoile_partie_nuit] = 420.6;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hotel_2_etoile_partie_nuit] = 586.2;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hotel_3_4_etoile_partie_jour] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hotel_3_etoile_partie_nuit] = 655.2;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hotel_4_etoile_partie_nuit] = 902.7;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hopital_partie_jour] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Hopital_partie_nuit] = 820;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Residence_medicalisee] = 600;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Centre_commercial_Magasin_ZI] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Gymnase_Municipal_Privee] = 1200;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Universite] = 0.2;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Gymnase_Sportif_Scolaire] = 1.25;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Secondaire_partie_nuit] = 330;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Secondaire_partie_jour] = 0.2;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Ecole_Primaire] = 0.2;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Creche_garderie_pouponniere] = 52.5;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7] = 95;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7] = 45;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Industrie_3_87j_7j] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Industrie_8_18] = 0.24;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Bureaux] = 1.25;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Residence_Etudiante] = 330;
            a_gr_em[(int)T5_Eaux_grises.Eauxgrises.E_Usage_zone.Occupation_Continue] = 330;
            #endregion

            #region "Coefficient par Heures"
            // Day dimension 8 and hour dimension 25 let days 1 to 7 and hours 1 to 24 be used
            // directly as indexes. The LL and LV profiles drop the usage dimension.
            ah = new double[100, 8, 25];
            ah_LL = new double[8, 25];
            ah_LV = new double[8, 25];
            #endregion

            #region "Coefficient Volume d'Eaux Chaude Par Semaine"
            // tab_coeff_besoin_ecs[100]
            f_cor_sem = new double[100, 13, 6];
            // First index 1..12 and second index 1..5, each with slot 0 unused. The loop further
            // down fills them.
            f_cor_sem_LL = new double[13, 6];
            f_cor_sem_LV = new double[13, 6];

            #region " === Tableau 6 : coeff correcteurs val_cabec5etat d'occupation en jours f^(corsem)[k,m,s] ==== "
            // Each day j selects one of four branches: day 3, day 6, day 7, or the shared branch
            // for days 1, 2, 4 and 5. Each branch loops over hours 1 to 24 and assigns only the
            // (usage, hour) pairs it names. Every other pair for that day keeps 0.
            for (int j = 1; j < 8; j++)
            {
                // Boucle sur les Jour 
                if (j == 3)
                {

                    // Day 3 gets the same values as days 1, 2, 4 and 5, except that Ecole_Primaire
                    // receives no share. That usage therefore draws no water on day 3.
                    for (int h = 1; h < 25; h++)
                    {
                        // Boucle sur les heure
                        if (h == 5)
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00066d;

                        if (h == 6)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00066d;
                        }
                        if (h == 7)
                        {
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                        }
                        if (h == 8)
                        {
                            // The five residential hours carry 0.028 + 0.029 + 0.029 + 0.028 +
                            // 0.029 = 0.143 of the weekly volume per day. Over seven days this
                            // gives 1.001 before the weekly factor.
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            // Centre_commercial_Magasin_ZI draws 1/7 of its weekly volume at hour
                            // 8 on days 1 to 6 and nothing on day 7. Its shares over a week
                            // therefore add to 6/7.
                            ah[(int)E_Usage_zone.Centre_commercial_Magasin_ZI, j, h] = 0.14285714285714285d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.005d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.07142857142857142d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.03757225433526012d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.03757225433526012d;
                            // Hopital_partie_jour gets 1/54 at nine hours (7 to 12 and 18 to 20),
                            // which is 1/6 per day. This holds on days 1 to 6, and day 7 gives
                            // nothing, so the week adds to 1.
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0035d;
                            // The four Hotel_n_etoile_partie_nuit usages share one profile: 0.043
                            // at hours 8 and 19, 0.029 at 9, and 0.014 at 20 and 23. That is 0.143
                            // per day on all seven days.
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                        }
                        if (h == 9)
                        {
                            // Bureaux gets 0.012 at hours 8, 12, 13 and 17 and 0.0253 at hours 9
                            // to 11 and 14 to 16. That adds to 0.2 per day, and with days 1 to 5
                            // only, to 1 per week.
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Centre_commercial_Magasin_ZI, j, h] = 0.008333333333333333d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00668d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.004201680672268907d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.026717557251908396d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.026717557251908396d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0067d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.029d;
                            // Hotel_3_4_etoile_partie_jour gets 1/56 at eight hours (9 to 16),
                            // giving 1/7 per day on every day.
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.029d;
                        }
                        if (h == 10)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.004201680672268907d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01006d;
                            // Hotel_1_2_etoile_partie_jour gets 1/42 at six hours (10 to 15),
                            // giving 1/7 per day on every day.
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, j, h] = 0.08d;
                            // The two single-meal restaurant usages split each day 0.08 at hour 10
                            // and 0.12 at hour 14, which is 0.2 per day. With days 1 to 5 only,
                            // the week adds to 1.
                            ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, j, h] = 0.08d;
                            // Restauration_continue uses 0.2/7, 0.3/7 and 0.5/7 at hours 10, 14
                            // and 23. That is 1/7 per day on all seven days.
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.02857142857142857d;
                            // Restauration_2_Repas_Jour_6_7 uses 1/15 + 1/10 = 1/6 per day. It has
                            // entries on days 1 to 6, and on day 7 it draws nothing.
                            ah[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, j, h] = 0.06666666666666667d;
                            // Restauration_2_repas_Jour_7_7 uses 0.4/7 at hour 10 and 0.6/7 at
                            // hour 14, which is 1/7 per day on all seven days.
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.05714285714285714d;
                            // The three-meal school restaurant gets 0.04, 0.06 and 0.1 at hours
                            // 10, 14 and 23, which is 0.2 per day on days 1 to 5.
                            ah[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, j, h] = 0.04d;
                        }
                        if (h == 11)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01292d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.008403361344537815d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0129d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 12)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.008403361344537815d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 13)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.0016806722689075631d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 14)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.0016806722689075631d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, j, h] = 0.12d;
                            ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, j, h] = 0.12d;
                            ah[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, j, h] = 0.1d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.08571428571428572d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, j, h] = 0.06d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.04285714285714286d;
                        }
                        if (h == 15)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01099d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.011d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 16)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00904d;
                            // Gymnase_Sportif_Scolaire gets 0.5 at hours 16 and 17, so each of
                            // days 1 to 5 adds to 1 and the week's shares add to 5.
                            ah[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, j, h] = 0.5d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 17)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00713d;
                            ah[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, j, h] = 0.5d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00713d;
                        }
                        if (h == 18)
                        {
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00655d;
                            // Industrie_3_87j_7j gets 1/21 at hours 18, 19 and 20 on every day,
                            // which is 1/7 per day. Its weekly factor alternates between 1 and 0.
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                            // Industrie_8_18 gets 1/15 at the same three hours, but only on days 1
                            // to 5: 0.2 per day.
                            ah[(int)E_Usage_zone.Industrie_8_18, j, h] = 0.06666666666666667d;
                        }
                        if (h == 19)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Universite, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00722d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0072d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Industrie_8_18, j, h] = 0.06666666666666667d;
                            // Tribunal gets 1/15 at hours 19, 20 and 21 on days 1 to 5, which is
                            // 0.2 per day.
                            ah[(int)E_Usage_zone.Tribunal, j, h] = 0.06666666666666667d;
                        }
                        if (h == 20)
                        {
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.04047619047619048d;
                            ah[(int)E_Usage_zone.Universite, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Industrie_8_18, j, h] = 0.06666666666666667d;
                            ah[(int)E_Usage_zone.Tribunal, j, h] = 0.06666666666666667d;
                        }
                        if (h == 21)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.007142857142857143d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00898d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.009d;
                            ah[(int)E_Usage_zone.Tribunal, j, h] = 0.06666666666666667d;
                        }
                        if (h == 22)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0077d;
                        }
                        if (h == 23)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.07142857142857142d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, j, h] = 0.1d;
                        }
                        // loi din
                        if ((h == 1) || (h == 2) || (h == 6) || (h == 24))
                        {
                            // On days 1 to 5 each hour matches exactly one of these tests. The LL
                            // shares of one such day add to 0.131.
                            ah_LL[j, h] = 0.002d;
                        }
                        if ((h == 3) || (h == 7) || (h == 22) || (h == 23))
                        {
                            ah_LL[j, h] = 0.003d;
                        }
                        if ((h == 4) || (h == 5) || (h == 21))
                        {
                            ah_LL[j, h] = 0.005d;
                        }
                        if ((h == 8) || (h == 12))
                        {
                            ah_LL[j, h] = 0.007d;
                        }
                        if ((h == 9) || (h == 10))
                        {
                            ah_LL[j, h] = 0.012d;
                        }
                        if (h == 11)
                        {
                            ah_LL[j, h] = 0.01d;
                        }
                        if ((h == 13) || (h == 14) || (h == 15) || (h == 16) || (h == 17) || (h == 18) || (h == 19) || (h == 20))
                        {
                            ah_LL[j, h] = 0.006d;
                        }

                        // LOI M

                        if ((h == 1) || (h == 3) || (h == 8) || (h == 11) || (h == 12) || (h == 17) || (h == 19))
                        {
                            // On days 1 to 5 every hour also gets one LV share, and the shares add
                            // to 0.132. Hour 22 is the only hour at 0.009.
                            ah_LV[j, h] = 0.004d;
                        }

                        if ((h == 2) || (h == 10) || (h == 16) || (h == 24))
                        {
                            ah_LV[j, h] = 0.006d;
                        }
                        if ((h == 4) || (h == 18))
                        {
                            ah_LV[j, h] = 0.003d;
                        }
                        if ((h == 5) || (h == 6) || (h == 7))
                        {
                            ah_LV[j, h] = 0.001d;
                        }
                        if ((h == 9) || (h == 13) || (h == 15) || (h == 20) || (h == 23))
                        {
                            ah_LV[j, h] = 0.008d;
                        }
                        if ((h == 14) || (h == 21))
                        {
                            ah_LV[j, h] = 0.011d;
                        }
                        if (h == 22)
                        {
                            ah_LV[j, h] = 0.009d;
                        }
                    }

                }
                else if (j == 6)
                {
                    // Day 6 omits Bureaux, Creche_garderie_pouponniere, Ecole_Primaire, Tribunal,
                    // Gymnase_Sportif_Scolaire and the single-meal and school restaurant usages.
                    // It also omits Industrie_8_18. Usages with six- or seven-day profiles keep
                    // their values.
                    for (int h = 1; h < 25; h++)
                    {
                        // Boucle sur les heure
                        if (h == 5)
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00066d;

                        if (h == 6)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00066d;
                        }
                        if (h == 7)
                        {
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                        }
                        if (h == 8)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Centre_commercial_Magasin_ZI, j, h] = 0.14285714285714285d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.14285714285714285d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0015290519877675841d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0015290519877675841d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0035d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                        }
                        if (h == 9)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00668d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.004201680672268907d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0035087719298245615d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0035087719298245615d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0067d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.029d;
                        }
                        if (h == 10)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.004201680672268907d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0066815144766146995d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0066815144766146995d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.02857142857142857d;
                            // Day 6 is the last day on which Restauration_2_Repas_Jour_6_7 has
                            // entries. Day 7 assigns it nothing.
                            ah[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, j, h] = 0.06666666666666667d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.05714285714285714d;
                        }
                        if (h == 11)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01006036217303823d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01006036217303823d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01292d;
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Universite, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.008403361344537815d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0129d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 12)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.012919896640826873d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.012919896640826873d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Universite, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.008403361344537815d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 13)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.014580801944106925d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.014580801944106925d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.0016806722689075631d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 14)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.0016806722689075631d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, j, h] = 0.1d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.08571428571428572d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.04285714285714286d;
                        }
                        if (h == 15)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.012531328320802004d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.012531328320802004d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01099d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.011d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 16)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01098901098901099d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01098901098901099d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 17)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.00903954802259887d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.00903954802259887d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00713d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00713d;
                        }
                        if (h == 18)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.012477718360071301d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.012477718360071301d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                        }
                        if (h == 19)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.006550218340611353d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.006550218340611353d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00722d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0072d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                        }
                        if (h == 20)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.007220216606498195d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.007220216606498195d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                        }
                        if (h == 21)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.008379888268156424d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.008379888268156424d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00898d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.009d;
                        }
                        if (h == 22)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.008982035928143712d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.008982035928143712d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0077d;
                        }
                        if (h == 23)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.007709251101321586d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.007709251101321586d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.07142857142857142d;
                        }

                        // loi din
                        if ((h == 1) || (h == 2) || (h == 3) || (h == 6) || (h == 7) || (h == 24))
                        {
                            // Days 6 and 7 use a different LL profile, with a peak of 0.017 at
                            // hours 10 and 11. Its shares add to 0.151 per day.
                            ah_LL[j, h] = 0.002d;
                        }
                        if ((h == 4) || (h == 5) || (h == 8) || (h == 21) || (h == 22) || (h == 23))
                        {
                            ah_LL[j, h] = 0.004d;
                        }
                        if (h == 9)
                        {
                            ah_LL[j, h] = 0.013d;
                        }
                        if ((h == 10) || (h == 11))
                        {
                            ah_LL[j, h] = 0.017d;
                        }
                        if (h == 12)
                        {
                            ah_LL[j, h] = 0.015d;
                        }
                        if (h == 13)
                        {
                            ah_LL[j, h] = 0.011d;
                        }
                        if ((h == 14) || (h == 15) || (h == 16) || (h == 17) || (h == 18) || (h == 19) || (h == 20))
                        {
                            ah_LL[j, h] = 0.006d;
                        }

                        // LOI M

                        if ((h == 1) || (h == 11) || (h == 12) || (h == 13) || (h == 20) || (h == 23) || (h == 24))
                        {
                            // On days 6 and 7 the LV shares add to 0.166. Hour 4 matches none of
                            // the LV tests, so its LV share on these days stays 0.
                            ah_LV[j, h] = 0.008d;
                        }

                        if ((h == 2) || (h == 9) || (h == 18) || (h == 19))
                        {
                            ah_LV[j, h] = 0.006d;
                        }
                        if ((h == 3) || (h == 8))
                        {
                            ah_LV[j, h] = 0.003d;
                        }
                        if ((h == 5) || (h == 6))
                        {
                            ah_LV[j, h] = 0.001d;
                        }
                        if (h == 7)
                        {
                            ah_LV[j, h] = 0.002d;
                        }
                        if (h == 8)
                        {
                            ah_LV[j, h] = 0.003d;
                        }
                        if ((h == 10) || (h == 17) || (h == 22))
                        {
                            ah_LV[j, h] = 0.009d;
                        }
                        if ((h == 14) || (h == 16))
                        {
                            ah_LV[j, h] = 0.012d;
                        }
                        if (h == 15)
                        {
                            ah_LV[j, h] = 0.014d;
                        }
                        if (h == 21)
                        {
                            ah_LV[j, h] = 0.011d;
                        }

                    }
                }
                else if (j == 7)
                {
                    // Day 7 keeps the seven-day profiles. Hopital_partie_jour,
                    // Centre_commercial_Magasin_ZI, Universite and Restauration_2_Repas_Jour_6_7
                    // get nothing. Gymnase_Municipal_Privee moves to hours 11 to 13.
                    for (int h = 1; h < 25; h++)
                    {
                        // Boucle sur les heure
                        if (h == 5)
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00066d;

                        if (h == 6)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00066d;
                        }
                        if (h == 7)
                        {
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                        }
                        if (h == 8)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0015290519877675841d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0015290519877675841d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0035d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                        }
                        if (h == 9)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00668d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0035087719298245615d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0035087719298245615d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0067d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.029d;
                        }
                        if (h == 10)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0066815144766146995d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0066815144766146995d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.02857142857142857d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.05714285714285714d;
                        }
                        if (h == 11)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01006036217303823d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01006036217303823d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01292d;
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            // On day 7 Gymnase_Municipal_Privee gets 1/21 at hours 11, 12 and 13,
                            // which is 1/7 for the day.
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0129d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 12)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.012919896640826873d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.012919896640826873d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 13)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.014580801944106925d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.014580801944106925d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 14)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.08571428571428572d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.04285714285714286d;
                        }
                        if (h == 15)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.012531328320802004d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.012531328320802004d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01099d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.011d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 16)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01098901098901099d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01098901098901099d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 17)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.00903954802259887d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.00903954802259887d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00713d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00713d;
                        }
                        if (h == 18)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.012477718360071301d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.012477718360071301d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                        }
                        if (h == 19)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.006550218340611353d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.006550218340611353d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00722d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0072d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                        }
                        if (h == 20)
                        {
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.007220216606498195d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.007220216606498195d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.08095238095238096d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                        }
                        if (h == 21)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.008379888268156424d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.008379888268156424d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00898d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.009d;
                        }
                        if (h == 22)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.008982035928143712d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.008982035928143712d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0077d;
                        }
                        if (h == 23)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.007709251101321586d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.007709251101321586d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.07142857142857142d;
                        }

                        // loi din
                        if ((h == 1) || (h == 2) || (h == 3) || (h == 6) || (h == 7) || (h == 24))
                        {
                            ah_LL[j, h] = 0.002d;
                        }
                        if ((h == 4) || (h == 5) || (h == 8) || (h == 21) || (h == 22) || (h == 23))
                        {
                            ah_LL[j, h] = 0.004d;
                        }
                        if (h == 9)
                        {
                            ah_LL[j, h] = 0.013d;
                        }
                        if ((h == 10) || (h == 11))
                        {
                            ah_LL[j, h] = 0.017d;
                        }
                        if (h == 12)
                        {
                            ah_LL[j, h] = 0.015d;
                        }
                        if (h == 13)
                        {
                            ah_LL[j, h] = 0.011d;
                        }
                        if ((h == 14) || (h == 15) || (h == 16) || (h == 17) || (h == 18) || (h == 19) || (h == 20))
                        {
                            ah_LL[j, h] = 0.006d;
                        }

                        // LOI M

                        if ((h == 1) || (h == 11) || (h == 12) || (h == 13) || (h == 20) || (h == 23) || (h == 24))
                        {
                            ah_LV[j, h] = 0.008d;
                        }

                        if ((h == 2) || (h == 9) || (h == 18) || (h == 19))
                        {
                            ah_LV[j, h] = 0.006d;
                        }
                        if ((h == 3) || (h == 8))
                        {
                            ah_LV[j, h] = 0.003d;
                        }
                        if ((h == 5) || (h == 6))
                        {
                            ah_LV[j, h] = 0.001d;
                        }
                        if (h == 7)
                        {
                            ah_LV[j, h] = 0.002d;
                        }
                        if (h == 8)
                        {
                            ah_LV[j, h] = 0.003d;
                        }
                        if ((h == 10) || (h == 17) || (h == 22))
                        {
                            ah_LV[j, h] = 0.009d;
                        }
                        if ((h == 14) || (h == 16))
                        {
                            ah_LV[j, h] = 0.012d;
                        }
                        if (h == 15)
                        {
                            ah_LV[j, h] = 0.014d;
                        }
                        if (h == 21)
                        {
                            ah_LV[j, h] = 0.011d;
                        }

                    }
                }

                else
                {
                    // Shared branch for days 1, 2, 4 and 5. It differs from the day-3 branch only
                    // by the Ecole_Primaire entries.
                    for (int h = 1; h < 25; h++)
                    {
                        // Boucle sur les heure
                        if (h == 5)
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00066d;

                        if (h == 6)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00066d;
                        }
                        if (h == 7)
                        {
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00153d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                        }
                        if (h == 8)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Centre_commercial_Magasin_ZI, j, h] = 0.14285714285714285d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.005d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.07142857142857142d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00351d;
                            // Occupation_Continue and Residence_Etudiante receive identical hourly
                            // values on every day, and they also share a_gr_em 330 and ratio 0.8.
                            // They differ only through f_cor_sem at first index 8.
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.03757225433526012d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.03757225433526012d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0035d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                        }
                        if (h == 9)
                        {
                            // Bureaux has entries on days 1 to 5 but none on days 6 or 7.
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            // Ecole_Primaire gets 1/72 at hours 9 and 17 and 2/63 at hours 10 to
                            // 16, which is 0.25 per day. With days 1, 2, 4 and 5 only, the week
                            // adds to 1.
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.013888888888888888d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00668d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.004201680672268907d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.026717557251908396d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.026717557251908396d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0067d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.029d;
                        }
                        if (h == 10)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.004201680672268907d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01006d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, j, h] = 0.08d;
                            ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, j, h] = 0.08d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.02857142857142857d;
                            ah[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, j, h] = 0.06666666666666667d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.05714285714285714d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, j, h] = 0.04d;
                        }
                        if (h == 11)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01292d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.008403361344537815d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0129d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 12)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.008403361344537815d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01458d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 13)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.0016806722689075631d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0144d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 14)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.0016806722689075631d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.01253d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, j, h] = 0.12d;
                            ah[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, j, h] = 0.12d;
                            ah[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, j, h] = 0.1d;
                            ah[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, j, h] = 0.08571428571428572d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, j, h] = 0.06d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.04285714285714286d;
                        }
                        if (h == 15)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.01099d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.011d;
                            ah[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 16)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.025333333333333333d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.031746031746031744d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, j, h] = 0.5d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00904d;
                            ah[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, j, h] = 0.017857142857142856d;
                        }
                        if (h == 17)
                        {
                            ah[(int)E_Usage_zone.Bureaux, j, h] = 0.012d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Ecole_Primaire, j, h] = 0.013888888888888888d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00713d;
                            ah[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, j, h] = 0.5d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00713d;
                        }
                        if (h == 18)
                        {
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.011764705882352941d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00655d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Industrie_8_18, j, h] = 0.06666666666666667d;
                        }
                        if (h == 19)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Creche_garderie_pouponniere, j, h] = 0.018666666666666668d;
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.023809523809523808d;
                            ah[(int)E_Usage_zone.Universite, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00722d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0072d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.043d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Industrie_8_18, j, h] = 0.06666666666666667d;
                            ah[(int)E_Usage_zone.Tribunal, j, h] = 0.06666666666666667d;
                        }
                        if (h == 20)
                        {
                            ah[(int)E_Usage_zone.Secondaire_partie_jour, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.04047619047619048d;
                            ah[(int)E_Usage_zone.Universite, j, h] = 0.08333333333333333d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.014285714285714285d;
                            ah[(int)E_Usage_zone.Hopital_partie_jour, j, h] = 0.018518518518518517d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.00838d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Industrie_3_87j_7j, j, h] = 0.047619047619047616d;
                            ah[(int)E_Usage_zone.Industrie_8_18, j, h] = 0.06666666666666667d;
                            ah[(int)E_Usage_zone.Tribunal, j, h] = 0.06666666666666667d;
                        }
                        if (h == 21)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.028d;
                            ah[(int)E_Usage_zone.Secondaire_partie_nuit, j, h] = 0.007142857142857143d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00898d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.009d;
                            ah[(int)E_Usage_zone.Tribunal, j, h] = 0.06666666666666667d;
                        }
                        if (h == 22)
                        {
                            ah[(int)E_Usage_zone.Maison_individuelle, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residentiel_collectif, j, h] = 0.029d;
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Gymnase_Municipal_Privee, j, h] = 0.01680672268907563d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.01856763925729443d;
                            ah[(int)E_Usage_zone.Hopital_partie_nuit, j, h] = 0.0077d;
                        }
                        if (h == 23)
                        {
                            ah[(int)E_Usage_zone.Residence_medicalisee, j, h] = 0.00771d;
                            ah[(int)E_Usage_zone.Occupation_Continue, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Residence_Etudiante, j, h] = 0.017142857142857144d;
                            ah[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, j, h] = 0.014d;
                            ah[(int)E_Usage_zone.Restauration_continue, j, h] = 0.07142857142857142d;
                            ah[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, j, h] = 0.1d;
                        }

                        // loi din
                        if ((h == 1) || (h == 2) || (h == 6) || (h == 24))
                        {
                            ah_LL[j, h] = 0.002d;
                        }
                        if ((h == 3) || (h == 7) || (h == 22) || (h == 23))
                        {
                            ah_LL[j, h] = 0.003d;
                        }
                        if ((h == 4) || (h == 5) || (h == 21))
                        {
                            ah_LL[j, h] = 0.005d;
                        }
                        if ((h == 8) || (h == 12))
                        {
                            ah_LL[j, h] = 0.007d;
                        }
                        if ((h == 9) || (h == 10))
                        {
                            ah_LL[j, h] = 0.012d;
                        }
                        if (h == 11)
                        {
                            ah_LL[j, h] = 0.01d;
                        }
                        if ((h == 13) || (h == 14) || (h == 15) || (h == 16) || (h == 17) || (h == 18) || (h == 19) || (h == 20))
                        {
                            ah_LL[j, h] = 0.006d;
                        }

                        // LOI M

                        if ((h == 1) || (h == 3) || (h == 8) || (h == 11) || (h == 12) || (h == 17) || (h == 19))
                        {
                            ah_LV[j, h] = 0.004d;
                        }

                        if ((h == 2) || (h == 10) || (h == 16) || (h == 24))
                        {
                            ah_LV[j, h] = 0.006d;
                        }
                        if ((h == 4) || (h == 18))
                        {
                            ah_LV[j, h] = 0.003d;
                        }
                        if ((h == 5) || (h == 6) || (h == 7))
                        {
                            ah_LV[j, h] = 0.001d;
                        }
                        if ((h == 9) || (h == 13) || (h == 15) || (h == 20) || (h == 23))
                        {
                            ah_LV[j, h] = 0.008d;
                        }
                        if ((h == 14) || (h == 21))
                        {
                            ah_LV[j, h] = 0.011d;
                        }
                        if (h == 22)
                        {
                            ah_LV[j, h] = 0.009d;
                        }

                    }
                }

                // For day 5, hours 16 and 17 of Gymnase_Sportif_Scolaire are set to 0.5. This is
                // the same value the shared branch gives them.
                if (j == 5)
                {
                    ah[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, j, 16] = 0.5;
                    ah[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, j, 17] = 0.5;
                }
            }

            // Counts every (first, second) slot that gets filled. Its parity sets the two
            // Industrie factors, starting at 1 for the first filled slot.
            int alternance = 0;
            // s runs 1..12 and m runs 1..5 here. Calcul_final reads f_cor_sem[usage, m, s], so its
            // parameter m selects this loop's s and its parameter s selects this loop's m.
            for (int s = 1; s < 13; s++)
            {

                for (int m = 1; m < 6; m++)
                {
                    // The fifth second-index slot is filled only for s = 3, 5, 8 and 11. That
                    // gives 12 × 4 + 4 = 52 filled slots in total.
                    if (((s == 1) || (s == 2) || (s == 4) || (s == 6) || (s == 7) || (s == 9) || (s == 10) || (s == 12)) &&
                        (m == 5))
                    {
                        // Skipping also skips the alternance increment. The Industrie pattern
                        // therefore counts only filled slots.
                        continue;
                    }

                    // Default factor 1 for every non-residential usage. The if blocks below each
                    // overwrite specific slots, and a later block wins over an earlier one, so
                    // their order matters.
                    f_cor_sem[(int)E_Usage_zone.Tribunal, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Restauration_continue, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Restauration_2_repas_Jour_7_7, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Restauration_2_Repas_Jour_6_7, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Restauration_1_Repas_Jour_5_7, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hotel_1_2_etoile_partie_jour, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hotel_1_etoile_partie_nuit, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hotel_2_etoile_partie_nuit, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hotel_3_4_etoile_partie_jour, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hotel_3_etoile_partie_nuit, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hotel_4_etoile_partie_nuit, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hopital_partie_jour, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Hopital_partie_nuit, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Residence_medicalisee, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Centre_commercial_Magasin_ZI, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Gymnase_Municipal_Privee, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Universite, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Ecole_Primaire, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, s, m] = 1d;
                    // Example: s = 1 gives 1, 0, 1, 0 for m = 1 to 4. s = 3 has five slots, so it
                    // gives 1, 0, 1, 0, 1, and then s = 4 starts at 0.
                    alternance++;
                    f_cor_sem[(int)E_Usage_zone.Industrie_3_87j_7j, s, m] = alternance % 2;
                    f_cor_sem[(int)E_Usage_zone.Industrie_8_18, s, m] = alternance % 2;
                    f_cor_sem[(int)E_Usage_zone.Bureaux, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Residence_Etudiante, s, m] = 1d;
                    f_cor_sem[(int)E_Usage_zone.Occupation_Continue, s, m] = 1d;
                    // Residential factor 1.05 by default. Below it becomes 1 at (3, 5) and 0.95
                    // for s = 4 to 9. It is 0 at (8, 1), (8, 2) and (12, 4).
                    f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 1.05d;
                    f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 1.05d;

                    // (3, 5) is reachable because s = 3 is not in the skip list. Only there does
                    // the residential factor fall back to 1.
                    if ((s == 3) && (m == 5))
                    {
                        f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 1d;
                        f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 1d;
                    }

                    // For all four filled slots of s = 7, the school, school-gym and
                    // school-restaurant usages get 0, the crèche 0.5, and residential 0.95.
                    if (s == 7)
                    {
                        f_cor_sem[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Ecole_Primaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 0.95d;
                        f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 0.95d;
                        // Universite drops to 0.1 only in slots 3 and 4 of s = 7 and, further
                        // down, slots 1 and 2 of s = 8. Elsewhere in those two rows it keeps 1.
                        if ((m == 3) || (m == 4))
                            f_cor_sem[(int)E_Usage_zone.Universite, s, m] = 0.1d;
                    }

                    // s = 8 repeats the s = 7 school closures and also reduces
                    // Residence_Etudiante, Occupation_Continue and Bureaux for slots 1 to 4.
                    if (s == 8)
                    {
                        f_cor_sem[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Ecole_Primaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, s, m] = 0d;
                        // This is the only slot group where Residence_Etudiante (0.75) and
                        // Occupation_Continue (0.5) differ.
                        f_cor_sem[(int)E_Usage_zone.Residence_Etudiante, s, m] = 0.75d;
                        f_cor_sem[(int)E_Usage_zone.Occupation_Continue, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Bureaux, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 0.95d;
                        f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 0.95d;
                        if ((m == 1) || (m == 2))
                        {
                            f_cor_sem[(int)E_Usage_zone.Universite, s, m] = 0.1d;
                            // At (8, 1) and (8, 2) the residential factor, f_cor_sem_LL and
                            // f_cor_sem_LV are all 0. A building made only of residential groups
                            // then returns 0 volume and T_hor 0 for those slots.
                            f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 0d;
                            f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 0d;
                        }
                        // The fifth slot of s = 8 puts the three reduced usages back to 1 but
                        // keeps the school closures.
                        if (m == 5)
                        {
                            f_cor_sem[(int)E_Usage_zone.Residence_Etudiante, s, m] = 1d;
                            f_cor_sem[(int)E_Usage_zone.Occupation_Continue, s, m] = 1d;
                            f_cor_sem[(int)E_Usage_zone.Bureaux, s, m] = 1d;
                        }
                    }

                    // Single-slot school closures at (1, 1), (10, 4) and (12, 4), with the crèche
                    // halved. They add to the full closures of s = 7 and s = 8.
                    if (((s == 1) && (m == 1)) ||
                        ((s == 10) && (m == 4)) ||
                        ((s == 12) && (m == 4)))
                    {
                        f_cor_sem[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Ecole_Primaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, s, m] = 0d;
                    }

                    // Further two-slot school closures at (2, 1), (2, 2), (4, 2) and (4, 3).
                    if (((s == 2) && ((m == 1) || (m == 2))) ||
                        ((s == 4) && ((m == 2) || (m == 3))))
                    {
                        f_cor_sem[(int)E_Usage_zone.Gymnase_Sportif_Scolaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_nuit, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Secondaire_partie_jour, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Ecole_Primaire, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Creche_garderie_pouponniere, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_3_Repas_Jour_5_7, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Restauration_Scolaire_1_Repas_Jour_5_7, s, m] = 0d;
                    }

                    // (12, 4) also halves offices, university and both residence types, and stops
                    // the municipal gym and all residential water. This runs after the closure
                    // block above, so both sets of changes apply.
                    if ((s == 12) && (m == 4))
                    {
                        f_cor_sem[(int)E_Usage_zone.Gymnase_Municipal_Privee, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Residence_Etudiante, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Occupation_Continue, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Bureaux, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Universite, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 0d;
                        f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 0d;
                    }

                    // Runs after the 1.05 default and the (3, 5) override, so rows 4, 5, 6 and 9
                    // end at 0.95 for the residential usages.
                    if ((s == 4) || (s == 5) || (s == 6) || (s == 9))
                    {
                        f_cor_sem[(int)E_Usage_zone.Maison_individuelle, s, m] = 0.95d;
                        f_cor_sem[(int)E_Usage_zone.Residentiel_collectif, s, m] = 0.95d;
                    }

                    // At (4, 2) Bureaux and Universite are halved in addition to the school
                    // closures set above.
                    if ((s == 4) && (m == 2))
                    {
                        f_cor_sem[(int)E_Usage_zone.Bureaux, s, m] = 0.5d;
                        f_cor_sem[(int)E_Usage_zone.Universite, s, m] = 0.5d;
                    }

                    // f_cor_sem_LL ignores usage. Each first index gets one value for all its
                    // slots, and only (2, 4), (12, 4), (8, 1) and (8, 2) deviate from it.
                    if (s == 1)
                    {
                        f_cor_sem_LL[s, m] = 1.15d;
                    }
                    // Row 2 is 1.2 except slot 4, which is 1.1.
                    if (s == 2)
                    {
                        f_cor_sem_LL[s, m] = 1.2d;
                        if (m == 4)
                        {
                            f_cor_sem_LL[s, m] = 1.1d;
                        }
                    }

                    if ((s == 3) || (s == 4))
                    {
                        f_cor_sem_LL[s, m] = 1.1d;
                    }

                    // Rows 5, 10, 11 and 12 are 1, but (12, 4) is 0, which matches the residential
                    // 0 there.
                    if ((s == 5) || (s == 10) || (s == 11) || (s == 12))
                    {
                        f_cor_sem_LL[s, m] = 1d;
                        if ((s == 12) && (m == 4))
                        {
                            f_cor_sem_LL[s, m] = 0d;
                        }
                    }

                    if ((s == 6) || (s == 9))
                    {
                        f_cor_sem_LL[s, m] = 0.9d;
                    }

                    // Rows 7 and 8 are 0.8, except (8, 1) and (8, 2), which are 0. The reachable
                    // (8, 5) stays 0.8.
                    if ((s == 8) || (s == 7))
                    {
                        f_cor_sem_LL[s, m] = 0.8d;
                        if ((s == 8) && ((m == 1) || (m == 2)))
                        {
                            f_cor_sem_LL[s, m] = 0d;
                        }
                    }

                    // f_cor_sem_LV uses its own row values: 1.15 for row 1, 1.05 for rows 2 and
                    // 12, 1.1 for rows 3 and 10, 1 for rows 4, 5, 9 and 11, 0.9 for row 6, 0.75
                    // for row 7 and 0.85 for row 8.
                    if (s == 1)
                    {
                        f_cor_sem_LV[s, m] = 1.15d;
                    }

                    // (12, 4) is 0 for LV as well as LL.
                    if ((s == 2) || (s == 12))
                    {
                        f_cor_sem_LV[s, m] = 1.05d;
                        if ((s == 12) && (m == 4))
                        {
                            f_cor_sem_LV[s, m] = 0d;
                        }
                    }

                    if ((s == 3) || (s == 10))
                    {
                        f_cor_sem_LV[s, m] = 1.1d;
                    }

                    if ((s == 4) || (s == 5) || (s == 9) || (s == 11))
                    {
                        f_cor_sem_LV[s, m] = 1d;
                    }

                    if (s == 6)
                    {
                        f_cor_sem_LV[s, m] = 0.9d;
                    }

                    if (s == 7)
                    {
                        f_cor_sem_LV[s, m] = 0.75d;
                    }

                    // Row 8 follows the LL pattern: 0 in slots 1 and 2, and 0.85 in the others.
                    if (s == 8)
                    {
                        f_cor_sem_LV[s, m] = 0.85d;
                        if ((m == 1) || (m == 2))
                        {
                            f_cor_sem_LV[s, m] = 0d;
                        }
                    }
                }
            }
            #endregion
            #endregion
        }
        #endregion

        #endregion


        #region "Calcul"
        // Sous-programme de calcul des besoins en ecs sanitaire de l'emetteur
        internal void Calcul_besoins_ECS(int i, int l)
        {

            // i is the emitter index and l the group index; calcul_ECS passes them in that order.
            // coef_forfait_salle is used only in the residential branch.
            double coef_forfait_salle = new double();
            // Holds SHAB for residential groups and SURT otherwise. Only A_em_e and, for
            // residential groups, a_gr_em read it.
            double SHAB_ou_SURT = new double();


            // Only the residential zones (house and collective) derive nu_gr_em_e from living area (SHAB).
            // Every other usage keeps the nu_gr_em_e already held by the emitter and uses SURT
            // only for A_em_e.
            if (Groupe_Collection[l].Usage == Eauxgrises.E_Usage_zone.Residentiel_collectif ||
                Groupe_Collection[l].Usage == Eauxgrises.E_Usage_zone.Maison_individuelle)
            {
                // Residential groups use SHAB. Rat_em_e splits it between the group's emitters,
                // and the division by dwelling count below gives an area per dwelling.
                SHAB_ou_SURT = Groupe_Collection[l].SHAB;

                // Example: Rat_em_e 0.5, SHAB 480 and nb_lgt_gr_em_e 4 give 240, then 60 per
                // dwelling. For a collective zone that is above 50, so coef_forfait_salle = 0.035
                // × 60 = 2.1.
                A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * SHAB_ou_SURT;
                A_em_e[l, i] = A_em_e[l, i] /
                                Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e; // Uniquement 1 volume par logement

                // The per-dwelling area maps to a coefficient that is continuous at both
                // breakpoints: 1 up to 10, then linear to 1.75 at 50 (1.75 − 0.01875·40 = 1), then
                // 0.035·A beyond (0.035·50 = 1.75). Example: A = 30 gives 1.75 − 0.01875·20 =
                // 1.375. A house uses 30, 70 and 0.025·A instead.
                bool maison = Groupe_Collection[l].Usage == Eauxgrises.E_Usage_zone.Maison_individuelle;
                // The house variant has the same shape. A = 50 gives 1.75 − 0.01875 × 20 = 1.375,
                // and A = 70 gives 0.025 × 70 = 1.75, so both variants reach 1.75 at their upper
                // breakpoint.
                if (A_em_e[l, i] <= (maison ? 30 : 10))
                    coef_forfait_salle = 1;
                else if (A_em_e[l, i] >= (maison ? 70 : 50))
                    coef_forfait_salle = (maison ? 0.025 : 0.035) * A_em_e[l, i];
                else
                    coef_forfait_salle = 1.75 - 0.01875 * ((maison ? 70 : 50) - A_em_e[l, i]);

                // Above 1.75 only 30 % of the excess counts. Continuing the example, 2.1 becomes
                // 1.75 + 0.3 × 0.35 = 1.855 per dwelling, and four dwellings give nu_gr_em_e =
                // 7.42. At exactly 1.75 both branches give 1.75. The result is written onto the
                // emitter and replaces its previous value.
                if (coef_forfait_salle < 1.75)
                    Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e =
                        coef_forfait_salle *
                        Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;
                else
                    Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e =
                        (1.75 + 0.3 * (coef_forfait_salle - 1.75)) *
                        Groupe_Collection[l].Emetteur_ECS_Collection[i].nb_lgt_gr_em_e;

                // This overwrites the shared per-usage coefficient for the group's residential
                // zone on every call. Its value therefore depends on the group and emitter
                // processed last, and it must be computed before Vuw_hebdo below reads it.
                // Example: SHAB = 400 and nu = 20 give min(500, 40·400/20) = 800 → 500.
                a_gr_em[(int)Groupe_Collection[l].Usage] =
                    Math.Min(500, 40 * SHAB_ou_SURT / Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e);
            }
            else
            {
                // Emetteur non Residentiel                
                VLL_hebdo[l, i] = 0; // Pas de point d'eau sanitaire resi collectif
                VLV_hebdo[l, i] = 0; // Pas de point d'eau sanitaire resi collectif

                // For non-residential usages the weekly volume below is a_gr_em from the
                // constructor times nu_gr_em_e. Example: Hotel_3_etoile_partie_nuit at 655.2 with
                // nu_gr_em_e 2 gives Vuw_hebdo 1310.4.
                SHAB_ou_SURT = Groupe_Collection[l].SURT;
                A_em_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].Rat_em_e * SHAB_ou_SURT;
            }

            // Calcul de l'eau utilisée en hebdomadaire
            Vuw_hebdo[l, i] = a_gr_em[(int)Groupe_Collection[l].Usage] *
                               Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e;

            // calcul des volumes LL et LV en Hebdomadaire
            VLL_hebdo[l, i] =
                debit_LL * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e *
                Groupe_Collection[l].Emetteur_ECS_Collection[i].Is_LL_LV;

            // Both stream volumes are assigned for every usage, so Is_LL_LV alone decides whether
            // LL and LV water is counted. A value of 0 removes both streams.
            VLV_hebdo[l, i] =
                debit_LV * Groupe_Collection[l].Emetteur_ECS_Collection[i].nu_gr_em_e *
                Groupe_Collection[l].Emetteur_ECS_Collection[i].Is_LL_LV;
        }
        /// <summary>
        /// Fills Corr_em_e, Corr_app_em_e and Corr_e for emitter i of group l. It reads only
        /// emitter fields and the constant tables, not the results of Calcul_besoins_ECS.
        /// calcul_ECS still calls it before Calcul_final, which reads Corr_e.
        /// </summary>
        internal void Emission_corr(int i, int l)
        {
            // The group's usage selects the shower-to-bath ratio. The mixer share below has weight
            // 0, so only thermostatic mixers (5 %) and timed taps (7 %) reduce the fitting factor.
            Eauxgrises.E_Usage_zone usage_zone = Groupe_Collection[l].Usage;

            // Cacul des facteurs de correction tenant compte du type d'appareil sanitaire 
            Corr_em_e[l, i] =
            (
                (1)
                - (0 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_melangeurs)
                - (0.05 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_mitigeur_thermo)
                - (0.07 * Groupe_Collection[l].Emetteur_ECS_Collection[i].part_em_e_temporisateur)
            );

            // Prise en compte de l'application production ecs avec l'emetteur
            Corr_app_em_e[l, i] =
            (
                (1)
                - Rat_douches_bains[(int)usage_zone] * gain_app_e[(int)Groupe_Collection[l].Emetteur_ECS_Collection[i].app_ecs]
            );

            // gestion eventuelle des gaspillages
            // Cas id_corr_em_e = 0
            if (Groupe_Collection[l].Emetteur_ECS_Collection[i].id_corr_em_e == 0)
            {
                // Default path: both factors are multiplied. Example: thermostatic share 0.5 and
                // timed share 0.2 give 1 − 0.025 − 0.014 = 0.961. With a collective shower-only
                // factor of 0.96, the product is 0.92256.
                Corr_e[l, i] = Corr_app_em_e[l, i] * Corr_em_e[l, i];
            }
            else
            {
                // Any non-zero id_corr_em_e makes corr_util the whole correction. The two computed
                // factors still exist but do not enter Corr_e.
                Corr_e[l, i] = Groupe_Collection[l].Emetteur_ECS_Collection[i].corr_util;
            }
        }
        /// <summary>
        /// Adds the hourly amount of emitter i of group l to the three running sums. j is the day
        /// (1..7) and heure the hour (1..24), which select ah, ah_LL and ah_LV. m and s are the
        /// first and second indexes of the weekly tables (1..12 and 1..5).
        /// </summary>
        internal void Calcul_final(int i, int l, Eauxgrises.E_Usage_zone usage_zone, int heure, int j, int m, int s)
        {
            // Final
            Vuw_hor_corr = Vuw_hor_corr + Vuw_hebdo[l, i] *
                                     Corr_e[l, i] *
                                     ah[(int)usage_zone, j, heure] *
                                     f_cor_sem[(int)usage_zone, m, s];

            // Keeps only the factor of the emitter processed last. When groups have different
            // usages, earlier values are overwritten within the same hour.
            _iecs = f_cor_sem[(int)usage_zone, m, s];

            // The LL and LV streams use the profiles common to all usages and are not multiplied
            // by Corr_e. Fitting and appliance corrections affect only the used-water stream.
            VLL_hor = VLL_hor + VLL_hebdo[l, i] *
                                 f_cor_sem_LL[m, s] *
                                 ah_LL[j, heure];

            // Example for day 1, hour 8 and weekly slot (1, 1): VLV_hebdo 26.4 × 1.15 × 0.004 =
            // 0.12144, and VLL_hebdo 48 gives 48 × 1.15 × 0.007 = 0.3864.
            VLV_hor = VLV_hor + VLV_hebdo[l, i] *
                                 f_cor_sem_LV[m, s] *
                                 ah_LV[j, heure];
        }
        /// <summary>
        /// Returns the total of used, LL and LV water for one hour over all groups and emitters,
        /// and leaves the mixed temperature in T_hor. heure is 0-based, j is the day and m, s are
        /// passed on to the weekly tables. Weekly volumes and corrections are recomputed from
        /// current group data on every call.
        /// </summary>
        public double calcul_ECS(int heure, int j, int m, int s)
        {
            // Example: an emitter with Vuw_hebdo 1000 and Corr_e 0.96 in a Residentiel_collectif
            // group, on day 1 with heure 7 and slot (1, 1), adds 1000 × 0.96 × 0.028 × 1.05 =
            // 28.224 to Vuw_hor_corr.
            Vuw_hor_corr = 0;
            VLL_hor = 0;
            VLV_hor = 0;

            // Hour 0 becomes slot 1 and hour 23 slot 24. An input of 24 or more reaches slot 25,
            // past the hour dimension, and throws IndexOutOfRangeException.
            heure++;
            // Parcourire des groupes
            for (int i = 0; i < Groupe_Collection.Count; i++)
            {
                // Parcourir des Emetteur
                for (int j2 = 0; j2 < Groupe_Collection[i].Emetteur_ECS_Collection.Count; j2++)
                {
                    // The order is required. Calcul_besoins_ECS sets nu_gr_em_e and, for the
                    // residential zones, rewrites the shared a_gr_em entry before the
                    // weekly volume uses it. Emission_corr must then fill Corr_e before
                    // Calcul_final reads it.
                    Calcul_besoins_ECS(j2, i);
                    Emission_corr(j2, i);
                    // The day j passed in is distinct from the emitter loop variable j2. The
                    // group's usage is passed separately, and Calcul_final uses it only for ah and
                    // f_cor_sem.
                    Calcul_final(j2, i, Groupe_Collection[i].Usage, heure, j, m, s);
                }
            }

            // When the three sums add to 0, the weighted mean would be 0/0, which gives NaN, so
            // T_hor is set to 0 instead.
            if (Vuw_hor_corr + VLL_hor + VLV_hor == 0)
                T_hor = 0;
            else
                T_hor = (Vuw_hor_corr * T_eauxgrises + VLL_hor * T_LL + VLV_hor * T_LV) /
                        (Vuw_hor_corr + VLL_hor + VLV_hor);

            // Continuing the example: 28.224 at 33, 0.3864 at 48 and 0.12144 at 33 give a total of
            // 28.73184 and T_hor = 33 + 15 × 0.3864 / 28.73184 ≈ 33.20.
            return (Vuw_hor_corr + VLL_hor + VLV_hor);
        }
        #endregion
    }
}
