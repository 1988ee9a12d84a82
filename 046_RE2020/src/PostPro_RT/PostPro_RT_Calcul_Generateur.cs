/*
 * Turns a generator's hourly simulation outputs into regulatory results. Post_Traitement_Horaire
 * and the two Attribution methods add only the current hour, read from Cadenceur.T_Simul and
 * Cadenceur.IMOIS. They must run once per simulated step, and they fill running sums on the shared
 * RT_Data_Sortie_Generateur and zone objects. Post_Traitement_Final then divides those sums by the
 * reference surface and derives primary energy and the annual efficiencies O_n_eff_*_an.
 * Aepenr_Generateur, Aepenr_Generateur_Zone and RER_Generateur read those efficiencies and the
 * per-building or per-zone primary energy, so they give meaningful results only after the final
 * pass.
 */
using COMETH.Data.Sortie.General;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Pompe;
using COMETH.Data.Sortie.Gen.Data_Reseau_Chaleur;
using COMETH.Databank;
using COMETH.Databank.Baie_Automate;
using COMETH.Databank.Gen.Data_Generateur;
using COMETH.Databank.Gen.Data_Reseau_Chaleur;
using COMETH.Moteur;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Sortie.RT_Data_Sortie_Gen;
using RE2020.Sortie.RT_Data_Sortie_C;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.PostPro_RT
{
    /// <summary>Calculs liés aux générateurs</summary>
    class PostPro_RT_Calcul_Generateur : COMETH_Objet
    {
        public PostPro_RT_Calcul_Generateur()
            : base()
        {
        }
        /// <summary>Somme par mois des centains variables</summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            // Cadenceur.IMOIS is a month numbered from 1 and is turned into an index for the
            // 12-slot monthly arrays: month 1 goes to slot 0, month 12 to slot 11.
            int Imois = (int)Cadenceur.IMOIS.Valeur - 1;
            // T is the current hour's index into every per-hour output array. Each call adds this
            // one hour only, so a second call for the same step would count the hour twice.
            int T = Cadenceur.T_Simul.Valeur;

            // Every energy carrier is summed, Charbon included, so each monthly usage total holds
            // the hour's whole final-energy consumption for heating, cooling or hot water.
            foreach (E_Id_En_Gen lIdEnergie in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[Imois] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie];
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[Imois] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Refroidissement, lIdEnergie];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[Imois] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie];
            }
            // Per-carrier annual sums take every generator function. Only five carriers get a
            // total, so Charbon consumption shows up in the monthly usage totals but in none of
            // these per-carrier fields.
            foreach (E_Fonction_Generateur fonction in Enum.GetValues(typeof(E_Fonction_Generateur)))
            {
                aRT_Data_Sortie_Generateur.O_Cef_gaz += aData_Sortie_Generateur.O_Q_Cef[T][fonction, E_Id_En_Gen.Gaz];
                aRT_Data_Sortie_Generateur.O_Cef_fod += aData_Sortie_Generateur.O_Q_Cef[T][fonction, E_Id_En_Gen.Fod];
                aRT_Data_Sortie_Generateur.O_Cef_boi += aData_Sortie_Generateur.O_Q_Cef[T][fonction, E_Id_En_Gen.Bois];
                aRT_Data_Sortie_Generateur.O_Cef_ele += aData_Sortie_Generateur.O_Q_Cef[T][fonction, E_Id_En_Gen.Electricite];
                aRT_Data_Sortie_Generateur.O_Cef_rdc += aData_Sortie_Generateur.O_Q_Cef[T][fonction, E_Id_En_Gen.Reseau_De_Chaleur];
            }

            // Combustible heating is gas, fuel oil, wood and coal only. Electricity and the heat
            // network are left out. For example, gas 4 + wood 1 + coal 0 + fuel oil 0 adds 5 for
            // the hour.
            aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz]
                                                             + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fod]
                                                             + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois]
                                                             + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Gaz]
                                                              + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Fod]
                                                              + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Bois]
                                                              + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Charbon];

            // Auxiliary consumption stays in final energy here. Post_Traitement_Final converts it
            // to primary energy with the electricity coefficient after dividing it by the surface.
            aRT_Data_Sortie_Generateur.O_Cef_aux_mois[Imois] += aData_Sortie_Generateur.O_Waux_Pro[T];

            // These four sums stay in raw units until Post_Traitement_Final divides them by the
            // reference surface.
            aRT_Data_Sortie_Generateur.O_Eef_prelec += aData_Sortie_Generateur.O_Qprelec[T];
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch += aData_Sortie_Generateur.O_Q_fou_Ch[T];
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr += aData_Sortie_Generateur.O_Q_fou_Fr[T];
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs += aData_Sortie_Generateur.O_Q_fou_Ecs[T];

            //Pour exploiter le levier sur boucle  CVC
            if (aData_Sortie_Generateur.IsBoucleSolaire)
            {
                // On a solar loop, each hour counts as out of operation for heating and cooling
                // whatever the load. Hot water counts as out of operation unless O_Id_encl_e and
                // O_P_sol are both non-zero, in which case the hour goes to the 90–100 % band.
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch++;
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;

                // A zero O_Id_encl_e means no hot-water operation this hour, so O_P_sol is not
                // looked at.
                if (aData_Sortie_Generateur.O_Id_encl_e[T] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                else
                {
                    // With operation on and no solar power, the hour is still counted as out of
                    // operation rather than as a zero-load hour.
                    if (aData_Sortie_Generateur.O_P_sol[T] == 0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                    else
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS++;
                }
            }
            else
            {
                // This scratch array holds nine 10 % load bands from 0 to 90 %. It is reused for
                // heating, cooling and hot water and cleared between them. Without the clear, an
                // hour's heating band would also be added to the cooling bands.
                double[] lnb_hcharge_moy = new double[9];

                // *********************************************************************************************
                // Calcul du nombre d'heures de charge partielle sur le Chauffage
                if (aData_Sortie_Generateur.O_Autorisation_Gen_Ch[T] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch++;
                else
                {
                    // A load of exactly zero is counted in its own field. The bands below are open
                    // on the left (rate > k·0.1), so zero never falls into band 0–10.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ch[T] == 0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_ch++;
                    // At most one band matches. For example, a rate of 0.35 gives k = 3 (0.3 <
                    // 0.35 ≤ 0.4), so lnb_hcharge_moy[3] becomes 1 and only Nbhcharge_30_40_ch
                    // grows. A rate at a band's upper edge goes to the lower band.
                    for (int k = 0; k <= 8; k++)
                    {
                        if (aData_Sortie_Generateur.O_Taux_Charge_Ch[T] > k * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ch[T] <= (k + 1) * 0.1)
                            lnb_hcharge_moy[k]++;
                    }
                    // Each band field gets 0 or 1, so an operating hour adds one to at most one
                    // band field, or none if the rate is zero or above 0.9.
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ch += lnb_hcharge_moy[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ch += lnb_hcharge_moy[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ch += lnb_hcharge_moy[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ch += lnb_hcharge_moy[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ch += lnb_hcharge_moy[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ch += lnb_hcharge_moy[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ch += lnb_hcharge_moy[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ch += lnb_hcharge_moy[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ch += lnb_hcharge_moy[8];
                    // Rates above 0.9 fall into no loop band and are counted here, including any
                    // rate above 1.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ch[T] > 0.9)
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ch++;
                }
                // The heating band is reset so the cooling count starts from zero.
                Array.Clear(lnb_hcharge_moy, 0, 9);

                // *********************************************************************************************
                // Calcul du nombre d'heures de charge partielle sur le Froid
                if (aData_Sortie_Generateur.O_Autorisation_Gen_Fr[T] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;
                else
                {
                    // Cooling uses the same rules as heating: not authorised means out of
                    // operation, zero means zero load, then the nine bands and the above-0.9
                    // count.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[T] == 0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_fr++;
                    for (int k = 0; k <= 8; k++)
                    {
                        if (aData_Sortie_Generateur.O_Taux_Charge_Fr[T] > k * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Fr[T] <= (k + 1) * 0.1)
                            lnb_hcharge_moy[k]++;
                    }
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_fr += lnb_hcharge_moy[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_fr += lnb_hcharge_moy[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_fr += lnb_hcharge_moy[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_fr += lnb_hcharge_moy[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_fr += lnb_hcharge_moy[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_fr += lnb_hcharge_moy[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_fr += lnb_hcharge_moy[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_fr += lnb_hcharge_moy[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_fr += lnb_hcharge_moy[8];
                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[T] > 0.9)
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_fr++;
                }
                // Reset again before the hot-water bands.
                Array.Clear(lnb_hcharge_moy, 0, 9);

                //*********************************************************************************************
                // Calcul du nombre d'heures de charge partielle sur L'ECS
                if (aData_Sortie_Generateur.O_Id_encl_e[T] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                else
                {
                    // For hot water, whether the generator runs comes from O_Id_encl_e rather than
                    // from an authorisation array. The banding is otherwise the same as for
                    // heating.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[T] == 0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_ECS++;
                    for (int k = 0; k <= 8; k++)
                    {
                        if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[T] > k * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ecs[T] <= (k + 1) * 0.1)
                            lnb_hcharge_moy[k]++;
                    }
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ECS += lnb_hcharge_moy[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ECS += lnb_hcharge_moy[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ECS += lnb_hcharge_moy[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ECS += lnb_hcharge_moy[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ECS += lnb_hcharge_moy[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ECS += lnb_hcharge_moy[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ECS += lnb_hcharge_moy[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ECS += lnb_hcharge_moy[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ECS += lnb_hcharge_moy[8];
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[T] > 0.9)
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS++;
                }
            }
        }
        /// <summary>Calcul PREL-EC</summary>
        public void Attribution_Sorties_Generateur_Par_Batiment(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                int aBatId, double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // Same hour and month indexes as the hourly pass. This method also has to run once per
            // step, since every line adds to a total.
            int T = Cadenceur.T_Simul.Valeur;
            int Imois = (int)Cadenceur.IMOIS.Valeur - 1;
            // Each usage's hourly consumption is scaled by that building's ratio. Primary energy
            // is the same amount times the carrier coefficient. Buildings missing from a usage's
            // dictionary are skipped.
            foreach (E_Id_En_Gen lIdEnergie in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // Only the final-energy dictionary is checked for the key. The matching
                // primary-energy dictionary has to hold the same building keys or the lookup below
                // throws.
                if (aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(aBatId))
                {
                    // Puisqu'on utilise les données horaire on peux ajuster avec le ratio du bâtiment (nbre d'occupant)
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage,     lIdEnergie] * aRatCh;
                    // For example, 10 of gas for heating with aRatCh 0.25 and a coefficient of 2.3
                    // adds 2.5 to O_Cef_ch_bat and 5.75 to O_Cep_ch_bat.
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage,     lIdEnergie] * aRatCh  * RT_Coefficients_EP.m_Coef_EP(lIdEnergie);
                }
                if (aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(aBatId))
                {
                    // Cooling uses aRatFr in the same way as heating.
                    aRT_Data_Sortie_Generateur.O_Cef_fr_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Refroidissement, lIdEnergie] * aRatFr;
                    aRT_Data_Sortie_Generateur.O_Cep_fr_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Refroidissement, lIdEnergie] * aRatFr * RT_Coefficients_EP.m_Coef_EP(lIdEnergie);
                }
                if (aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(aBatId))
                {
                // Hot water uses aRatECS. O_Cep_ecs_bat must contain the building whenever
                // O_Cef_ecs_bat does.
                aRT_Data_Sortie_Generateur.O_Cef_ecs_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs,          lIdEnergie] * aRatECS;
                aRT_Data_Sortie_Generateur.O_Cep_ecs_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs,          lIdEnergie] * aRatECS * RT_Coefficients_EP.m_Coef_EP(lIdEnergie);
                }
            }

            //PREL-EC : il faut tenir compte de la qté d'élec produite et selon son usage
            if (aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(aBatId))
            {
                // The building's share of produced electricity uses the combined heating and
                // hot-water ratio aRatChECS, added to both the annual total and the current month.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS;
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois[aBatId][Imois].Valeur += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS;
                // With cogeneration, the building's electricity is split between heating and hot
                // water in proportion to this hour's combustible consumption for each usage.
                if (RT_Oui_Non.Oui == aRT_Data_Sortie_Generateur.Is_Cogeneration)
                {
                    // Combustible heating consumption is gas, fuel oil, wood and coal, the same
                    // mix as O_Cef_Ch_comb_annuel in the hourly pass.
                    double aConsoChaud = aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz] 
                                       + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fod]
                                       + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois]
                                       + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];
                    double aConsoECS = aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Gaz]
                                      + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Fod]
                                      + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Bois]
                                      + aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, E_Id_En_Gen.Charbon];

                    // These per-building combustible sums also decide which buildings
                    // Post_Traitement_Final normalises, because it loops over their keys.
                    if (aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.ContainsKey(aBatId)) aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat[aBatId] += aConsoChaud * aRatCh;
                    if (aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.ContainsKey(aBatId)) aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat[aBatId] += aConsoECS * aRatECS;

                    // Both shares stay at 0 when there is no combustible consumption this hour.
                    // That hour's electricity then goes to neither usage and nothing is divided by
                    // zero.
                    double aRatCh_ECS = 0;
                    double aRatECS_ECS = 0;
                    if (aConsoChaud + aConsoECS > 0)
                    {
                        // For example, heating 30 and hot water 10 give shares of 0.75 and 0.25.
                        // With O_Qprelec 8 and aRatChECS 0.5, heating gets 3 and hot water gets 1.
                        aRatCh_ECS = aConsoChaud / (aConsoChaud + aConsoECS);
                        aRatECS_ECS = aConsoECS / (aConsoChaud + aConsoECS);
                    }
                    // The hourly arrays are indexed by building and then by T with no key check,
                    // so they must exist for every building present in O_Ef_prelec_bat_annuel.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat[aBatId][T] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS * aRatCh_ECS;   
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat[aBatId][T] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS * aRatECS_ECS;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois[aBatId][Imois].Valeur += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS * aRatCh_ECS;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS * aRatCh_ECS;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois[aBatId][Imois].Valeur += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS * aRatECS_ECS;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS * aRatECS_ECS;
                }
                else if ((null != aRT_Data_Sortie_Generateur.ProdElecCh && aRT_Data_Sortie_Generateur.ProdElecCh.Sum() > 0) ||
                         (null != aRT_Data_Sortie_Generateur.ProdElecEcs && aRT_Data_Sortie_Generateur.ProdElecEcs.Sum() > 0))
                {
                    // Without cogeneration but with a non-zero heating or hot-water production
                    // profile, the building's whole share is put on heating. The profile sums are
                    // recomputed at every call.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat[aBatId][T] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS;   
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois[aBatId][Imois].Valeur += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[T] * aRatChECS;
                }
            }
        }
        public void Attribution_Sorties_Generateur_BOIS_Par_Zone(RT_Data_Sortie_Zone_C aData_Sortie_Zone_C, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                 int aZoneId, double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // Only the hour index is needed, since the results go into annual zone fields.
            int T = Cadenceur.T_Simul.Valeur;
            // Only the Bois carrier passes the test below. Each call therefore adds at most one
            // heating value and one hot-water value to the zone.
            foreach (E_Id_En_Gen lIdEnergie in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                if (E_Id_En_Gen.Bois == lIdEnergie)
                {
                    // Zones absent from O_Cef_ch_zone get no wood heating figure even if the
                    // generator burns wood.
                    if (aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(aZoneId))
                    {
                        // A zero nb_assembl is treated as one assembly, so the amount is not wiped
                        // out.
                        int lNb_Assemblage = aRT_Data_Sortie_Generateur.nb_assembl == 0 ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;
                        // Stoves and boilers write to separate fields, *poel* and *chaud*. The
                        // fuel type then picks pellets, logs or chips, and Aucun adds nothing.
                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel)
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.Aucun:
                                    break;
                                case RT_TypesCombustiblesBois.Bois_Granules:
                                    // Conversion: hourly consumption × ratio ÷ zone O_SREF ÷ 1000
                                    // × assemblies. For example, 2000 × 0.5 ÷ 0.1 ÷ 1000 × 2 = 20.
                                    aData_Sortie_Zone_C.O_Cef_boisgranpoel_imp_ch_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie] * aRatCh / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Buches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchpoel_imp_ch_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie] * aRatCh / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Plaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqpoel_imp_ch_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie] * aRatCh / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                            }
                        }
                        else
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.Aucun:
                                    break;
                                case RT_TypesCombustiblesBois.Bois_Granules:
                                    // Same conversion as for stoves, written to the boiler field
                                    // for pellets.
                                    aData_Sortie_Zone_C.O_Cef_boisgranchaud_imp_ch_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie] * aRatCh / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Buches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchchaud_imp_ch_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie] * aRatCh / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Plaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqchaud_imp_ch_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Chauffage, lIdEnergie] * aRatCh / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                            }
                        }

                    }

                    // Hot-water wood consumption follows the same path as heating, with aRatECS as
                    // the ratio and the *_imp_ecs_annuel fields as targets.
                    if (aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(aZoneId))
                    {
                        // Same one-assembly floor as for heating.
                        int lNb_Assemblage = aRT_Data_Sortie_Generateur.nb_assembl == 0 ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;
                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel)
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.Aucun: break;
                                case RT_TypesCombustiblesBois.Bois_Granules:
                                    // For example, 500 × 0.4 ÷ 0.05 ÷ 1000 × 1 = 4 added to the
                                    // stove pellet hot-water field.
                                    aData_Sortie_Zone_C.O_Cef_boisgranpoel_imp_ecs_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie] * aRatECS / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Buches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchpoel_imp_ecs_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie] * aRatECS / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Plaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqpoel_imp_ecs_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie] * aRatECS / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                            }
                        }
                        else
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.Aucun: break;
                                case RT_TypesCombustiblesBois.Bois_Granules:
                                    // Boiler hot-water counterpart of the stove branch, using the
                                    // same formula.
                                    aData_Sortie_Zone_C.O_Cef_boisgranchaud_imp_ecs_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie] * aRatECS / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Buches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchchaud_imp_ecs_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie] * aRatECS / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                                case RT_TypesCombustiblesBois.Plaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqchaud_imp_ecs_annuel += aData_Sortie_Generateur.O_Q_Cef[T][E_Fonction_Generateur.Ecs, lIdEnergie] * aRatECS / aData_Sortie_Zone_C.O_SREF / 1000 * lNb_Assemblage;
                                    break;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>Post-traitement final</summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, double SREF_Totale, List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            double lSREF_Totale = SREF_Totale * 1000; // SREF_Totale est en Milliers de m²
            // The stored surface keeps its original scale. Only the divisor is multiplied by 1000.
            aRT_Data_Sortie_Generateur.O_SREF = SREF_Totale;

            // Each month is divided by the surface first and then added to the annual total. The
            // annual fields are accumulated with +=, so this method must run once on totals that
            // start at zero. A second run would divide the months again and add them once more.
            for (int Imois = 0; Imois < 12; Imois++)
            {                                              
                aRT_Data_Sortie_Generateur.O_Cep_ch_mois[Imois]   /= lSREF_Totale;
                aRT_Data_Sortie_Generateur.O_Cep_fr_mois[Imois]   /= lSREF_Totale;
                aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[Imois]  /= lSREF_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[Imois]   /= lSREF_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[Imois]   /= lSREF_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[Imois]  /= lSREF_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_aux_mois[Imois]  /= lSREF_Totale;

                aRT_Data_Sortie_Generateur.O_Cep_ch_annuel  += aRT_Data_Sortie_Generateur.O_Cep_ch_mois[Imois];
                aRT_Data_Sortie_Generateur.O_Cep_fr_annuel  += aRT_Data_Sortie_Generateur.O_Cep_fr_mois[Imois];
                aRT_Data_Sortie_Generateur.O_Cep_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[Imois];
                aRT_Data_Sortie_Generateur.O_Cef_ch_annuel  += aRT_Data_Sortie_Generateur.O_Cef_ch_mois[Imois];
                aRT_Data_Sortie_Generateur.O_Cef_fr_annuel  += aRT_Data_Sortie_Generateur.O_Cef_fr_mois[Imois];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[Imois];
                aRT_Data_Sortie_Generateur.O_Cef_aux_annuel += aRT_Data_Sortie_Generateur.O_Cef_aux_mois[Imois];
                // Auxiliary primary energy is assigned, not accumulated, from the
                // already-normalised monthly final energy and the electricity coefficient.
                aRT_Data_Sortie_Generateur.O_Cep_aux_mois[Imois]  = aRT_Data_Sortie_Generateur.O_Cef_aux_mois[Imois] * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Generateur.O_Cep_aux_annuel      += aRT_Data_Sortie_Generateur.O_Cep_aux_mois[Imois];
            }
            
            // Per-carrier final energy is normalised by the surface. Primary energy is then
            // assigned as final energy times that carrier's coefficient.
            aRT_Data_Sortie_Generateur.O_Cef_gaz  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_fod  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_boi  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_ele  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_rdc  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Cep_gaz   = aRT_Data_Sortie_Generateur.O_Cef_gaz * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Gaz);
            aRT_Data_Sortie_Generateur.O_Cep_fod   = aRT_Data_Sortie_Generateur.O_Cef_fod * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Fod);
            aRT_Data_Sortie_Generateur.O_Cep_boi   = aRT_Data_Sortie_Generateur.O_Cef_boi * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Bois);
            aRT_Data_Sortie_Generateur.O_Cep_ele   = aRT_Data_Sortie_Generateur.O_Cef_ele * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);
            aRT_Data_Sortie_Generateur.O_Cep_rdc   = aRT_Data_Sortie_Generateur.O_Cef_rdc * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_De_Chaleur);

            aRT_Data_Sortie_Generateur.O_Eef_prelec /= lSREF_Totale;
            // Primary energy from produced electricity is added to whatever O_Eep_prelec already
            // holds.
            aRT_Data_Sortie_Generateur.O_Eep_prelec += aRT_Data_Sortie_Generateur.O_Eef_prelec * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);
            // This sum must be taken before the three delivered-heat fields are divided by the
            // surface below. Moving it after that division would shrink it by the surface as well.
            aRT_Data_Sortie_Generateur.Q_fou_3_postes = (aRT_Data_Sortie_Generateur.O_Eef_fou_ch + aRT_Data_Sortie_Generateur.O_Eef_fou_fr + aRT_Data_Sortie_Generateur.O_Eef_fou_ecs) / 1000; // MWh/m² >>> KWh/m²
            // From here on, delivered heat is per unit of surface, on the same footing as the
            // annual consumption used for the efficiencies.
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr  /= lSREF_Totale;
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs /= lSREF_Totale;

            //Le rendement global pour le RT est le rapport entre la chaleur fournie et l'énergie combustible consommée à l'échelle annuelle
            if (aRT_Data_Sortie_Generateur.O_Cef_ch_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_ch_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ch / aRT_Data_Sortie_Generateur.O_Cef_ch_annuel;
            
            // Each efficiency is delivered energy over consumed final energy, both per surface, so
            // the surface cancels out: 30 delivered for 10 consumed gives 3. A zero consumption
            // leaves the field as it was.
            if (aRT_Data_Sortie_Generateur.O_Cef_fr_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_fr_an = aRT_Data_Sortie_Generateur.O_Eef_fou_fr / aRT_Data_Sortie_Generateur.O_Cef_fr_annuel;

            if (aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_ecs_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ecs / aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel;

            // PREL-EC
            foreach (KeyValuePair<int, double> lkvp in aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat)
            {
                // S is the reference surface of the first building whose Index equals the
                // dictionary key.
                double S = 0;
                foreach (RT_Data_Sortie_Batiment_C bat in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    if (bat.Index == lkvp.Key)
                    {
                        S = bat.O_SREF;
                        break;
                    }
                }
                // The annual heating share of produced electricity becomes per surface. For
                // example, 5000 with an O_SREF of 0.2 gives 5000 ÷ 200 = 25. Every key of
                // O_Cef_Ch_comb_coge_bat must also be a key of O_Ef_prelec_Ch_bat_annuel.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[lkvp.Key] = aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[lkvp.Key] / (S * 1000);
            }

            // Hot water gets the same per-building normalisation, driven by the keys of the
            // hot-water combustible dictionary.
            foreach (KeyValuePair<int, double> lkvp in aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat)
            {
                double S = 0;
                foreach (RT_Data_Sortie_Batiment_C bat in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    if (bat.Index == lkvp.Key)
                    {
                        S = bat.O_SREF;
                        break;
                    }
                }
                // The value is replaced rather than accumulated, so a second run would divide by
                // the surface again.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[lkvp.Key] = aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[lkvp.Key] / (S * 1000);
            }
        }
        /// <summary>
        /// Gives the renewable gain of the thermodynamic generators serving one building, per unit
        /// of its surface, plus a heat-network renewable share.
        /// </summary>
        public double Aepenr_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            // The building Index is the key into each generator's per-building primary-energy
            // dictionaries.
            int ID = aRT_Data_Batiment_C.Index;
            double lSum_ch = 0.0;
            double lSum_fr = 0.0;
            double lSum_ecs = 0.0;
            double lSum_rdc = 0.0;
            // S is the building surface multiplied by 1000, the same scaling Post_Traitement_Final
            // uses for the whole project.
            double S = aRT_Data_Batiment_C.O_SREF * 1000;
            foreach (RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur in aRT_aData_Sortie_Generateur_Collection)
            {
                // Only thermodynamic generators that are not on a solar loop take part. Every
                // other generator adds nothing.
                if (( ! lRT_Data_Sortie_Generateur.IsBoucleSolaire ) &&
                    (  lRT_Data_Sortie_Generateur.O_IsGen_Thermo   ))
                {
                    //Estimation des besoins en énergie en KWhep
                    if (lRT_Data_Sortie_Generateur.O_Cep_ch_bat.ContainsKey(ID))  lSum_ch  += Math.Max(0, lRT_Data_Sortie_Generateur.O_Cep_ch_bat[ID]  * (lRT_Data_Sortie_Generateur.O_n_eff_ch_an / RT_Coefficients_EP.m_Coef_EP(lRT_Data_Sortie_Generateur.O_Id_En_Gen) - 1));
                    // Each term is primary energy × (efficiency ÷ carrier coefficient − 1),
                    // floored at 0. For example, 230 × (3 ÷ 2.3 − 1) ≈ 70. An efficiency at or
                    // below the coefficient adds nothing.
                    if (lRT_Data_Sortie_Generateur.O_Cep_fr_bat.ContainsKey(ID))  lSum_fr  += Math.Max(0, lRT_Data_Sortie_Generateur.O_Cep_fr_bat[ID]  * (lRT_Data_Sortie_Generateur.O_n_eff_fr_an / RT_Coefficients_EP.m_Coef_EP(lRT_Data_Sortie_Generateur.O_Id_En_Gen) - 1));
                    // The hot-water term is multiplied by nb_assembl as stored, without the
                    // one-assembly floor used in RER_Generateur.
                    if (lRT_Data_Sortie_Generateur.O_Cep_ecs_bat.ContainsKey(ID)) lSum_ecs += lRT_Data_Sortie_Generateur.nb_assembl * Math.Max(0, lRT_Data_Sortie_Generateur.O_Cep_ecs_bat[ID] * (lRT_Data_Sortie_Generateur.O_n_eff_ecs_an / RT_Coefficients_EP.m_Coef_EP(lRT_Data_Sortie_Generateur.O_Id_En_Gen) - 1));
                    // A heat-network generator serving the building in any usage adds its
                    // O_Cep_rdc once, weighted by the building's O_RatENR_rdch.
                    if (( lRT_Data_Sortie_Generateur.O_Cep_ch_bat.ContainsKey(ID)) || 
                        ( lRT_Data_Sortie_Generateur.O_Cep_ecs_bat.ContainsKey(ID)) ||
                        ( lRT_Data_Sortie_Generateur.O_Cep_fr_bat.ContainsKey(ID)))
                            if (lRT_Data_Sortie_Generateur.O_IsRd_Chaleur) lSum_rdc += aRT_Data_Batiment_C.O_RatENR_rdch * lRT_Data_Sortie_Generateur.O_Cep_rdc;

                }
            }

            // The three usage gains are divided by S. The heat-network part is added as is, since
            // O_Cep_rdc was already made per surface in Post_Traitement_Final.
            return (lSum_ecs + lSum_ch + lSum_fr) / S + lSum_rdc;
        }

        /// <summary>
        /// Zone version of Aepenr_Generateur. It reads the per-zone dictionaries, and the
        /// heat-network renewable ratio is passed in instead of read from the building.
        /// </summary>
        public double Aepenr_Generateur_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection, double aRatENR_rdch)
        {
            // The zone Index is the key into each generator's per-zone primary-energy
            // dictionaries.
            int ID = aRT_Data_Zone_C.Index;
            double lSum_ch = 0.0;
            double lSum_fr = 0.0;
            double lSum_ecs = 0.0;
            double lSum_rdc = 0.0;
            // S is the zone surface multiplied by 1000, matching the building version.
            double S = aRT_Data_Zone_C.O_SREF * 1000;
            foreach (RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur in aRT_aData_Sortie_Generateur_Collection)
            {
                // Same filter as the building version: thermodynamic generators off a solar loop
                // only.
                if ((!lRT_Data_Sortie_Generateur.IsBoucleSolaire) &&
                    (lRT_Data_Sortie_Generateur.O_IsGen_Thermo))
                {
                    //Estimation des besoins en énergie en KWhep
                    if (lRT_Data_Sortie_Generateur.O_Cep_ch_zone.ContainsKey(ID)) lSum_ch += Math.Max(0, lRT_Data_Sortie_Generateur.O_Cep_ch_zone[ID] * (lRT_Data_Sortie_Generateur.O_n_eff_ch_an / RT_Coefficients_EP.m_Coef_EP(lRT_Data_Sortie_Generateur.O_Id_En_Gen) - 1));
                    // Same floored formula as the building version, applied to the zone's cooling
                    // primary energy.
                    if (lRT_Data_Sortie_Generateur.O_Cep_fr_zone.ContainsKey(ID)) lSum_fr += Math.Max(0, lRT_Data_Sortie_Generateur.O_Cep_fr_zone[ID] * (lRT_Data_Sortie_Generateur.O_n_eff_fr_an / RT_Coefficients_EP.m_Coef_EP(lRT_Data_Sortie_Generateur.O_Id_En_Gen) - 1));
                    // The hot-water term again uses the raw nb_assembl.
                    if (lRT_Data_Sortie_Generateur.O_Cep_ecs_zone.ContainsKey(ID)) lSum_ecs += lRT_Data_Sortie_Generateur.nb_assembl * Math.Max(0, lRT_Data_Sortie_Generateur.O_Cep_ecs_zone[ID] * (lRT_Data_Sortie_Generateur.O_n_eff_ecs_an / RT_Coefficients_EP.m_Coef_EP(lRT_Data_Sortie_Generateur.O_Id_En_Gen) - 1));
                    // The heat-network share is added once per serving generator, weighted by
                    // aRatENR_rdch.
                    if ((lRT_Data_Sortie_Generateur.O_Cep_ch_zone.ContainsKey(ID))  ||
                        (lRT_Data_Sortie_Generateur.O_Cep_ecs_zone.ContainsKey(ID)) ||
                        (lRT_Data_Sortie_Generateur.O_Cep_fr_zone.ContainsKey(ID)))
                            if (lRT_Data_Sortie_Generateur.O_IsRd_Chaleur) lSum_rdc += aRatENR_rdch * lRT_Data_Sortie_Generateur.O_Cep_rdc;
                }
            }

            // Same combination as the building version: usage gains per S, plus the heat-network
            // part as it stands.
            return (lSum_ecs + lSum_ch + lSum_fr) / S + lSum_rdc;
        }
        /// <summary>Calcul de l'énergie renouvelable des générateurs thermodynamiques</summary>
        public double RER_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            // Renewable heat accumulates separately for heating and hot water over every zone of
            // the building and every generator.
            double lEp_buse_ch = 0;
            double lEp_buse_ecs = 0;

            foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                // The zone Index is the key into each generator's per-zone dictionaries.
                int lIdZone = lRT_Data_Sortie_Zone_C.Index;
                foreach (RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur in aRT_aData_Sortie_Generateur_Collection)
                {
                    // A zero nb_assembl counts as one assembly.
                    int lNb_Assemblage = (lRT_Data_Sortie_Generateur.nb_assembl == 0) ? 1 : lRT_Data_Sortie_Generateur.nb_assembl;
                    // Only thermodynamic generators that are not on a solar loop are counted, as
                    // in the Aepenr methods.
                    if ((!lRT_Data_Sortie_Generateur.IsBoucleSolaire) &&
                        ( lRT_Data_Sortie_Generateur.O_IsGen_Thermo))
                    {
                        //Estimation des besoins en énergie en Kwhef
                        if (lRT_Data_Sortie_Generateur.O_Cep_ch_zone.ContainsKey(lIdZone))
                        {
                            // The annual heating efficiency comes from Post_Traitement_Final.
                            double n = lRT_Data_Sortie_Generateur.O_n_eff_ch_an;
                            // The generator's delivered heat is shared among zones by each zone's
                            // part of its heating primary energy. For example, 120 delivered, with
                            // this zone holding 40 of a total of 60, gives 80.
                            double Eef = lRT_Data_Sortie_Generateur.O_Eef_fou_ch * lRT_Data_Sortie_Generateur.O_Cep_ch_zone[lIdZone] / lRT_Data_Sortie_Generateur.O_Cep_ch_zone.Values.Sum();
                            // The renewable part is delivered heat × (1 − 1/n), floored at 0. With
                            // Eef 80 and n 4 this adds 60 per assembly. A non-positive efficiency
                            // adds nothing.
                            if (n > 0) lEp_buse_ch += lNb_Assemblage * Math.Max(0, Eef * (1 - 1 / n));
                        }
                        if (lRT_Data_Sortie_Generateur.O_Cep_ecs_zone.ContainsKey(lIdZone) )
                        {
                            double n = lRT_Data_Sortie_Generateur.O_n_eff_ecs_an;
                            // Hot water uses the same zone sharing, applied to O_Eef_fou_ecs and
                            // the hot-water dictionary.
                            double Eef = lRT_Data_Sortie_Generateur.O_Eef_fou_ecs * lRT_Data_Sortie_Generateur.O_Cep_ecs_zone[lIdZone] / lRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Values.Sum();
                            // Same 1 − 1/n rule for hot water. An efficiency of 1 or less gives
                            // zero after the floor.
                            if (n > 0) lEp_buse_ecs += lNb_Assemblage * Math.Max(0, Eef * (1 - 1 / n));
                        }
                    }
                }
            }

            // The results are also stored on the building, so calling the method changes its
            // argument as well as returning the total.
            aRT_Data_Sortie_Batiment_C.E_ep_ren_thermo_ecs = lEp_buse_ecs;
            aRT_Data_Sortie_Batiment_C.E_ep_ren_thermo_ch = lEp_buse_ch;
            return lEp_buse_ecs + lEp_buse_ch;
        }
    }
}
