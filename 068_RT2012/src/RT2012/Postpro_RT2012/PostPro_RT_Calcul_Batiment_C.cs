/*
 * Accumulates building-level results from simulation and zone data. Post_Traitement_Horaire reads
 * the current month and step from the global COMETH_Cadenceur and adds that step's photovoltaic
 * production to the building's monthly total. Post_Traitement_Final takes one zone and adds its
 * monthly and annual values to the building, each scaled by the zone's share of the building's
 * O_Shon_RT. To combine several zones, call it once per zone. Both methods add with +=, so each
 * result includes whatever the building fields held before the first call.
 */
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Moteur.Cadenceur;

using RT2012.Sortie.RT_Data_Sortie_C;

namespace RT2012.Postpro_RT2012
{
	static class PostPro_RT_Calcul_Batiment_C
	{
		/// <summary>
		/// Adds one simulation step to the monthly total. It must run exactly once per step: a
		/// skipped or repeated step changes that month's sum.
		/// </summary>
		public static void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment)
		{
			// IMOIS is treated as 1-based. A value of 3 gives index 2, so the step's production
			// lands in O_ef_Pro_PV_mois[2].
			int IMois = (int)COMETH_Cadenceur.get_Cadenceur().IMOIS.Valeur - 1;
			// T_Simul is used directly as the index into the per-step array Ef_O_Pro_PV, so it
			// must fall within that array's bounds.
			int step = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;
			
			aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_mois[IMois].Valeur += aData_Sortie_Batiment.Ef_O_Pro_PV[step];
		}
	
		/// <summary>
		/// Every zone value is multiplied by pond, the ratio of zone area to building area.
		/// Example: a 300 zone in a 1200 building gives pond 0.25, so a zone monthly value of 40
		/// adds 10. For zones of 300 and 900, the weights 0.25 and 0.75 sum to 1, and the building
		/// ends with the area-weighted average of the zone values. If the building O_Shon_RT is
		/// zero, the double division yields infinity or NaN, and that value spreads into every
		/// total.
		/// </summary>
		public static void Post_Traitement_Final(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C,COMETH_Data_Sortie_Batiment aData_Sortie_Batiment, RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C)
		{
				//ponderation des sorties mensuelles
			double pond = aRT_Data_Sortie_Zone_C.O_Shon_RT / aRT_Data_Sortie_Batiment_C.O_Shon_RT;
			// The loop has a fixed count of 12, so both the building and zone monthly arrays need
			// at least 12 entries.
			for (int Imois = 0; Imois < 12; Imois++)
			{
				aRT_Data_Sortie_Batiment_C.O_Cep_ch_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_Cep_ch_mois[Imois].Valeur * pond;
				aRT_Data_Sortie_Batiment_C.O_Cep_fr_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_Cep_fr_mois[Imois].Valeur * pond;
				aRT_Data_Sortie_Batiment_C.O_Cep_ecs_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_Cep_ecs_mois[Imois].Valeur * pond;
				aRT_Data_Sortie_Batiment_C.O_Cep_ecl_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_Cep_ecl_mois[Imois].Valeur * pond;
				aRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_mois[Imois].Valeur * pond;
				aRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_mois[Imois].Valeur * pond;
				aRT_Data_Sortie_Batiment_C.O_B_Ecs_mois[Imois].Valeur += aRT_Data_Sortie_Zone_C.O_B_Ecs_mois[Imois].Valeur * pond;
			}
			// Annual primary energy for heating, cooling and hot water, split by energy carrier.
			// Each carrier is weighted the same way as the monthly values.
			aRT_Data_Sortie_Batiment_C.O_Cep_ch_gaz_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_gaz_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_gaz_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_gaz_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_gaz_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_gaz_annuel * pond;
			
			aRT_Data_Sortie_Batiment_C.O_Cep_ch_fioul_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_fioul_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_fioul_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_fioul_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_fioul_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_fioul_annuel * pond;
			
			aRT_Data_Sortie_Batiment_C.O_Cep_ch_charbon_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_charbon_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_charbon_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_charbon_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_charbon_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_charbon_annuel * pond;
			
			aRT_Data_Sortie_Batiment_C.O_Cep_ch_bois_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_bois_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_bois_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_bois_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_bois_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_bois_annuel * pond;

			aRT_Data_Sortie_Batiment_C.O_Cep_ch_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecl_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecl_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_auxv_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_auxv_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_auxs_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_auxs_elec_annuel * pond;
			
			aRT_Data_Sortie_Batiment_C.O_Cep_ch_reseau_chaleur_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_reseau_chaleur_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_reseau_chaleur_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_reseau_chaleur_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_reseau_chaleur_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_reseau_chaleur_annuel * pond;
			

			// The building's O_Cep_spe_annuel takes the zone's O_Cep_annuel under a different
			// name. The per-use annual totals follow with the same weighting.
			aRT_Data_Sortie_Batiment_C.O_Cep_spe_annuel += aRT_Data_Sortie_Zone_C.O_Cep_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ch_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fr_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fr_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecs_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_ecl_annuel += aRT_Data_Sortie_Zone_C.O_Cep_ecl_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_annuel += aRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_annuel += aRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_annuel * pond;
			
			// This value is assigned, not accumulated. It depends only on the building's O_Cep_Max
			// and ignores the zone and pond, so repeated calls give the same result.
			aRT_Data_Sortie_Batiment_C.O_Cep_Max_spe = aRT_Data_Sortie_Batiment_C.O_Cep_Max + 12d;
			
			// Same pattern for final energy. O_Cef_spe_annuel receives the zone's O_Cef_annuel,
			// followed by the per-use breakdown.
			aRT_Data_Sortie_Batiment_C.O_Cef_spe_annuel += aRT_Data_Sortie_Zone_C.O_Cef_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_ch_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_fr_annuel += aRT_Data_Sortie_Zone_C.O_Cef_fr_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_ecs_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_ecl_annuel += aRT_Data_Sortie_Zone_C.O_Cef_ecl_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_aux_ventilateur_annuel += aRT_Data_Sortie_Zone_C.O_Cef_aux_ventilateur_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_aux_distribution_annuel += aRT_Data_Sortie_Zone_C.O_Cef_aux_distribution_annuel * pond;
			
			aRT_Data_Sortie_Batiment_C.O_Cep_charbon_annuel += aRT_Data_Sortie_Zone_C.O_Cep_charbon_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_bois_annuel += aRT_Data_Sortie_Zone_C.O_Cep_bois_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cep_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_fioul_annuel += aRT_Data_Sortie_Zone_C.O_Cep_fioul_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cep_gaz_annuel += aRT_Data_Sortie_Zone_C.O_Cep_gaz_annuel * pond;						
			aRT_Data_Sortie_Batiment_C.O_Cep_reseau_chaleur_annuel += aRT_Data_Sortie_Zone_C.O_Cep_reseau_chaleur_annuel * pond;
	
			aRT_Data_Sortie_Batiment_C.O_Cef_charbon_annuel += aRT_Data_Sortie_Zone_C.O_Cef_charbon_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_bois_annuel += aRT_Data_Sortie_Zone_C.O_Cef_bois_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_elec_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_fioul_annuel += aRT_Data_Sortie_Zone_C.O_Cef_fioul_annuel * pond;
			aRT_Data_Sortie_Batiment_C.O_Cef_gaz_annuel += aRT_Data_Sortie_Zone_C.O_Cef_gaz_annuel * pond;			
			aRT_Data_Sortie_Batiment_C.O_Cef_reseau_chaleur_annuel += aRT_Data_Sortie_Zone_C.O_Cef_reseau_chaleur_annuel * pond;

			// The annual hot water value is weighted like the monthly O_B_Ecs_mois entries
			// accumulated in the loop above.
			aRT_Data_Sortie_Batiment_C.O_B_Ecs_annuel += aRT_Data_Sortie_Zone_C.O_B_Ecs_annuel * pond;
		}
	}
}
