/*
 * Computes the hot water heat need for one hour by adding a contribution from every emitter of
 * every group in Groupe_Collection. The constructor fills fixed tables indexed by the numeric
 * E_Usage_zone value: shower and bath weights, appliance gains, weekly draw ratios, hourly draw
 * shares by day and hour, and weekly factors by month and week of month. For each emitter,
 * Calcul_besoin_ECS derives a weekly volume, then a correction factor, and then adds an hourly
 * share to a running total. Each step stores its result in arrays keyed by group and emitter
 * index, and the next step reads them, so the three calls must keep that order.
 */
#region << Using >>

using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization; 

using RentaRo;

#endregion


namespace T5_Elvilio_IxneRa_Gen_BE
{
	/// <summary>
	/// An instance is built once and then queried hour by hour. Rat_douches_bains, Gain_app_e, Ah
	/// and F_cor_sem are written only in the constructor, and a_gr_em is too, except for its two
	/// dwelling entries. The [group, emitter] arrays and the running total are overwritten on every
	/// Calcul_besoin_ECS call and keep the values of the last call afterwards.
	/// </summary>
	public class Eauxusees
	{
        /// <summary>
        ///  Taux de répartition ou facteur de pondération des besoins ECS en eau mitigée (0 simple service)
        /// </summary>
        private Double[] Rat_douches_bains;
        /// <summary>
        ///  Gains sur puisages appartements en fonction du type d'appareil d'utilisation ECS
        /// </summary>
        private Double[] Gain_app_e;
        /// <summary>
        /// Besoins en eau chaude sanitaire en Wh/kg température utilisation TUECS et température eau Te= 15°C
        /// </summary>
        private Double[] a_gr_em;
        /// <summary>
        /// Coefficient adimensionnel de profils de puisés horaires 
        /// </summary>
        private Double[,,] Ah;
        /// <summary>
        /// Coefficient adimensionnels de profils de puisés hebdomadaires selon les périodes de l'année les semaines et les usages  
        /// </summary>
        private Double[,,] F_cor_sem; 
        /// <summary>
        /// Résultats des calculs utilisés  
        /// </summary>
        private Double[,] A_lgt_em_e;
        /// <summary>
        /// Final correction factor per [group, emitter], written by Emission_corr. It is the
        /// product of Corr_app_em_e and Corr_em_e when the emitter's Id_corr is 0; otherwise it is
        /// the emitter's own Corr_util, taken as is.
        /// </summary>
        private Double[,] Corr_e;
        /// <summary>
        /// Correction from the emitter's fitting shares: 1 minus 0.05 per unit of
        /// Part_em_e_mit_thermo and 0.07 per unit of Part_em_e_tempo. Part_em_e_autre is weighted
        /// by 0 and has no effect.
        /// </summary>
        private Double[,] Corr_em_e;
        /// <summary>
        /// Correction from the appliance type: 1 minus the usage's Rat_douches_bains weight times
        /// the appliance's Gain_app_e, so a negative gain pushes it above 1.
        /// </summary>
        private Double[,] Corr_app_em_e;
        /// <summary>
        /// Weekly volume per [group, emitter]: a_gr_em at the group's usage times the emitter's
        /// Nu_gr_em_e. Calcul_besoin_hor_corr spreads it over the hours.
        /// </summary>
        private Double[,] Vuw_hebdo;
        /// <summary>
        /// Running sum over all emitters for the requested hour. Calcul_besoin_ECS zeroes it first
        /// and returns it, so it only holds a full result right after that call.
        /// </summary>
        private Double Vuw_hor_corr;
		#region << Methods >>
        #region << Ctor >>
        /// <summary>
        /// Fills every lookup table. Any entry not written here stays 0, as in any new Double
        /// array, and a 0 in Ah, F_cor_sem or a_gr_em makes the matching contribution 0 for that
        /// hour, week or usage.
        /// </summary>
        public Eauxusees()
        {
            // Starts empty, so Calcul_besoin_ECS returns 0 until groups are added or the list is
            // replaced through the public setter.
            Groupe_Collection = new List<Groupe_ECS>();

            // Length 39 covers the largest E_Usage_zone value, 38, which Emission_corr uses as an
            // index.
            Rat_douches_bains = new Double[39];
            // Length 5 covers the E_Type_Appareil_Sanit values 0 to 4, which Emission_corr reads
            // through App_ecs.
            Gain_app_e = new Double[5];
            // Indexed by the numeric E_Usage_zone value. Indices 1 and 2 are written at run time by
            // Calcul_besoin_hebdo for the dwelling usages, so the value read for a group can
            // depend on the last dwelling emitter processed.
            a_gr_em = new Double[100];
            // Dimensions are usage, day and hour. Only days 1 to 7 and hours 0 to 23 are written,
            // so a jour of 0 or an heure of 24 reads 0. A jour above 7 or an heure above 24 throws
            // IndexOutOfRangeException.
            Ah = new Double[100, 8, 25];
            // Dimensions are usage, month and week of month. Only months 1 to 12 and weeks 1 to 5
            // are written, so a mois or semaine of 0 gives a factor of 0. A mois above 12 or a
            // semaine above 5 throws IndexOutOfRangeException.
            F_cor_sem = new Double[100, 13, 6];
            // These [100, 3] result arrays bound the inputs: a group index must be below 100 and
            // an emitter index below 3. A group with a fourth emitter makes Calcul_besoin_hebdo
            // throw IndexOutOfRangeException.
            A_lgt_em_e = new Double[100, 3];
            Corr_e = new Double[100, 3];
            Corr_em_e = new Double[100, 3];
            Corr_app_em_e = new Double[100, 3];
            Vuw_hebdo = new Double[100, 3];

            // Usages not set below keep a weight of 0, which makes Corr_app_em_e exactly 1
            // whatever appliance the emitter uses.
            for (Int32 i = 0; i < 39;i++ ) Rat_douches_bains[i] = 0;
            // Example for a house with Douche_Seule: Corr_app_em_e = 1 − 0.8 × 0.05 = 0.96. With
            // Grande_Baignoire it becomes 1 − 0.8 × (−0.025) = 1.02.
            Rat_douches_bains[(Int32)E_Usage_zone.Maison_individuelle] = 0.8;
            Rat_douches_bains[(Int32)E_Usage_zone.Logements_collectifs] = 0.8;
            // Example for a night-part hotel with Douche_Seule: 1 − 0.9 × 0.05 = 0.955.
            Rat_douches_bains[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit] = 0.9; 
            Rat_douches_bains[(Int32)E_Usage_zone.Residence_medicalisee] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Secondaire_partie_nuit] = 0.9; 
            Rat_douches_bains[(Int32)E_Usage_zone.Residence_etudiante] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Gymnase_sportif_scolaire] = 0.9;
            Rat_douches_bains[(Int32)E_Usage_zone.Gymnase_municipal_privee] = 0.9;
            // The lower weight halves the appliance effect. Offices with Douche_Seule give 1 − 0.5
            // × 0.05 = 0.975.
            Rat_douches_bains[(Int32)E_Usage_zone.Bureaux] = 0.5;
            Rat_douches_bains[(Int32)E_Usage_zone.Creche_garderie_pouponniere] = 0.5;
           
            // Index 0 (Sans_objet) is not set and stays 0, so an emitter with no appliance type
            // gets no appliance correction.
            Gain_app_e[(Int32)E_Type_Appareil_Sanit.Douche_Seule] = 0.05;
            Gain_app_e[(Int32)E_Type_Appareil_Sanit.Baignoire_Sabot] = 0.025;
            Gain_app_e[(Int32)E_Type_Appareil_Sanit.Baignoire_Standard] = 0;
            // The standard bath has a gain of 0 and so no correction. The large bath's negative
            // gain raises the need instead of lowering it.
            Gain_app_e[(Int32)E_Type_Appareil_Sanit.Grande_Baignoire] = -0.025; 

            // Weekly draw ratio per usage. Indices 1 and 2 are left at 0 here, and
            // Calcul_besoin_hebdo writes them per emitter. Any other usage without an entry keeps
            // 0, so its weekly volume and hourly need are 0 whatever the emitter data.
            a_gr_em[3] = 52.50;
            a_gr_em[4] = 0.2;
            a_gr_em[5] = 0.2;
            a_gr_em[6] = 330;
            a_gr_em[7] = 0.2;
            a_gr_em[8] = 330;
            a_gr_em[10] = 420.6;
            a_gr_em[11] = 586.2;
            a_gr_em[12] = 655.2;
            a_gr_em[13] = 902.7; 
            a_gr_em[14] = 0.24;
            a_gr_em[15] = 0.24;
            a_gr_em[16] = 1.25;
            a_gr_em[17] = 189;
            a_gr_em[18] = 145;
            a_gr_em[19] = 357;
            a_gr_em[20] = 306;
            a_gr_em[22] = 0.24;
            a_gr_em[24] = 1.25;
            a_gr_em[26] = 600;
            a_gr_em[27] = 820;
            a_gr_em[28] =0.24;
            a_gr_em[30] = 330; 
            a_gr_em[32]= 0.2;
            a_gr_em[33] =0.2;
            a_gr_em[34] =0.24;
            a_gr_em[36] =1200;
            a_gr_em[37] =45;
            a_gr_em[38] =95;
           
            // i is the day index, 1 to 7, and matches the jour argument. Day index 0 is never
            // written.
            for (Int32 i = 1; i < 8; i++)
            {
                // This first pass writes the hourly shares that are the same on all seven days.
                // The day-specific blocks after it run later in the same iteration and can
                // overwrite these entries, as the day 7 block does.
                for (Int32 j = 0; j < 24; j++)
                {
                    // Only one usage draws at this early hour, and no usage has a share at hours 0
                    // to 4 on any day.
                    if (j == 5)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00066;
                    }
                    if (j == 6)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00153;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00066; 
                    }
                    if (j == 7)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00351;
                        // Hopital_partie_jour gets 0.0185 at hours 7 to 12 and 18 to 20: nine
                        // hours, or 0.1665 per day. The day 7 block resets all nine to 0, so the
                        // six remaining days add up to 0.999.
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;  
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00153; 
                        // Aerogare gets the same 0.0079 at every hour from 7 to 23, seventeen
                        // hours a day.
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 8)
                    {
                        // Dwellings draw at hours 8, 9, 19, 21 and 22: 0.028 + 0.029 + 0.029 +
                        // 0.028 + 0.029 = 0.143 per day, or 1.001 over the seven days. The weekly
                        // volume is therefore spread almost exactly over the week.
                        Ah[(Int32)E_Usage_zone.Maison_individuelle, i, j] = 0.028;
                        Ah[(Int32)E_Usage_zone.Logements_collectifs, i, j] = 0.028;
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00351;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0035; 
                        // Night-part hotel shares are 0.043 at hours 8 and 19, 0.029 at 9, and
                        // 0.014 at 20 and 23, which again makes 0.143 per day.
                        Ah[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.043; 
                        Ah[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.043;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 9)
                    {
                        Ah[(Int32)E_Usage_zone.Maison_individuelle, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Logements_collectifs, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00668;
                        // Gymnase_municipal_privee gets its everyday profile here, from hour 9 to
                        // 22. On day 7 the later block replaces it with 0.0476 at hours 11 to 13
                        // and 0 at the other hours of this profile.
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0042; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0067;
                        Ah[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.029; 
                        Ah[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.029; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 10)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.01006;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0042; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.01006;
                        // Hotel_1_2_etoile_partie_jour draws 0.0238 at each hour from 10 to 15:
                        // six hours, or 0.1428 per day.
                        Ah[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        // Hotel_3_4_etoile_partie_jour draws 0.0178 at each hour from 9 to 16:
                        // eight hours, or 0.1424 per day.
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        // Restauration_2_repas_jour_7_7 splits its day between 0.0571 at hour 10
                        // and 0.0857 at hour 14. That is 0.1428 per day and 0.9996 per week.
                        Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_7_7, i, j] = 0.0571;
                        // Restauration_continue gets 0.0285 at hour 10, 0.0428 at hour 14 and
                        // 0.0714 at hour 23, or 0.1427 per day.
                        Ah[(Int32)E_Usage_zone.Restauration_continue, i, j] = 0.0285;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 11)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.01292;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0178; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0129;
                        Ah[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 12)
                    {
                        // Residence_medicalisee and Hopital_partie_nuit follow almost the same
                        // curve, which peaks at 0.01458 here at hour 12 and falls off on either
                        // side.
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.01458;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0178; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.01458;
                        Ah[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 13)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.0144;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.00168; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0144;
                        Ah[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 14)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.01253;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.00168; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.01253;
                        Ah[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178;
                        Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_7_7, i, j] = 0.0857;
                        Ah[(Int32)E_Usage_zone.Restauration_continue, i, j] = 0.0428;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 15)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.01099;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.011;
                        Ah[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour, i, j] = 0.0238;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 16)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00904;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00904;
                        Ah[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour, i, j] = 0.0178; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 17)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00713;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00713;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 18)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00655;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0117; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00655;
                        // Industrie_3_87j_7j gets 0.0476 at hours 18, 19 and 20 on every day, or
                        // 0.1428 per day. Its weekly factor in F_cor_sem alternates between 1 and
                        // 0.
                        Ah[(Int32)E_Usage_zone.Industrie_3_87j_7j, i, j] = 0.0476;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 19)
                    {
                        Ah[(Int32)E_Usage_zone.Maison_individuelle, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Logements_collectifs, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00722;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0072;
                        Ah[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.043; 
                        Ah[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.043; 
                        Ah[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.043; 
                        Ah[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.043; 
                        Ah[(Int32)E_Usage_zone.Industrie_3_87j_7j, i, j] = 0.0476; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079; 
                    }
                    if (j == 20)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00838;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168; 
                        Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0.0185;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.00838;
                        Ah[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.014; 
                        Ah[(Int32)E_Usage_zone.Industrie_3_87j_7j, i, j] = 0.0476; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 21)
                    {
                        Ah[(Int32)E_Usage_zone.Maison_individuelle, i, j] = 0.028;
                        Ah[(Int32)E_Usage_zone.Logements_collectifs, i, j] = 0.028;
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00898;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.009; 
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 22)
                    {
                        Ah[(Int32)E_Usage_zone.Maison_individuelle, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Logements_collectifs, i, j] = 0.029;
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00771;
                        Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0168;
                        Ah[(Int32)E_Usage_zone.Hopital_partie_nuit, i, j] = 0.0077;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                    if (j == 23)
                    {
                        Ah[(Int32)E_Usage_zone.Residence_medicalisee, i, j] = 0.00771;
                        Ah[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit, i, j] = 0.014;
                        Ah[(Int32)E_Usage_zone.Restauration_continue, i, j] = 0.0714;
                        Ah[(Int32)E_Usage_zone.Aerogare, i, j] = 0.0079;
                    }
                }
                // These day-specific blocks run after the common hour loop for the same day, so
                // their writes win. Days 6, 7 and 3 each have their own block, and the final else
                // covers days 1, 2, 4 and 5. Moving them before the common loop would let the
                // common shares overwrite, for instance, the day 7 zeros.
                if(i == 6)
                {
                    for (Int32 j =0;j < 24;j++)
                    {
                        if (j == 8)
                        {
                            // On day 6 Centre_commercial_magasin_ZI has 0.17 at hour 8, as on days
                            // 1 to 5. Day 7 has no entry for it, so it draws 0.17 × 6 = 1.02 over
                            // the week.
                            Ah[(Int32)E_Usage_zone.Centre_commercial_magasin_ZI, i, j] = 0.17;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.142; 
                        }
                        if (j == 10)
                        {
                            // Restauration_2_repas_jour_6_7 appears in the day 6, day 3 and final
                            // else blocks but not on day 7. It draws 0.0667 at hour 10 and 0.1 at
                            // hour 14, which is 0.1667 per day and 1.0002 over six days.
                            Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.0667;
                            // Residence_etudiante and Foyer_jeunes_travailleurs share one profile.
                            // On days 6 and 7 it is a flat 0.01 at every hour from 10 to 23; on
                            // the other days it has 0.0375 and 0.0267 at hours 8 and 9 and 0.0185
                            // at hours 21 to 23.
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 11)
                        {
                            // On day 6 Secondaire_partie_jour and Universite draw 0.0833 at hours
                            // 11 and 12. On days 1 to 5 the same amount falls at hours 19 and 20,
                            // giving 0.1666 per day and 0.9996 over six days.
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 12)
                        {
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 13)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 14)
                        {
                            Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.1;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 15)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 16)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 17)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 18)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 19)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 20)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 21)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 22)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01; 
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 23)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                    }
                }
                else if (i == 7)
                {
                    // The zeros in the day 7 block have an effect: they overwrite
                    // Hopital_partie_jour and Gymnase_municipal_privee shares written by the
                    // common loop earlier in the same iteration.
                    for (Int32 j = 0; j < 24; j++)
                    {
                        if (j == 7)
                        {
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                        }
                        if (j == 8)
                        {
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                        }
                        if (j == 9)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                        }
                        if (j == 10)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 11)
                        {
                            // The day 7 gymnasium share is 0.0476 at hours 11, 12 and 13, or
                            // 0.1428 for the day.
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0476;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 12)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0476;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 13)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0.0476;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 14)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 15)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 16)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 17)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 18)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 19)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            // Secondaire_partie_nuit on day 7 gets 0.0476 at hour 19, 0.08 at 20
                            // and 0.0142 at 21. Days 1 to 5 use 0.0714, 0.0238, 0.0404 and 0.0714
                            // at hours 8, 19, 20 and 21, and day 6 uses 0.142 at hour 8.
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0476;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 20)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Hopital_partie_jour, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.08;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 21)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0142;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 22)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_municipal_privee, i, j] = 0;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 23)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                    }
                }
                else if (i == 3)
                {
                   // Day 3 mostly repeats the final else block but differs for some usages.
                   // Creche_garderie_pouponniere has 0.008 at hour 9 and 0.0186 at 13,
                   // Ecole_primaire gets no share at all, and Gymnase_sportif_scolaire gets 0.5 at
                   // hours 16 and 17. A change meant for all of days 1 to 5 must be made in both
                   // blocks.
                   for (Int32 j = 0; j < 24; j++)
                    {
                        if (j == 8)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.005;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                            Ah[(Int32)E_Usage_zone.Centre_commercial_magasin_ZI, i, j] = 0.17;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0375;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0375;
                        }
                         if (j == 9)
                         {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.008;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0267;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0267;
                        }
                        if (j == 10)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            // School catering with one meal, like Restauration_1_Repas_Jour_5_7,
                            // gets 0.08 at hour 10 and 0.12 at hour 14. That is 0.2 per day on
                            // days 1 to 5 and nothing on days 6 and 7, or 1.0 per week.
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.08;
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.04;
                            Ah[(Int32)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.08;
                            Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 11)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 12)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 13)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.0186;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 14)
                         {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.12;
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.06;
                            Ah[(Int32)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.12;
                            Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.1;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 15)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 16)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                            // Gymnase_sportif_scolaire gets shares only on day 3, here, and on day
                            // 5 through the separate i == 5 block. Each time it has 0.5 at hours
                            // 16 and 17.
                            Ah[(Int32)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                        if (j == 17)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                            Ah[(Int32)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                        if (j == 18)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            // Industrie_8_18 draws 0.0667 at hours 18, 19 and 20 on days 1 to 5.
                            // That is 0.2001 per day and 1.0005 per week.
                            Ah[(Int32)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                        }
                        if (j ==19)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0238;
                            Ah[(Int32)E_Usage_zone.Universite, i, j] = 0.0833;
                            // Tribunal has 0.0667 at hours 19, 20 and 21 on days 1 to 5, the same
                            // 0.2001 per day.
                            Ah[(Int32)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 20)
                        {
                            Ah[(Int32)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0404;
                            Ah[(Int32)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 21)
                        {
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(Int32)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185; 
                        }
                        if (j == 22)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185; 
                        }
                        if (j == 23)
                        {
                            // The three-meal school catering adds 0.1 at hour 23 to its 0.04 and
                            // 0.06 at hours 10 and 14, making 0.2 per day on days 1 to 5.
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.1;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185; 
                        }
                    }
                }
                else
                {
                     // Covers days 1, 2, 4 and 5, since days 3, 6 and 7 are taken by the branches
                     // above.
                     for (Int32 j = 0; j < 24; j++)
                    {
                        if (j == 8)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.005;
                            // Bureaux on these days gets 0.012 at hours 8, 12, 13 and 17 and
                            // 0.0253 at hours 9 to 11 and 14 to 16. That makes 0.048 + 0.1518 =
                            // 0.1998 per day. Day 3 has the same values, giving 0.999 over days 1
                            // to 5.
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                            Ah[(Int32)E_Usage_zone.Centre_commercial_magasin_ZI, i, j] = 0.17;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0375;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0375;
                        }
                        if (j == 9)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            // Ecole_primaire appears only in this block, so it draws only on days
                            // 1, 2, 4 and 5. It gets 0.0138 at hours 9 and 17 and 0.0317 from 10
                            // to 16, which is 0.2495 per day and 0.998 over those four days.
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0138;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0267;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0267;
                        }
                        if (j == 10)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.08;
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.04;
                            Ah[(Int32)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.08;
                            Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 11)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317; 
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 12)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 13)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 14)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317; 
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7, i, j] = 0.12;
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.06;
                            Ah[(Int32)E_Usage_zone.Restauration_1_Repas_Jour_5_7, i, j] = 0.12;
                            Ah[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7, i, j] = 0.1;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253; 
                        }
                        if (j == 15)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 16)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0317;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.0253;
                        }
                        if (j == 17)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Ecole_primaire, i, j] = 0.0138;
                            Ah[(Int32)E_Usage_zone.Bureaux, i, j] = 0.012;
                        }
                        if (j == 18)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                        }
                        if (j == 19)
                        {
                            Ah[(Int32)E_Usage_zone.Creche_garderie_pouponniere, i, j] = 0.019;
                            Ah[(Int32)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0238;
                            Ah[(Int32)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01;
                        }
                        if (j == 20)
                        {
                            Ah[(Int32)E_Usage_zone.Industrie_8_18, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_jour, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0404;
                            Ah[(Int32)E_Usage_zone.Universite, i, j] = 0.0833;
                            Ah[(Int32)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.01;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.01; 
                        }
                        if (j == 21)
                        {
                            Ah[(Int32)E_Usage_zone.Secondaire_partie_nuit, i, j] = 0.0714;
                            Ah[(Int32)E_Usage_zone.Tribunal, i, j] = 0.0667;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185; 
                        }
                        if (j == 22)
                        {
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185; 
                        }
                        if (j == 23)
                        {
                            Ah[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7, i, j] = 0.1;
                            Ah[(Int32)E_Usage_zone.Residence_etudiante, i, j] = 0.0185;
                            Ah[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs, i, j] = 0.0185; 
                        }
                    }
                }
                // This check sits outside the if/else chain above, so day 5 gets the final else
                // block's shares and then these extra ones.
                if (i == 5 )
                {
                    for (Int32 j = 0; j < 24; j++)
                    {
                        if (j == 16)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                        if (j == 17)
                        {
                            Ah[(Int32)E_Usage_zone.Gymnase_sportif_scolaire, i, j] = 0.5;
                        }
                    }
                }
            }

			// k counts the (month, week) iterations from 1 to 60 and is never reset per month. It
			// drives the alternating factor for the two industrial usages.
			Int32 k =0;
			// i is the month index, 1 to 12, and j is the week of month, 1 to 5. They match the
			// mois and semaine arguments of Calcul_besoin_hor_corr.
			for (Int32 i = 1; i< 13; i++)
			{
				for (Int32 j = 1; j< 6; j++)
				{
					// Each iteration first writes the default factor for each listed usage: 1.05
					// for dwellings and 1 for the rest. The ifs below then overwrite some of them,
					// and later ifs win, so their order matters.
					F_cor_sem[(Int32)E_Usage_zone.Maison_individuelle,i,j] =  1.05 ;
					F_cor_sem[(Int32)E_Usage_zone.Logements_collectifs,i,j] = 1.05 ;
					F_cor_sem[(Int32)E_Usage_zone.Residence_medicalisee,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Creche_garderie_pouponniere,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Ecole_primaire,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Gymnase_municipal_privee,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hopital_partie_jour,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hopital_partie_nuit,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hotel_1_2_etoile_partie_jour,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hotel_1_etoile_partie_nuit,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hotel_2_etoile_partie_nuit,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hotel_3_4_etoile_partie_jour,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hotel_3_etoile_partie_nuit,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Hotel_4_etoile_partie_nuit,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Restauration_2_repas_jour_7_7,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Restauration_2_repas_jour_6_7,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Restauration_1_Repas_Jour_5_7,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Restauration_continue,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Aerogare,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Bureaux,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Centre_commercial_magasin_ZI,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_jour,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_nuit,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Universite,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Gymnase_sportif_scolaire,i,j] =  1 ;
					F_cor_sem[(Int32)E_Usage_zone.Tribunal,i,j] = 1 ;
					F_cor_sem[(Int32)E_Usage_zone.Residence_etudiante,i,j] =  1 ;
                    F_cor_sem[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs,i,j] =  1 ;
					k++; 
                    // k % 2 gives 1 on odd iterations and 0 on even ones. Month 1 weeks 1 to 5 get
                    // 1, 0, 1, 0, 1, and month 2 week 1 gets 0 because k is 6, so the pattern
                    // carries across month boundaries.
                    F_cor_sem[(Int32)E_Usage_zone.Industrie_3_87j_7j, i, j] = k % 2;
                    F_cor_sem[(Int32)E_Usage_zone.Industrie_8_18, i, j] = k % 2;
					
					// Dwellings drop from 1.05 to 0.95 in months 4, 5, 6, 7 and 9. Month 8 gets
					// the same value in its own block.
					if ((i == 4)||(i == 5)||(i == 6)||(i == 7)||(i == 9))
					{
						F_cor_sem[(Int32)E_Usage_zone.Maison_individuelle,i,j] = 0.95 ;
						F_cor_sem[(Int32)E_Usage_zone.Logements_collectifs,i,j] = 0.95 ;
					}
					
					// In month 3, week 5 alone is lowered from 1.05 to 1 for dwellings.
					if ((i == 3)&&(j == 5))
					{
						F_cor_sem[(Int32)E_Usage_zone.Maison_individuelle,i,j] = 1 ;
						F_cor_sem[(Int32)E_Usage_zone.Logements_collectifs,i,j] = 1 ;
					}
							
					// In month 4 week 2, Bureaux and Universite fall to 0.5. The same week also
					// matches the school closure block further down.
					if ((i == 4)&&(j == 2))
					{
						F_cor_sem[(Int32)E_Usage_zone.Bureaux,i,j] = 0.5 ;
						F_cor_sem[(Int32)E_Usage_zone.Universite,i,j] = 0.5 ;
					}
					
					// In month 7 the school-type usages go to 0 and Creche_garderie_pouponniere to
					// 0.5 for every week. Universite drops to 0.1 only in weeks 3 and 4.
					if  (i == 7)
					{
						F_cor_sem[(Int32)E_Usage_zone.Creche_garderie_pouponniere,i,j] = 0.5 ;
						F_cor_sem[(Int32)E_Usage_zone.Ecole_primaire,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_jour,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_nuit,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Gymnase_sportif_scolaire,i,j] =  0 ;

                        if ((j ==3)||(j ==4))
						{
							F_cor_sem[(Int32)E_Usage_zone.Universite,i,j] = 0.1 ;
						}
					}			
					
					// Month 8 lowers dwellings to 0.95 and halves Bureaux and
					// Creche_garderie_pouponniere. It zeroes the school-type usages and sets
					// Residence_etudiante to 0.75 and Foyer_jeunes_travailleurs to 0.5. The nested
					// ifs then adjust weeks 1, 2 and 5.
					if (i == 8)
					{
						F_cor_sem[(Int32)E_Usage_zone.Maison_individuelle,i,j] = 0.95 ;
						F_cor_sem[(Int32)E_Usage_zone.Logements_collectifs,i,j] = 0.95 ;
						F_cor_sem[(Int32)E_Usage_zone.Creche_garderie_pouponniere,i,j] = 0.5 ;
						F_cor_sem[(Int32)E_Usage_zone.Ecole_primaire,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Bureaux,i,j] = 0.5 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_jour,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_nuit,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Gymnase_sportif_scolaire,i,j] =	0 ;
						F_cor_sem[(Int32)E_Usage_zone.Residence_etudiante,i,j] = 0.75 ;
						F_cor_sem[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs,i,j] =	0.5 ;
						
						// In weeks 1 and 2 of month 8, dwellings get a factor of 0, so their
						// hourly need is 0 throughout those weeks. Universite gets 0.1 in the same
						// weeks and stays at 1 in weeks 3 to 5.
						if ((j==1)||(j ==2))
						{
							F_cor_sem[(Int32)E_Usage_zone.Maison_individuelle,i,j] = 0 ;
							F_cor_sem[(Int32)E_Usage_zone.Logements_collectifs,i,j] = 0 ;
							F_cor_sem[(Int32)E_Usage_zone.Universite,i,j] = 0.1 ;
						}

						// In week 5 of month 8 these usages go back to 1. The closure block below
						// runs afterwards in the same iteration and writes its own values for the
						// usages it lists in every week 5.
						if (j == 5)
						{
							F_cor_sem[(Int32)E_Usage_zone.Bureaux,i,j] = 1 ;
							F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_jour,i,j] = 1 ;
							F_cor_sem[(Int32)E_Usage_zone.Residence_etudiante,i,j] = 1 ;
							F_cor_sem[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs,i,j] = 1 ;
						}
					}

					// Weeks 4 and 5 of month 12 zero dwellings and Gymnase_municipal_privee. They
					// halve Bureaux, Universite, Residence_etudiante and
					// Foyer_jeunes_travailleurs.
					if (i == 12)
					{
						if ((j ==4)||(j ==5))
						{
							F_cor_sem[(Int32)E_Usage_zone.Maison_individuelle,i,j] = 0 ;
							F_cor_sem[(Int32)E_Usage_zone.Logements_collectifs,i,j] = 0 ;

							F_cor_sem[(Int32)E_Usage_zone.Gymnase_municipal_privee,i,j] =  0 ;
							F_cor_sem[(Int32)E_Usage_zone.Bureaux,i,j] = 0.5 ;
							F_cor_sem[(Int32)E_Usage_zone.Universite,i,j] = 0.5 ;
							F_cor_sem[(Int32)E_Usage_zone.Residence_etudiante,i,j] = 0.5 ;
							F_cor_sem[(Int32)E_Usage_zone.Foyer_jeunes_travailleurs,i,j] =  0.5 ;
						}
					}
					
					// These are closure weeks for the school-type usages: month 1 week 1, month 10
					// week 4, month 12 weeks 4 and 5, and week 5 of every month, because j == 5
					// stands alone in the condition. Crèches go to 0.5 and the others to 0. Only
					// the next block runs after it, so its values are final for the weeks it
					// matches.
					if (((i == 1)&&(j == 1))||((i == 10)&&(j == 4))||(j == 5)||
					((i == 12)&&((j == 4)||(j == 5))))
					{
						F_cor_sem[(Int32)E_Usage_zone.Creche_garderie_pouponniere,i,j] =  0.5 ;
						F_cor_sem[(Int32)E_Usage_zone.Ecole_primaire,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_jour,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_nuit,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Gymnase_sportif_scolaire,i,j] = 0 ;
					}
					
					// A second set of closure weeks with the same values: month 2 weeks 1 and 2,
					// and month 4 weeks 2 and 3.
					if (((i == 2)&&((j == 1)||(j == 2)))||
					((i == 4)&&((j == 2)||(j == 3))))
					{
						F_cor_sem[(Int32)E_Usage_zone.Creche_garderie_pouponniere,i,j] = 0.5 ;
						F_cor_sem[(Int32)E_Usage_zone.Ecole_primaire,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_1_repas_jour_5_7,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Restauration_scolaire_3_repas_jour_5_7,i,j] =  0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_jour,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Secondaire_partie_nuit,i,j] = 0 ;
						F_cor_sem[(Int32)E_Usage_zone.Gymnase_sportif_scolaire,i,j] = 0 ;
					}
				}
			}
        }
        #endregion

        #region << Methodes Publiques >>
        /// <summary>
        ///Méthode pour calculer le besoin d'ECS pour une heure donnée
        /// </summary> 
        /// <param name="heure">Numero d'heure 0-23</param>
        /// <param name="jour">jour</param>
        /// <param name="semaine">semaine</param>
        /// <param name="mois">mois</param>
        /// <returns>Besoin de chaleur à l'heure donnée en Wh</returns>
        public Double Calcul_besoin_ECS(Int32 heure, Int32 jour, Int32 semaine, Int32 mois)
        {
            // The reset is needed because the hourly contributions are added with +=. Without it,
            // each call would also return the totals of all earlier calls.
            this.Vuw_hor_corr = 0;

            // With no groups, or only groups without emitters, the loops do nothing and the method
            // returns 0.
            for (Int32 gr = 0; gr < Groupe_Collection.Count; gr++)
            {
                for (Int32 em = 0; em < Groupe_Collection[gr].Emetteur_ECS_Collection.Count; em++)
                {
                    // The weekly volume and the correction do not depend on the time arguments,
                    // yet they are recomputed on every call, and for dwelling groups this also
                    // rewrites the emitter's Nu_gr_em_e. Both must run before
                    // Calcul_besoin_hor_corr. That method reads Vuw_hebdo and Corr_e at the same
                    // [gr, em] and would otherwise use the previous call's values or 0.
                    Calcul_besoin_hebdo(em, gr);
                    Emission_corr(em, gr);
                    // Worked trace: a collective-housing emitter with Vuw_hebdo 8000 and Corr_e
                    // 0.96, on day 1 at hour 8 in week 1 of month 1, adds 8000 × 0.96 × 0.028 ×
                    // 1.05 = 225.792 to the total.
                    Calcul_besoin_hor_corr(em, gr,Groupe_Collection[gr].Usage, heure, jour, semaine, mois);
                }
            }
            return this.Vuw_hor_corr;
        }
        #endregion

        #region << Methodes Privées >>
        /// <summary>
        /// Weekly volume for one emitter. For the two dwelling usages it first derives Nu_gr_em_e
        /// from the area per dwelling, writes it back onto the emitter, and sets the matching
        /// a_gr_em entry. For every other usage, Nu_gr_em_e is read as the emitter already holds
        /// it. The result goes to Vuw_hebdo[gr, em].
        /// </summary>
        private void Calcul_besoin_hebdo(Int32 em, Int32 gr)
        {
            Double A_lgt = 0;
            Double Coef_int = 0;
                        
            // Other usages skip both branches, and only the final product below applies to them.
            if (Groupe_Collection[gr].Usage == E_Usage_zone.Maison_individuelle )
            {
                A_lgt = Groupe_Collection[gr].SHAB;
           
                // Area per dwelling for this emitter: the group's SHAB scaled by Rat_em_e and
                // divided by Nb_lgt_gr_em_e. Example: SHAB 60, Rat_em_e 1 and one dwelling give
                // 60.
                A_lgt_em_e[gr, em] =
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Rat_em_e *
                    A_lgt / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;

                // A piecewise coefficient with no jumps. It is 1 up to 30, then a straight line
                // from 1 at 30 to 1.75 at 70, then 0.025 × area, which is also 1.75 at 70. For an
                // area of 60: 1.75 − 0.01875 × 10 = 1.5625.
                if (A_lgt_em_e[gr, em] <= 30)
                    Coef_int = 1;
                else if (A_lgt_em_e[gr, em] >= 70)
                    Coef_int = 0.025 * A_lgt_em_e[gr, em];
                else
                    Coef_int = 1.75 - 0.01875 * (70 - A_lgt_em_e[gr, em]);

                // Above 1.75, only 30% of the excess counts. An area of 100 gives Coef_int 2.5 and
                // a multiplier of 1.75 + 0.3 × 0.75 = 1.975. Below 1.75, Coef_int is used as is,
                // so the area-60 example gives Nu_gr_em_e = 1.5625 × Nb_lgt_gr_em_e.
                if (Coef_int < 1.75)
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e =
                        Coef_int * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                else
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e = (1.75 + 0.3 * (Coef_int - 1.75)) *
                        Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;

                // The ratio is capped at 500 and uses the whole SHAB, not the per-dwelling area.
                // With SHAB 60 and one dwelling, 40 × 60 / 1.5625 = 1536 is capped to 500. With
                // SHAB 10, Coef_int is 1, Nu_gr_em_e is 1 and the ratio is 400.
                a_gr_em[1] = Math.Min(500, 40 * A_lgt / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e);
            }
            else if (Groupe_Collection[gr].Usage == E_Usage_zone.Logements_collectifs)
            {
                
                // Same method as for houses, with lower breakpoints and a steeper slope.
                A_lgt = Groupe_Collection[gr].SHAB;
                A_lgt_em_e[gr, em] =
                   Groupe_Collection[gr].Emetteur_ECS_Collection[em].Rat_em_e * A_lgt /
                        Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;


                // Breakpoints are 10 and 50: 1 up to 10, a line from 1 to 1.75 between 10 and 50,
                // then 0.035 × area, which is 1.75 at 50. Example: SHAB 1000 over 20 dwellings
                // with Rat_em_e 1 gives an area of 50. That exact value takes the 0.035 branch,
                // giving Coef_int 1.75, which is not below 1.75, so Nu_gr_em_e = 1.75 × 20 = 35.
                if (A_lgt_em_e[gr, em] <= 10)
                    Coef_int = 1;
                else if (A_lgt_em_e[gr, em] >= 50)
                    Coef_int = 0.035 * A_lgt_em_e[gr, em];
                else
                    Coef_int = 1.75 - 0.01875 * (50 - A_lgt_em_e[gr, em]);

                if (Coef_int < 1.75)
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e =
                        Coef_int * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;
                else
                    Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e = (1.75 + 0.3 * (Coef_int - 1.75)) *
                        Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nb_lgt_gr_em_e;

                // For SHAB 1000 and Nu_gr_em_e 35, 40 × 1000 / 35 ≈ 1142.9 is capped to 500. For
                // SHAB 200 over 20 dwellings the area is 10, Nu_gr_em_e is 20 and the ratio is
                // 400.
                a_gr_em[2] = Math.Min(500, 40 * A_lgt / Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e);
            }

            // Reads a_gr_em at the group's usage, so for dwellings it picks up the value just
            // written above for this emitter. Example: 400 × 20 = 8000. A usage whose a_gr_em
            // entry is 0, or an emitter whose Nu_gr_em_e is 0, gives a weekly volume of 0.
            Vuw_hebdo[gr,em] =
                a_gr_em[(Int32)Groupe_Collection[gr].Usage] *
                        Groupe_Collection[gr].Emetteur_ECS_Collection[em].Nu_gr_em_e;
        } 
        
        /// <summary>
        /// Computes both partial corrections for the emitter, then picks the final one. It does not
        /// depend on the weekly volume, but Calcul_besoin_hor_corr needs the Corr_e it stores.
        /// </summary>
        private void Emission_corr(Int32 em, Int32 gr)
        {
            // Example: half thermostatic and half timed fittings give 1 − (0.05 × 0.5 + 0.07 ×
            // 0.5) = 0.94. All thermostatic gives 0.95, and all timed gives 0.93.
            Corr_em_e[gr,em] =
                      1 - (0 * Groupe_Collection[gr].Emetteur_ECS_Collection[em].Part_em_e_autre + 0.05 * 
                       Groupe_Collection[gr].Emetteur_ECS_Collection[em].Part_em_e_mit_thermo + 0.07 * 
                       Groupe_Collection[gr].Emetteur_ECS_Collection[em].Part_em_e_tempo);

            // Indexes Rat_douches_bains by usage and Gain_app_e by App_ecs. An App_ecs value above
            // 4 or a usage above 38 throws IndexOutOfRangeException.
            Corr_app_em_e[gr,em] = 1 - Rat_douches_bains[(Int32)Groupe_Collection[gr].Usage] *
                Gain_app_e[(Int32)Groupe_Collection[gr].Emetteur_ECS_Collection[em].App_ecs];

            // An Id_corr of 0 selects the computed product, for example 0.96 × 0.94 = 0.9024. Any
            // other value uses Corr_util and ignores both computed factors, although they are
            // still stored.
            if (Groupe_Collection[gr].Emetteur_ECS_Collection[em].Id_corr == 0)
            {
                Corr_e[gr,em] = Corr_app_em_e[gr,em] * Corr_em_e[gr,em];
            }
            else
                Corr_e[gr,em] = Groupe_Collection[gr].Emetteur_ECS_Collection[em].Corr_util;
        }
        
        /// <summary>
        /// Adds one emitter's share of the hour to Vuw_hor_corr. The usage argument selects the
        /// rows of both profile tables.
        /// </summary>
        private void Calcul_besoin_hor_corr(Int32 em, Int32 gr, E_Usage_zone usage_zone, Int32 heure, Int32 jour, Int32 semaine, Int32 mois)
        {
            // The hourly factor is Ah by day and hour times F_cor_sem by month and week. If either
            // is 0 for this usage, as on day 7 for Hopital_partie_jour, the contribution is 0. The
            // argument order differs between the two tables: jour before heure, mois before
            // semaine.
            Vuw_hor_corr += Vuw_hebdo[gr,em] * Corr_e[gr,em] * Ah[(Int32)usage_zone,jour, heure] * F_cor_sem[(Int32)usage_zone,mois,semaine];            
        } 
        #endregion
        #endregion

        #region "Propriétés"
        /// <summary>
        /// The list may be replaced between calls. The result arrays are indexed by position in
        /// this list, so it can hold at most 100 groups, each with at most 3 emitters.
        /// </summary>
        public List<Groupe_ECS> Groupe_Collection { get; set; }

        #endregion

        #region << Enumeration >>
        /// <summary>
        /// Type appareil sanitaire utilisation ECS
        /// </summary>
        public enum E_Type_Appareil_Sanit
        {
            /// <summary>
            /// "Sans_objet"
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,

            /// <summary>
            /// "Douche seule"
            /// </summary>
            [XmlEnum("1"),RentaRo_Enum("Douche Seule")]
            Douche_Seule = 1,

            /// <summary>
            /// "Baignoire Sabot"
            /// </summary>
            [XmlEnum("2"),RentaRo_Enum("Baignoire Sabot")]
            Baignoire_Sabot = 2,

            /// <summary>
            /// "Baignoire Standard "
            /// </summary>
            [XmlEnum("3"),RentaRo_Enum("Baignoire Standard")]
            Baignoire_Standard = 3,

            /// <summary>
            /// "Grande Baignoire"
            /// </summary>
            [XmlEnum("4"),RentaRo_Enum("Grande Baignoire")]
            Grande_Baignoire = 4,
        }

        /// <summary>
        /// Type de zone
        /// </summary>
        public enum E_Usage_zone
        {
            /// <summary>
            /// "Sans_objet"
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,

            /// <summary>
            /// "Maison individuelle"
            /// </summary>
            [XmlEnum("1"),RentaRo_Enum("Maison individuelle")]
            Maison_individuelle = 1,

           /// <summary>
            /// "Logements collectifs"
           /// </summary>
            [XmlEnum("2"),RentaRo_Enum("Logements collectifs")]
            Logements_collectifs = 2,
            
            /// <summary>
            /// "Crèche garderie pouponnière"
           /// </summary>
            [XmlEnum("3"),RentaRo_Enum("Creche garderie pouponniere")]
            Creche_garderie_pouponniere = 3,

            /// <summary>
            /// "Ecole primaire"
           /// </summary>
            [XmlEnum("4"),RentaRo_Enum("Ecole primaire")]
            Ecole_primaire = 4,

            /// <summary>
            /// "Secondaire partie jour"
            /// </summary>
            [XmlEnum("5"),RentaRo_Enum("Secondaire partie jour")]
            Secondaire_partie_jour = 5,

            /// <summary>
            /// "Secondaire partie nuit"
           /// </summary>
            [XmlEnum("6"),RentaRo_Enum("Secondaire partie nuit")]
            Secondaire_partie_nuit = 6,

            /// <summary>
            /// "Université"
           /// </summary>
            [XmlEnum("7"),RentaRo_Enum("Universite")]
            Universite = 7,

            /// <summary>
            /// "Foyer jeunes travailleurs"
           /// </summary>
            [XmlEnum("8"),RentaRo_Enum("Foyer jeunes travailleurs")]
            Foyer_jeunes_travailleurs = 8,

            /// <summary>
            /// "Hôtel 1 étoile partie nuit"
            /// </summary>
            [XmlEnum("10"),RentaRo_Enum("Hotel 1 etoile partie nuit")]
            Hotel_1_etoile_partie_nuit = 10,

            /// <summary>
            /// "Hôtel 2 étoile partie nuit"
           /// </summary>
            [XmlEnum("11"),RentaRo_Enum("Hotel 2 etoile partie nuit")]
            Hotel_2_etoile_partie_nuit = 11,

            /// <summary>
            /// "Hôtel 3 étoile partie nuit"
           /// </summary>
            [XmlEnum("12"),RentaRo_Enum("Hotel 3 etoile partie nuit")]
            Hotel_3_etoile_partie_nuit = 12,

            /// <summary>
            /// "Hôtel 4 étoile partie nuit"
           /// </summary>
            [XmlEnum("13"),RentaRo_Enum("Hotel 4 etoile partie nuit")]
            Hotel_4_etoile_partie_nuit = 13,

            /// <summary>
            /// "Hôtel 1-2 étoile partie jour"
           /// </summary>
            [XmlEnum("14"),RentaRo_Enum("Hotel 1_2 etoile partie jour")]
            Hotel_1_2_etoile_partie_jour = 14,

            /// <summary>
            /// "Hôtel 3-4 étoile partie jour"
           /// </summary>
            [XmlEnum("15"),RentaRo_Enum("Hotel 3_4 etoile partie jour")]
            Hotel_3_4_etoile_partie_jour = 15,

            /// <summary>
            /// "Bureaux"
           /// </summary>
            [XmlEnum("16"),RentaRo_Enum("Bureaux")]
            Bureaux = 16,

            /// <summary>
            /// "Restauration Continue"
           /// </summary>
            [XmlEnum("17"),RentaRo_Enum("Restauration continue")]
            Restauration_continue = 17,

            /// <summary>
            /// "Restauration 1 Repas Jour 5-7"
           /// </summary>
            [XmlEnum("18"),RentaRo_Enum("Restauration 1 Repas Jour 5_7")]
            Restauration_1_Repas_Jour_5_7 = 18,

            /// <summary>
            /// "Restauration 2 repas jour 7-7"
           /// </summary>
            [XmlEnum("19"),RentaRo_Enum("Restauration 2 repas jour 7_7")]
            Restauration_2_repas_jour_7_7 = 19,

            /// <summary>
            /// "Restauration 2 repas jour 6-7"
           /// </summary>
            [XmlEnum("20"),RentaRo_Enum("Restauration 2 repas jour 6_7")]
            Restauration_2_repas_jour_6_7 = 20,

            /// <summary>
            /// "Centre commercial / magasin ZI"
           /// </summary>
            [XmlEnum("22"),RentaRo_Enum("Centre commercial magasin ZI")]
            Centre_commercial_magasin_ZI = 22,

            /// <summary>
            /// "Gymnase sportif scolaire"
           /// </summary>
            [XmlEnum("24"),RentaRo_Enum("Gymnase sportif scolaire")]
            Gymnase_sportif_scolaire = 24,

            /// <summary>
            /// "Résidence Médicalisée"
           /// </summary>
            [XmlEnum("26"),RentaRo_Enum("Residence medicalisee")]
            Residence_medicalisee = 26,

            /// <summary>
            /// "Hôpital partie nuit"
           /// </summary>
            [XmlEnum("27"),RentaRo_Enum("Hopital partie nuit")]
            Hopital_partie_nuit = 27,

            /// <summary>
            /// "Hôpital partie jour"
           /// </summary>
            [XmlEnum("28"),RentaRo_Enum("Hopital partie jour")]
            Hopital_partie_jour = 28,

            /// <summary>
            /// "Aerogare"
           /// </summary>
            [XmlEnum("29"),RentaRo_Enum("Aerogare")]
            Aerogare = 29,

            /// <summary>
            /// "Résidence étudiante"
           /// </summary>
            [XmlEnum("30"),RentaRo_Enum("Residence etudiante")]
            Residence_etudiante = 30,

            /// <summary>
            /// "Industrie 3_8 7j_7j"
           /// </summary>
            [XmlEnum("32"),RentaRo_Enum("Industrie 3_8 7j_7j")]
            Industrie_3_87j_7j = 32,

            /// <summary>
            /// "Industrie 8-18"
           /// </summary>
            [XmlEnum("33"),RentaRo_Enum("Industrie 8_18")]
            Industrie_8_18 = 33,

            /// <summary>
            /// "Tribunal"
           /// </summary>
            [XmlEnum("34"),RentaRo_Enum("Tribunal")]
            Tribunal = 34,

            /// <summary>
            /// "Gymnase municipal privee"
           /// </summary>
            [XmlEnum("36"),RentaRo_Enum("Gymnase municipal privee")]
            Gymnase_municipal_privee = 36,

            /// <summary>
            /// "Restauration Scolaire 1 repas jour 5-7"
           /// </summary>
            [XmlEnum("37"),RentaRo_Enum("Restauration scolaire 1 repas jour 5_7")]
            Restauration_scolaire_1_repas_jour_5_7 = 37,

            /// <summary>
            /// "Restauration Scolaire 3 repas jour 5-7"
           /// </summary>
            [XmlEnum("38"),RentaRo_Enum("Restauration Scolaire 3 repas jour 5_7")]
            Restauration_scolaire_3_repas_jour_5_7 = 38,
        }
        #endregion
    }
}
