/*
 * Turns per-zone and per-timestep simulation outputs into building-level figures in two phases.
 * Post_Traitement_Horaire is called once per simulated timestep. It adds the building's
 * photovoltaic production for that step to the current month's bucket, and it gives each zone a
 * share of that step's production in proportion to the zone's floor area. Post_Traitement_Final
 * runs after the last timestep. It converts the accumulated monthly PV sums from Wh to kWh per m²,
 * derives each zone's other-use consumptions, and folds every zone's annual and monthly results
 * into the building through area-weighted sums. All state lives in the output objects passed in,
 * and the final step divides values in place, so it must run exactly once, after all hourly calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Sortie.RT_Data_Sortie_C;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Zone;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Constantes;


namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Declares no fields of its own, so results exist only in the output objects handed to its two
    /// methods.
    /// </summary>
    class PostPro_RT_Calcul_Batiment_C : COMETH.COMETH_Objet
    {
        /// <summary>
        /// Reads the current month and timestep from Cadenceur, so it must be called while the
        /// simulation clock points at the step being processed.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment)
        {
            // IMOIS is 1-based while the monthly arrays are 0-based: month 3 maps to slot 2.
            int lIndex_mois = (int)Cadenceur.IMOIS.Valeur - 1;
            int lT_Simul = Cadenceur.T_Simul.Valeur;

            // Adds the raw Wh value, without converting it, so each month bucket grows over the
            // month's timesteps; Post_Traitement_Final converts the total afterwards.
            aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_mois[lIndex_mois].Valeur += aData_Sortie_Batiment.O_Ef_Pro_PV[lT_Simul];

            foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                // Pairs each RT zone with the engine zone that has the same Index. Find returns
                // null when there is no match, so every RT zone needs a counterpart, or the next
                // line fails.
                COMETH_Data_Sortie_Zone lData_Sortie_Zone = aData_Sortie_Batiment.Data_Sortie_Zone_Collection.Find(i => i.Index == lRT_Data_Sortie_Zone_C.Index);

                // Overwrites this timestep's slot with an area share of the building production:
                // 500 Wh for a 40 m² zone in a 200 m² building gives 500 × 40 / 200 = 100 Wh. A
                // building O_Shon_RT of zero makes the division yield an infinity or NaN.
                lData_Sortie_Zone.O_Ef_Pro_PV[lT_Simul] = aData_Sortie_Batiment.O_Ef_Pro_PV[lT_Simul] * lRT_Data_Sortie_Zone_C.O_Shon_RT / aRT_Data_Sortie_Batiment_C.O_Shon_RT;
            }
        }

        /// <summary>
        /// Uses the zone list passed as aRT_Data_Sortie_Zone_C_Collection, not the building's own
        /// Data_Sortie_Zone_C_Collection that the hourly step walks.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment, List<RT_Data_Sortie_Zone_C> aRT_Data_Sortie_Zone_C_Collection)
        {
            // Divisor that turns a Wh total into kWh per m² of building area: with O_Shon_RT =
            // 200, it is 200 000, so a month of 4 000 000 Wh becomes 20 kWh/m².
            double l_UNT_EF_TO_KWH_M2 = 1000 * aRT_Data_Sortie_Batiment_C.O_Shon_RT; // Pour passer de Wh à kWh/m2.an

            for (int lIndex_mois = 0; lIndex_mois < 12; lIndex_mois++)
            {
                // Divides in place, so running this method a second time would divide the monthly
                // values again.
                aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_mois[lIndex_mois].Valeur = aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_mois[lIndex_mois].Valeur / l_UNT_EF_TO_KWH_M2;
                // Must come after the line above, because it reads the already converted
                // final-energy value and scales it by the electricity primary-energy coefficient.
                aRT_Data_Sortie_Batiment_C.O_ep_Pro_PV_mois[lIndex_mois].Valeur = aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_mois[lIndex_mois].Valeur * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);

                // The annual totals use +=, so they build on whatever value the fields held before
                // this loop.
                aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_annuel += aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_mois[lIndex_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_ep_Pro_PV_annuel += aRT_Data_Sortie_Batiment_C.O_ep_Pro_PV_mois[lIndex_mois].Valeur;

                // Project PV monthly values get the same in-place conversion and are summed into
                // their own annual total.
                aRT_Data_Sortie_Batiment_C.O_ef_pro_PV_projet_mois[lIndex_mois].Valeur = aRT_Data_Sortie_Batiment_C.O_ef_pro_PV_projet_mois[lIndex_mois].Valeur / l_UNT_EF_TO_KWH_M2;
                aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_projet_annuel += aRT_Data_Sortie_Batiment_C.O_ef_pro_PV_projet_mois[lIndex_mois].Valeur;

                // Total PV monthly values follow the same convert-then-sum pattern.
                aRT_Data_Sortie_Batiment_C.O_ef_PV_tot_mois[lIndex_mois].Valeur = aRT_Data_Sortie_Batiment_C.O_ef_PV_tot_mois[lIndex_mois].Valeur / l_UNT_EF_TO_KWH_M2;
                aRT_Data_Sortie_Batiment_C.O_ef_PV_tot_annuel += aRT_Data_Sortie_Batiment_C.O_ef_PV_tot_mois[lIndex_mois].Valeur;
            }

            foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Zone_C_Collection)
            {
                // Assigns rather than adds. It takes the LINQ Sum of the typology's
                // other-equipment consumption series, divides by 1000, then divides by the zone
                // area: a sum of 2 000 000 over 100 m² gives 20.
                lRT_Data_Sortie_Zone_C.O_Cef_us_mob_annuel = lRT_Data_Sortie_Zone_C.Typologie.Consommation_autres_equipements.Sum() / 1000 / lRT_Data_Sortie_Zone_C.O_Shon_RT;

                // Adds the lift and parking consumptions to the value already held, so calling
                // this method again would add them twice.
                lRT_Data_Sortie_Zone_C.O_Cef_us_immob_annuel += lRT_Data_Sortie_Zone_C.O_Cef_asc + lRT_Data_Sortie_Zone_C.O_Cef_park;

                // Must follow the two lines above, because it stores their sum in matrix cell [6,
                // 9]. The second zone loop then adds that cell into the building matrix.
                lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9] = lRT_Data_Sortie_Zone_C.O_Cef_us_immob_annuel + lRT_Data_Sortie_Zone_C.O_Cef_us_mob_annuel;

                // Multiplies each per-m² zone value by its zone area to get an absolute amount;
                // the divisions after the loop turn the sum back into a per-m² mean.
                aRT_Data_Sortie_Batiment_C.O_Cef_AUE_annuel += lRT_Data_Sortie_Zone_C.O_Cef_AUE_annuel * lRT_Data_Sortie_Zone_C.O_Shon_RT;
                aRT_Data_Sortie_Batiment_C.O_Cef_us_mob_annuel += lRT_Data_Sortie_Zone_C.O_Cef_us_mob_annuel * lRT_Data_Sortie_Zone_C.O_Shon_RT;
                // Worked example: zones at 20 kWh/m² over 100 m² and 10 kWh/m² over 300 m² sum to
                // 2000 + 3000 = 5000, which becomes 12.5 after dividing by a 400 m² building.
                aRT_Data_Sortie_Batiment_C.O_Cef_us_immob_annuel += lRT_Data_Sortie_Zone_C.O_Cef_us_immob_annuel * lRT_Data_Sortie_Zone_C.O_Shon_RT;
            }

            aRT_Data_Sortie_Batiment_C.O_Cef_AUE_annuel /= aRT_Data_Sortie_Batiment_C.O_Shon_RT;
            aRT_Data_Sortie_Batiment_C.O_Cef_us_mob_annuel /= aRT_Data_Sortie_Batiment_C.O_Shon_RT;
            aRT_Data_Sortie_Batiment_C.O_Cef_us_immob_annuel /= aRT_Data_Sortie_Batiment_C.O_Shon_RT;

            foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Zone_C_Collection)
            {
                // Zone weight within the building: a 100 m² zone in a 400 m² building contributes
                // 0.25 of its per-m² values to every weighted sum below.
                double l_Coef_Ponderation_Surface = lRT_Data_Sortie_Zone_C.O_Shon_RT / aRT_Data_Sortie_Batiment_C.O_Shon_RT;

                // Spreads each zone's twelve monthly values into the building arrays with the same
                // weight, adding to what those arrays already hold.
                for (int lIndex_mois = 0; lIndex_mois < 12; lIndex_mois++)
                {
                    aRT_Data_Sortie_Batiment_C.O_Cep_ch_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_Cep_ch_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_Cep_fr_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_Cep_fr_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_Cep_ecs_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_Cep_ecs_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_Cep_ecl_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_Cep_ecl_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;

                    // Monthly need figures (B) are weighted exactly like the consumption figures
                    // above.
                    aRT_Data_Sortie_Batiment_C.O_B_Ecs_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_B_Ecs_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_B_Ch_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_B_Ch_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_B_Fr_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_B_Fr_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                    aRT_Data_Sortie_Batiment_C.O_B_Ecl_mois[lIndex_mois].Valeur += lRT_Data_Sortie_Zone_C.O_B_Ecl_mois[lIndex_mois].Valeur * l_Coef_Ponderation_Surface;
                }

                // Annual primary-energy consumptions, split by energy carrier and by use, are
                // added with the zone weight.
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_gaz_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_gaz_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_gaz_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_gaz_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_gaz_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_gaz_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_fioul_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_fioul_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_fioul_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_fioul_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_fioul_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_fioul_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_charbon_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_charbon_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_charbon_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_charbon_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_charbon_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_charbon_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_bois_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_bois_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_bois_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_bois_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_bois_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_bois_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecl_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecl_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_auxv_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_auxv_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_auxs_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_auxs_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_reseau_chaleur_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_reseau_chaleur_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_reseau_chaleur_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_reseau_chaleur_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_reseau_chaleur_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_reseau_chaleur_annuel * l_Coef_Ponderation_Surface;

                // The zone's overall O_Cep_annuel feeds the building's O_Cep_spe_annuel, so the
                // names differ between the two levels.
                aRT_Data_Sortie_Batiment_C.O_Cep_spe_annuel += lRT_Data_Sortie_Zone_C.O_Cep_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ch_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ch_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fr_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fr_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecs_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecs_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_ecl_annuel += lRT_Data_Sortie_Zone_C.O_Cep_ecl_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_annuel += lRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_annuel += lRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_annuel * l_Coef_Ponderation_Surface;

                // O_Cep_Max_spe is combined by weighted sum like the other figures, not by taking
                // a maximum.
                aRT_Data_Sortie_Batiment_C.O_Cep_Max_spe += lRT_Data_Sortie_Zone_C.O_Cep_Max_spe * l_Coef_Ponderation_Surface;

                // As with primary energy, the zone's O_Cef_annuel accumulates into the building's
                // O_Cef_spe_annuel.
                aRT_Data_Sortie_Batiment_C.O_Cef_spe_annuel += lRT_Data_Sortie_Zone_C.O_Cef_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_ch_annuel += lRT_Data_Sortie_Zone_C.O_Cef_ch_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_fr_annuel += lRT_Data_Sortie_Zone_C.O_Cef_fr_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_ecs_annuel += lRT_Data_Sortie_Zone_C.O_Cef_ecs_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_ecl_annuel += lRT_Data_Sortie_Zone_C.O_Cef_ecl_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_aux_ventilateur_annuel += lRT_Data_Sortie_Zone_C.O_Cef_aux_ventilateur_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_aux_distribution_annuel += lRT_Data_Sortie_Zone_C.O_Cef_aux_distribution_annuel * l_Coef_Ponderation_Surface;

                // Per-carrier annual totals, all uses together, in primary energy and then in
                // final energy below.
                aRT_Data_Sortie_Batiment_C.O_Cep_charbon_annuel += lRT_Data_Sortie_Zone_C.O_Cep_charbon_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_bois_annuel += lRT_Data_Sortie_Zone_C.O_Cep_bois_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cep_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_fioul_annuel += lRT_Data_Sortie_Zone_C.O_Cep_fioul_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_gaz_annuel += lRT_Data_Sortie_Zone_C.O_Cep_gaz_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cep_reseau_chaleur_annuel += lRT_Data_Sortie_Zone_C.O_Cep_reseau_chaleur_annuel * l_Coef_Ponderation_Surface;

                aRT_Data_Sortie_Batiment_C.O_Cef_charbon_annuel += lRT_Data_Sortie_Zone_C.O_Cef_charbon_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_annuel += lRT_Data_Sortie_Zone_C.O_Cef_bois_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_annuel += lRT_Data_Sortie_Zone_C.O_Cef_elec_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_annuel += lRT_Data_Sortie_Zone_C.O_Cef_fioul_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_annuel += lRT_Data_Sortie_Zone_C.O_Cef_gaz_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_chaleur_annuel += lRT_Data_Sortie_Zone_C.O_Cef_reseau_chaleur_annuel * l_Coef_Ponderation_Surface;

                // Annual needs are also combined with the area weight.
                aRT_Data_Sortie_Batiment_C.O_B_Ecs_annuel += lRT_Data_Sortie_Zone_C.O_B_Ecs_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_B_Ch_annuel += lRT_Data_Sortie_Zone_C.O_B_Ch_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_B_Fr_annuel += lRT_Data_Sortie_Zone_C.O_B_Fr_annuel * l_Coef_Ponderation_Surface;
                aRT_Data_Sortie_Batiment_C.O_B_Ecl_annuel += lRT_Data_Sortie_Zone_C.O_B_Ecl_annuel * l_Coef_Ponderation_Surface;

                // Matrix cells are added straight across zones, without the area coefficient the
                // scalar figures use. Rows 0 to 2 are copied for columns 0 to 8 and 10, and any
                // cell not listed keeps its building value.
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 0] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 0];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 0] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 0];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 0] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 0];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 1] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 1];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 1] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 1];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 1] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 1];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 2] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 2];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 2] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 2];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 2] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 2];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 3] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 3];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 3] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 3];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 3] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 3];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 4] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 4];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 4] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 4];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 4] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 4];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 5] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 5];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 5] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 5];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 5] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 5];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 8] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 8];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 8] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 8];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 8] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 8];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 7] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 7];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 7] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 7];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 7] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 7];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 6] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 6];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 6] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 6];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 6] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 6];

                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 10] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 10];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 10] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 10];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 10] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 10];

                // Column 9 is the only column copied across rows 0 to 6, so it includes cell [6,
                // 9] that the first zone loop set for each zone.
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[0, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 9];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[1, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 9];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[2, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 9];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[3, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[3, 9];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[4, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[4, 9];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[5, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[5, 9];
                aRT_Data_Sortie_Batiment_C.Matrice_Croise_Cons_EF.Matrice[6, 9] += lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9];

                // Added without area weighting, so the building value is a plain sum of the zone
                // values.
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_ts_us_annuel += lRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel;
            }
        }
    }
}
