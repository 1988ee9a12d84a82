/*
 * Accumulates one group's hourly energy results into monthly and annual totals, then turns them
 * into per-surface final and primary energy figures. Post_Traitement_Horaire runs once per
 * simulated hour and reads the current month and hour from Cadenceur. It adds into accumulator
 * fields of the RT_Data_Sortie_Groupe_C output object, so those fields keep whatever value they
 * held before the first hour. Post_Traitement_Final runs after the last hour: it divides those
 * same fields in place, sums the months into annual values, adds a flat cooling term and weights
 * each energy carrier into a primary-energy total. Because the divisions are in place, running
 * Final more than once would divide again.
 */
namespace RE2020.Services.PostProcessing;

using System;
using RE2020.Core;
using RE2020.Core.Engine;



/// <summary>
/// Holds no fields of its own; all state lives in the two output objects passed to each method.
/// </summary>
class PostPro_RT_Calcul_Groupe_C : COMETH_Objet
{
	public void Post_Traitement_Horaire(RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
	{
		// IMOIS is treated as 1-based, so month 3 maps to array slot 2, matching the 0..11 loop in
		// Post_Traitement_Final.
		int index = (int)Cadenceur.IMOIS.Valeur - 1;
		// The current simulation step is used directly as the index into every hourly array read
		// below.
		int ih = Cadenceur.T_Simul.Valeur;

		// Each monthly per-use total sums this hour's consumption over every energy carrier value.
		foreach (E_Id_En_Gen groupe in Enum.GetValues(typeof(E_Id_En_Gen)))
		{
			aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[index].Valeur += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Chauffage, groupe];      //eq97
			aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[index].Valeur += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Refroidissement, groupe];	//eq97
			aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[index].Valeur += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.ECS, groupe];							//eq97
			
		};

		//eq97
		aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[index].Valeur += aData_Sortie_Groupe.O_Welec_Cons[ih][RT_TypesPosteConsommation.Eclairage];                       //Wh

		// Lighting and auxiliary consumptions come from O_Welec_Cons rather than O_Q_Cef, so they
		// are kept apart from the heating, cooling and hot-water monthly totals.
		aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[index].Valeur += aData_Sortie_Groupe.O_Welec_Cons[ih][RT_TypesPosteConsommation.AuxVentilation];        //Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[index].Valeur += aData_Sortie_Groupe.O_Welec_Cons[ih][RT_TypesPosteConsommation.AuxDistribution];		//Wh

		// Annuel
		aRT_Data_Sortie_Groupe_C.O_Cef_ch_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];			//Wh
		// These per-use, per-carrier annual sums stay in raw Wh until Post_Traitement_Final
		// divides them.
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];	//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];				//Wh

		// Fuel oil and wood have heating and hot-water accumulators only; no cooling total exists
		// for them.
		aRT_Data_Sortie_Groupe_C.O_Cef_ch_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];		//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];			//Wh

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];		//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];			//Wh

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];					//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];			//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];						//Wh

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];			//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];	//Wh
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];				//Wh

		//eq94 somme par usage
		foreach (E_Fonction_Generateur fonctionGenerateur in Enum.GetValues(typeof(E_Fonction_Generateur)))
		{
			//eq94
			aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][fonctionGenerateur, E_Id_En_Gen.Gaz];						//Wh
			// Per-carrier annual totals sum over every E_Fonction_Generateur value, independently
			// of the per-use sums above.
			aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][fonctionGenerateur, E_Id_En_Gen.Fioul];				//Wh
			aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][fonctionGenerateur, E_Id_En_Gen.Bois];				//Wh
			aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][fonctionGenerateur, E_Id_En_Gen.Electricite];			//Wh
			aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[ih][fonctionGenerateur, E_Id_En_Gen.Reseau_de_fourniture];//Wh
		}

		//eq95
		aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aData_Sortie_Groupe.O_Welec_Cons[ih][RT_TypesPosteConsommation.Eclairage]             //Wh
		                                            + aData_Sortie_Groupe.O_Welec_Cons[ih][RT_TypesPosteConsommation.AuxVentilation]        //Wh
		                                            + aData_Sortie_Groupe.O_Welec_Cons[ih][RT_TypesPosteConsommation.AuxDistribution];		//Wh  

		// Monthly needs are taken from the group's hourly need arrays, separately from
		// consumption, and are normalised the same way later.
		aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[index].Valeur += aData_Sortie_Groupe.O_B_Ch_Horaire[ih];
		aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[index].Valeur += aData_Sortie_Groupe.O_B_Fr_Horaire[ih];
		aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[index].Valeur += aData_Sortie_Groupe.O_W_Ecl_Horaire[ih];
		aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[index].Valeur += aData_Sortie_Groupe.O_B_Qw_bruts_Horaire[ih];
	}

	/// <summary>
	/// Must run after the last hourly call, because every total it reads is complete only then.
	/// </summary>
	public void Post_Traitement_Final(RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
	{
		// Sref is the reference surface used to express all results per square metre.
		double Sref = aRT_Data_Sortie_Groupe_C.O_SREF;
		// Totals are in Wh, so dividing by 1000 × Sref gives kWh per m²; with Sref = 100,
		// 5,000,000 Wh becomes 5,000,000 / 100,000 = 50. Since the values are doubles, Sref = 0
		// gives infinity or NaN rather than an exception.
		double Donnees_Surface_M2 = 1000 * Sref;

		// Twelve slots, one per month, as filled through the month index in
		// Post_Traitement_Horaire.
		for (int i = 0; i < 12; i++)
		{
			aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[i].Valeur /= Donnees_Surface_M2;

			aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[i].Valeur /= Donnees_Surface_M2;

			aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[i].Valeur /= Donnees_Surface_M2;
			aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[i].Valeur /= Donnees_Surface_M2;

			// Annual per-use totals are summed from months already divided in this same iteration,
			// so they come out in kWh/m² without a further division.
			aRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[i].Valeur;

			aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[i].Valeur;

			aRT_Data_Sortie_Groupe_C.O_B_Ecs_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_B_Ch_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_B_Fr_annuel += aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[i].Valeur;
			aRT_Data_Sortie_Groupe_C.O_B_Ecl_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[i].Valeur;
		}

		// These copies run after the loop so they take the full-year lighting and auxiliary
		// values.
		aRT_Data_Sortie_Groupe_C.O_Cef_ecl_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel;
		aRT_Data_Sortie_Groupe_C.O_Cef_auxv_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel;
		aRT_Data_Sortie_Groupe_C.O_Cef_auxs_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel;

		// Per-carrier totals were accumulated straight from hourly data rather than from months,
		// so they need their own division here.
		aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel /= Donnees_Surface_M2;
		// The electricity total already includes lighting and both auxiliaries, added hourly after
		// the per-function sum.
		aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel / Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel /= Donnees_Surface_M2;

		// Per-use, per-carrier breakdowns get the same per-surface division as the carrier totals.
		aRT_Data_Sortie_Groupe_C.O_Cef_ch_gaz_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_gaz_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel /= Donnees_Surface_M2;

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_fioul_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel /= Donnees_Surface_M2;

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_bois_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_bois_annuel /= Donnees_Surface_M2;

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_elec_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_elec_annuel /= Donnees_Surface_M2;

		aRT_Data_Sortie_Groupe_C.O_Cef_ch_reseau_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_reseau_annuel /= Donnees_Surface_M2;
		aRT_Data_Sortie_Groupe_C.O_Cef_ecs_reseau_annuel /= Donnees_Surface_M2;

		// The flat fictive-cooling term is added after normalisation, so it is taken as already
		// per m². Adding it to the cooling-electricity, electricity and cooling totals keeps all
		// three consistent.
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel += aRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive;
		aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive;
		aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel += aRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive;

		// Total final energy is the sum of the five carrier totals, which already include
		// lighting, auxiliaries and the flat cooling term through the electricity total.
		aRT_Data_Sortie_Groupe_C.O_Cef_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel +
											aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel +
											aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel +
											aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel +
											aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel;
		
		// Primary energy weights each carrier total by its coefficient from
		// RT_Coefficients_EP.m_Coef_EP, e.g. 10 kWh/m² of gas and 20 of electricity give 10·c(Gaz)
		// + 20·c(Electricite).
		aRT_Data_Sortie_Groupe_C.O_Cep_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel           * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Gaz)
											+ aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel           * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Fioul)
											+ aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel            * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Bois)
											+ aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel            * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite)
											+ aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel          * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture);
	}

}
