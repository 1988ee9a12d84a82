/*
 * Adds one group's final consumption results into its zone's RT output, weighted by the group's
 * share of the zone area. Monthly series, annual totals per use and per energy carrier, final
 * energy and hot water needs all go through the same ratio. Ventilation air-change rates are
 * copied as averages from the engine output. Everything except the rates and O_Cep_spe_annuel is
 * accumulated with +=, so the zone fields must start at zero, and calling this again for the same
 * group counts it twice.
 */
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Zone;
using RT2012.Sortie.RT_Data_Sortie_C;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Classe réalisant les calculs spécifiques aux postes Cepmax / Bbiom_max
    /// </summary>
    internal static class PostPro_RT_Calcul_Zone_C
    {
        public static void Post_Traitement_Final(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C,
                                                 COMETH_Data_Sortie_Zone aData_Sortie_Zone_C,
                                                 RT_Data_Sortie_Groupe_C aRTData_Sortie_Groupe_C)
        {
            // Ventilation entries are matched by position, so the RT collection and the engine's
            // Data_Ventilation_Mecanique_Sortie_Collection must list the same units in the same
            // order, and the engine list must be at least as long.
            for (int i = 0; i < aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Count; i++)
            {
                // Each unit's rate is the mean over all stored time steps, computed with LINQ
                // Average, and it overwrites any earlier value.
                aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN = aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i].Taux_AN.Average();
            }
            // The ratio is the group's Shon_RT over the zone's Shon_RT. Example: with group 200
            // and zone 500, the ratio is 0.4, so a group Cep of 100 adds 40 to the zone. If every
            // group of the zone is added this way, the zone figure becomes the Shon-weighted mean
            // of the group figures. A zone Shon_RT of zero makes the ratio infinite or NaN.
            double aRatio = aRTData_Sortie_Groupe_C.O_Shon_RT / aRT_Data_Sortie_Zone_C.O_Shon_RT;
            // The indexes 0 to 11 cover the twelve monthly values of each series, and the same
            // month index is used on the group and zone sides.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Zone_C.O_Cep_ch_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_ch_mois[i].Valeur * aRatio;
                aRT_Data_Sortie_Zone_C.O_Cep_fr_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_fr_mois[i].Valeur * aRatio;
                aRT_Data_Sortie_Zone_C.O_Cep_ecs_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_ecs_mois[i].Valeur * aRatio;
                aRT_Data_Sortie_Zone_C.O_Cep_ecl_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_ecl_mois[i].Valeur * aRatio;
                aRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_aux_ventilateur_mois[i].Valeur * aRatio;
                aRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_aux_distribution_mois[i].Valeur * aRatio;
                aRT_Data_Sortie_Zone_C.O_B_Ecs_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_B_Ecs_mois[i].Valeur * aRatio;
            }
            // These are the annual primary energy totals split by use (heating, cooling, hot
            // water) and by carrier: gas, fuel oil, coal, wood, electricity and district heat.
            // Lighting and auxiliaries appear only under electricity.
            aRT_Data_Sortie_Zone_C.O_Cep_ch_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_gaz_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_gaz_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_fioul_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_fioul_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_charbon_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_charbon_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_bois_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_bois_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_bois_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecl_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecl_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_auxv_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_auxv_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_auxs_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_auxs_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel * aRatio;

            // These are the annual primary energy totals per use, followed by final energy (Cef)
            // per use.
            aRT_Data_Sortie_Zone_C.O_Cep_annuel += aRTData_Sortie_Groupe_C.O_Cep_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_ecl_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecl_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_annuel += aRTData_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_annuel += aRTData_Sortie_Groupe_C.O_Cep_aux_distribution_annuel * aRatio;
            // This copies the accumulated O_Cep_annuel, so it must come after the addition above
            // to include this group. It is an assignment, not a sum, so it always mirrors the zone
            // total.
            aRT_Data_Sortie_Zone_C.O_Cep_spe_annuel = aRT_Data_Sortie_Zone_C.O_Cep_annuel;
            aRT_Data_Sortie_Zone_C.O_Cef_annuel += aRTData_Sortie_Groupe_C.O_Cef_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_ch_annuel += aRTData_Sortie_Groupe_C.O_Cef_ch_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_fr_annuel += aRTData_Sortie_Groupe_C.O_Cef_fr_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_ecs_annuel += aRTData_Sortie_Groupe_C.O_Cef_ecs_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_ecl_annuel += aRTData_Sortie_Groupe_C.O_Cef_ecl_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_aux_ventilateur_annuel += aRTData_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_aux_distribution_annuel += aRTData_Sortie_Groupe_C.O_Cef_aux_distribution_annuel * aRatio;

            // These are the annual totals per energy carrier, in primary and then final energy.
            aRT_Data_Sortie_Zone_C.O_Cep_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_charbon_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_bois_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_fioul_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_gaz_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cep_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_reseau_chaleur_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cef_charbon_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_bois_annuel += aRTData_Sortie_Groupe_C.O_Cef_bois_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_annuel += aRTData_Sortie_Groupe_C.O_Cef_elec_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cef_fioul_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cef_gaz_annuel * aRatio;
            aRT_Data_Sortie_Zone_C.O_Cef_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel * aRatio;

            // The annual hot water need is weighted like every other figure.
            aRT_Data_Sortie_Zone_C.O_B_Ecs_annuel += aRTData_Sortie_Groupe_C.O_B_Ecs_annuel * aRatio;
        }
    }
}
