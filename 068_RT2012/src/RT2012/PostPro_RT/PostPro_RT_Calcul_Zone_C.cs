/*
 * Folds one group's results into its zone's output, weighted by the group's share of the zone's
 * O_Shon_RT, and gives the zone its area share of the building's PV production.
 * Post_Traitement_Final first averages each ventilation's hourly Taux_AN. It then adds the
 * matching COMETH group's hourly O_Phiint_elec and O_Phiint_gaz into the zone's O_Pz_ hourly
 * totals, and finally adds the group's monthly and annual figures times that weight. Most zone
 * fields use +=, so they are expected to start at zero and the method runs once per group; if the
 * groups' O_Shon_RT values sum to the zone's, the zone results are area-weighted means.
 */
using System.Linq;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur;
using COMETH.Moteur.Constantes;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;

namespace RT2012.PostPro_RT
{
	class PostPro_RT_Calcul_Zone_C : COMETH.COMETH_Objet
	{
		/// <summary>
		/// Call once for each group of the zone. Everything read from aRTData_Sortie_Groupe_C is
		/// taken as already final.
		/// </summary>
		public void Post_Traitement_Final(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C, COMETH_Data_Sortie_Zone aData_Sortie_Zone_C, RT_Data_Sortie_Groupe_C aRTData_Sortie_Groupe_C)
        {
            // Indexes the COMETH zone's ventilation list with the same i as the RT list, so both
            // must be in the same order and the COMETH list at least as long. Elements of neither
            // type keep their Taux_AN unchanged. Enumerable.Average throws on an empty series. The
            // result is assigned, so calling once per group yields the same value each time.
            for (int i = 0; i < aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Count; i++)
            {
                if (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] is COMETH_Data_Sortie_Ventilation_Mecanique)
                    aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN = (from t in ((COMETH_Data_Sortie_Ventilation_Mecanique)aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i]).Taux_AN select t).Average();
                if (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                    aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN = (from t in ((COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i]).Taux_AN select t).Average();
            }

            // H runs from 0 to Duree_Simul.Valeur - 2, so the final hour index is not added to
            // O_Pz_elec_final or O_Pz_gaz_final.
            for (int H = 0; H < Cadenceur.Duree_Simul.Valeur - 1; H++)
            {
                for (int i = 0; i < aRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection.Count; i++)
                {
                    // Skips every group but the one passed in, so each per-group call adds only
                    // that group's hourly values. The values come from the same index of the
                    // COMETH zone's Data_Sortie_Groupe_Collection, so the RT and COMETH group
                    // lists must be in the same order.
                    if (aRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection[i] != aRTData_Sortie_Groupe_C)
                        continue;
                    aData_Sortie_Zone_C.O_Pz_elec_final[H] += aData_Sortie_Zone_C.Data_Sortie_Groupe_Collection[i].O_Phiint_elec[H];
                    aData_Sortie_Zone_C.O_Pz_gaz_final[H] += aData_Sortie_Zone_C.Data_Sortie_Groupe_Collection[i].O_Phiint_gaz[H];
                }
            }

            // Area weight of the group within the zone. Example: a group O_Shon_RT of 300 in a
            // zone of 1200 gives 0.25, and a monthly group O_Cep_ch of 40 then adds 10 to the
            // zone. The zone's O_Shon_RT must be nonzero.
            double H1 = aRTData_Sortie_Groupe_C.O_Shon_RT / aRT_Data_Sortie_Zone_C.O_Shon_RT;

            // Every use gets the same weight in all twelve months, and the zone totals keep
            // growing across calls.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Zone_C.O_Cep_ch_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_ch_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_Cep_fr_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_fr_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_Cep_ecs_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_ecs_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_Cep_ecl_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_ecl_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_aux_ventilateur_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_Cep_aux_distribution_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_B_Ecs_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_B_Ecs_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_B_Ch_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_B_Ch_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_B_Fr_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_B_Fr_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_C.O_B_Ecl_mois[i].Valeur += aRTData_Sortie_Groupe_C.O_B_Ecl_mois[i].Valeur * H1;
            }

            // Per-energy annual O_Cep figures for ch, fr and ecs, plus elec for ecl, auxv and
            // auxs. Bois is included here but gets no matrix column below.
            aRT_Data_Sortie_Zone_C.O_Cep_ch_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_bois_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_bois_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_bois_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecl_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecl_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_auxv_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_auxv_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_auxs_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_auxs_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel * H1;

            // Fills the zone's cross matrix of annual O_Cef. Rows 0 to 5 are ch, fr, ecs, ecl,
            // aux_ventilateur and aux_distribution; columns 0, 1, 2, 9 and 10 are gaz, fioul,
            // charbon, elec and reseau_chaleur. Rows 3 to 5 appear only in column 9, since those
            // uses come only with elec here, and no bois column is written.
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 0] += aRTData_Sortie_Groupe_C.O_Cef_ch_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 0] += aRTData_Sortie_Groupe_C.O_Cef_fr_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 0] += aRTData_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 1] += aRTData_Sortie_Groupe_C.O_Cef_ch_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 1] += aRTData_Sortie_Groupe_C.O_Cef_fr_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 1] += aRTData_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 2] += aRTData_Sortie_Groupe_C.O_Cef_ch_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 2] += aRTData_Sortie_Groupe_C.O_Cef_fr_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 2] += aRTData_Sortie_Groupe_C.O_Cef_ecs_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 9] += aRTData_Sortie_Groupe_C.O_Cef_ch_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 9] += aRTData_Sortie_Groupe_C.O_Cef_fr_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 9] += aRTData_Sortie_Groupe_C.O_Cef_ecs_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[3, 9] += aRTData_Sortie_Groupe_C.O_Cef_ecl_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[4, 9] += aRTData_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[5, 9] += aRTData_Sortie_Groupe_C.O_Cef_aux_distribution_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 10] += aRTData_Sortie_Groupe_C.O_Cef_ch_reseau_chaleur_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[1, 10] += aRTData_Sortie_Groupe_C.O_Cef_fr_reseau_chaleur_annuel * H1;
            aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 10] += aRTData_Sortie_Groupe_C.O_Cef_ecs_reseau_chaleur_annuel * H1;

            // Adds this group's own electricity figures weighted by its H1. Row 6 is
            // never written in this method.
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRTData_Sortie_Groupe_C.O_Cef_ch_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRTData_Sortie_Groupe_C.O_Cef_fr_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRTData_Sortie_Groupe_C.O_Cef_ecs_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRTData_Sortie_Groupe_C.O_Cef_ecl_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRTData_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRTData_Sortie_Groupe_C.O_Cef_aux_distribution_annuel * H1;
            // This term is read from the zone's own matrix rather than from the group, and is
            // multiplied by this group's H1.
            aRT_Data_Sortie_Zone_C.O_Cef_elec_ts_us_annuel += aRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9] * H1;
            // Annual O_Cep and O_Cef totals, by use and by energy, plus the annual O_B_ figures,
            // all weighted by H1.
            aRT_Data_Sortie_Zone_C.O_Cep_annuel += aRTData_Sortie_Groupe_C.O_Cep_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ch_annuel += aRTData_Sortie_Groupe_C.O_Cep_ch_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fr_annuel += aRTData_Sortie_Groupe_C.O_Cep_fr_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecs_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecs_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_ecl_annuel += aRTData_Sortie_Groupe_C.O_Cep_ecl_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_aux_ventilateur_annuel += aRTData_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_aux_distribution_annuel += aRTData_Sortie_Groupe_C.O_Cep_aux_distribution_annuel * H1;
            // Plain assignment that copies the running zone O_Cep_annuel. After the last group's
            // call it equals the zone's final total.
            aRT_Data_Sortie_Zone_C.O_Cep_spe_annuel = aRT_Data_Sortie_Zone_C.O_Cep_annuel;
            aRT_Data_Sortie_Zone_C.O_Cef_annuel += aRTData_Sortie_Groupe_C.O_Cef_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_ch_annuel += aRTData_Sortie_Groupe_C.O_Cef_ch_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_fr_annuel += aRTData_Sortie_Groupe_C.O_Cef_fr_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_ecs_annuel += aRTData_Sortie_Groupe_C.O_Cef_ecs_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_ecl_annuel += aRTData_Sortie_Groupe_C.O_Cef_ecl_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_aux_ventilateur_annuel += aRTData_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_aux_distribution_annuel += aRTData_Sortie_Groupe_C.O_Cef_aux_distribution_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cep_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_bois_annuel += aRTData_Sortie_Groupe_C.O_Cep_bois_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_elec_annuel += aRTData_Sortie_Groupe_C.O_Cep_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cep_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cep_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cep_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cep_reseau_chaleur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_charbon_annuel += aRTData_Sortie_Groupe_C.O_Cef_charbon_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_bois_annuel += aRTData_Sortie_Groupe_C.O_Cef_bois_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_elec_annuel += aRTData_Sortie_Groupe_C.O_Cef_elec_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_fioul_annuel += aRTData_Sortie_Groupe_C.O_Cef_fioul_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_gaz_annuel += aRTData_Sortie_Groupe_C.O_Cef_gaz_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_Cef_reseau_chaleur_annuel += aRTData_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_B_Ecs_annuel += aRTData_Sortie_Groupe_C.O_B_Ecs_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_B_Ch_annuel += aRTData_Sortie_Groupe_C.O_B_Ch_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_B_Fr_annuel += aRTData_Sortie_Groupe_C.O_B_Fr_annuel * H1;
            aRT_Data_Sortie_Zone_C.O_B_Ecl_annuel += aRTData_Sortie_Groupe_C.O_B_Ecl_annuel * H1;
        }

		public void EnergiesPhotovoltaiqueTotale(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C, RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C)
		{
			// Zone share of the building's annual PV output, split by O_Shon_RT. Example: a zone
			// of 500 in a building of 2000 producing 8000 gets 2000. The building's O_Shon_RT must
			// be nonzero, and both fields are assigned, so repeated calls give the same result.
			aRT_Data_Sortie_Zone_C.O_E_ef_PV = aRT_Data_Sortie_Zone_C.O_Shon_RT * aRT_Data_Sortie_Batiment_C.O_ef_Pro_PV_annuel / aRT_Data_Sortie_Batiment_C.O_Shon_RT;
			// Uses the same electricity coefficient that turns O_Cef monthly figures into O_Cep in
			// these classes.
			aRT_Data_Sortie_Zone_C.O_E_ep_PV = COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite)* aRT_Data_Sortie_Zone_C.O_E_ef_PV;
		}
	}
}
