   /*
    * Turns the hourly outputs of one generator into the results the regulatory calculation
    * reports: monthly and annual final and primary energy, load-rate histograms, and per-building
    * and per-zone shares. Post_Traitement_Horaire runs at each simulation step and adds that
    * step's values to the RT_Data_Sortie_Generateur totals.
    * Attribution_Sorties_Generateur_Par_Batiment and the two wood methods split the same step's
    * values among buildings or zones using ratios supplied by the caller. Post_Traitement_Final
    * then divides the totals in place by SREF and derives primary energy and annual efficiencies,
    * so it must run once, after the last step. Aepenr_Generateur, Aepenr_Generateur_Zone and
    * RER_Generateur read those final values to work out renewable contributions.
    */
   using System;
using System.Collections.Generic;
using System.Linq;
using RE2020;
using RE2020.Core;
using RE2020.Core.Engine;


namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Holds no state of its own; every method reads the current step from Cadenceur and writes
    /// into the output objects passed to it, so one instance can serve any number of generators.
    /// </summary>
    internal class PostPro_RT_Calcul_Generateur: COMETH_Objet
    {
        public PostPro_RT_Calcul_Generateur() { }
        /// <summary>
        /// Adds one simulation step of generator output to the running totals in
        /// aRT_Data_Sortie_Generateur and counts that hour in one load-rate class for each
        /// function. It reads only the entry at the current step index, so it must be called once
        /// per step. A second call in the same step would count that step twice.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur
            , COMETH_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            // IMOIS counts months from 1, so month 1 writes to monthly slot 0 and month 12 writes
            // to slot 11.
            int lIndexMois = (int)Cadenceur.IMOIS.Valeur - 1;
            // Index of the current time step within the hourly output arrays of the generator.
            int lIndexT_Simul = Cadenceur.T_Simul.Valeur;

            // Contribution des différents usages au niveau de l'enveloppe
            foreach (E_Id_En_Gen lId_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // Each monthly total for a function is the sum over every energy carrier, so a
                // heating step using 2 units of gas and 3 of electricity adds 5 to that month's
                // heating total.
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[lIndexMois] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen];
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[lIndexMois] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Refroidissement, lId_En_Gen];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[lIndexMois] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen];
            }

            // Répartition par combustible
            foreach (E_Fonction_Generateur lFonction in Enum.GetValues(typeof(E_Fonction_Generateur)))
            {
                // Per-fuel totals add together heating, cooling and ECS. Coal has no per-fuel
                // accumulator here, although it does count toward the combustible totals below.
                aRT_Data_Sortie_Generateur.O_Cef_gaz += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][lFonction, E_Id_En_Gen.Gaz];
                aRT_Data_Sortie_Generateur.O_Cef_fod += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][lFonction, E_Id_En_Gen.Fioul];
                aRT_Data_Sortie_Generateur.O_Cef_boi += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][lFonction, E_Id_En_Gen.Bois];
                aRT_Data_Sortie_Generateur.O_Cef_ele += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][lFonction, E_Id_En_Gen.Electricite];
                aRT_Data_Sortie_Generateur.O_Cef_rdc += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][lFonction, E_Id_En_Gen.Reseau_de_fourniture];
            }

            // Combustible heating total: gas, fuel oil, wood and coal only. Electricity and supply
            // networks are left out. It is accumulated for the whole project and not per month.
            aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_annuel += +aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz]
                                                              + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul]
                                                              + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois]
                                                              + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];

            // Same combustible grouping as the heating total above, applied to domestic hot water.
            aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_annuel += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz]
                                                              + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul]
                                                              + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois]
                                                              + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];

            // Auxiliary consumption goes into a monthly total only. The annual figure is built
            // later in Post_Traitement_Final from these twelve values.
            aRT_Data_Sortie_Generateur.O_Cef_aux_mois[lIndexMois] += aData_Sortie_Generateur.O_Waux_Pro[lIndexT_Simul];

            //PREL_ELEC
            aRT_Data_Sortie_Generateur.O_Eef_prelec += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul];

            // Energy supplied for each function is summed here without any SREF scaling.
            // Post_Traitement_Final first takes its unscaled sum, then divides each value by SREF.
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch += aData_Sortie_Generateur.O_Q_fou_Ch[lIndexT_Simul];
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr += aData_Sortie_Generateur.O_Q_fou_Fr[lIndexT_Simul];
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs += aData_Sortie_Generateur.O_Q_fou_Ecs[lIndexT_Simul];

            // Pour les générateurs solaire thermique on comptabilise uniquement l'eau chaude sanitaire
            if (aData_Sortie_Generateur.IsBoucleSolaire)
            {
                // In the solar-loop case, heating and cooling are counted as out of operation at
                // every step. Only ECS is spread over the histogram.
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch++;
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;

                // Arrêt d'urgence
                if (aData_Sortie_Generateur.O_Id_encl_e[lIndexT_Simul] == 0)
                {
                    // An ECS enable flag of zero sends the hour to the out-of-operation class
                    // before the solar power is checked.
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                }

                // Coupure du circulateur de boucle solaire
                else if (aData_Sortie_Generateur.O_P_sol[lIndexT_Simul] == 0d)
                {
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                }

                else
                {
                    // Solar steps that are enabled and have non-zero loop power are all counted in
                    // the top 90–100 % class, whatever the actual power is.
                    aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS++;
                }
            }

            // Pour les générateur thermodynamique on comptabilise le taux de charge par fonction
            else
            {
                // Scratch counters for the nine 10 % classes from 0 to 90 %. The same array is
                // reused for heating, cooling and ECS, which is why it is cleared between
                // functions.
                double[] lTauxCharge = { 0, 0, 0, 0, 0, 0, 0, 0, 0 } ;

                // Comptabilisation dans les histogrammes de nb heures au taux de charge
                if (aData_Sortie_Generateur.O_Autorisation_Gen_Ch[lIndexT_Simul] == 0)
                {
                    // When the generator is not allowed to heat, the hour goes only to the
                    // out-of-operation class and no rate class is touched.
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch ++;
                }
                else
                {
                    // A rate of exactly zero goes to the zero class. The strict lower bound in the
                    // loop below keeps such an hour out of the 0–10 % class.
                    if(aData_Sortie_Generateur.O_Taux_Charge_Ch[lIndexT_Simul] == 0)
                    {
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_ch ++;
                    }

                    // Class i takes rates in the half-open interval (i×0.1, (i+1)×0.1]. For
                    // example, 0.25 matches only i = 2 and so ends up in the 20–30 % class. At
                    // most one class matches per hour.
                    for (int i = 0; i <= 8; i++)
                    {
                        if(aData_Sortie_Generateur.O_Taux_Charge_Ch[lIndexT_Simul] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ch[lIndexT_Simul] <= (i+1) * 0.1)
                        {
                            lTauxCharge[i] ++;
                        }
                    }

                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ch += lTauxCharge[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ch += lTauxCharge[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ch += lTauxCharge[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ch += lTauxCharge[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ch += lTauxCharge[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ch += lTauxCharge[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ch += lTauxCharge[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ch += lTauxCharge[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ch += lTauxCharge[8];

                    // Rates above 0.9 go to the top class, including any value above 1. A negative
                    // rate matches no class at all.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ch[lIndexT_Simul] > 0.9)
                    {
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ch ++;
                    }
                }
                
                // Without this reset, the heating class counted for this hour would be added again
                // to the matching cooling class.
                Array.Clear(lTauxCharge,0,9);

                // Cooling follows the same rules as heating: not allowed → out of operation, zero
                // → zero class, then the 10 % classes and the top class.
                if (aData_Sortie_Generateur.O_Autorisation_Gen_Fr[lIndexT_Simul] == 0)
                {
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;
                }
                else
                {
                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[lIndexT_Simul] == 0)
                    {
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_fr++;
                    }

                    for (int i = 0; i <= 8; i++)
                    {
                        if (aData_Sortie_Generateur.O_Taux_Charge_Fr[lIndexT_Simul] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Fr[lIndexT_Simul] <= (i + 1) * 0.1)
                        {
                            lTauxCharge[i]++;
                        }
                    }

                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_fr += lTauxCharge[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_fr += lTauxCharge[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_fr += lTauxCharge[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_fr += lTauxCharge[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_fr += lTauxCharge[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_fr += lTauxCharge[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_fr += lTauxCharge[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_fr += lTauxCharge[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_fr += lTauxCharge[8];

                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[lIndexT_Simul] > 0.9)
                    {
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_fr ++;
                    }
                }

                // Reset again so that the ECS counts start from zero and do not carry over the
                // cooling class.
                Array.Clear(lTauxCharge, 0, 9);

                // ECS uses the enable flag O_Id_encl_e as its permission test, where heating and
                // cooling use their own authorisation arrays.
                if (aData_Sortie_Generateur.O_Id_encl_e[lIndexT_Simul] == 0)
                {
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                }
                else
                {
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[lIndexT_Simul] == 0)
                    {
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_ECS++;
                    }

                    for (int i = 0; i <= 8; i++)
                    {
                        if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[lIndexT_Simul] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ecs[lIndexT_Simul] <= (i + 1) * 0.1)
                        {
                            lTauxCharge[i]++;
                        }
                    }

                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ECS += lTauxCharge[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ECS += lTauxCharge[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ECS += lTauxCharge[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ECS += lTauxCharge[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ECS += lTauxCharge[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ECS += lTauxCharge[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ECS += lTauxCharge[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ECS += lTauxCharge[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ECS += lTauxCharge[8];

                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[lIndexT_Simul] > 0.9)
                    {
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS  ++;
                    }
                }

            }

        }

        /// <summary>
        /// Calcul des grandeurs prédéfinies purement énergie comme la consommation
        /// de chaque énergie par fonction de chaque bâtiment
        /// </summary>        
        /// <param name="aRT_Data_Sortie_Generateur"></param>
        /// <param name="aData_Sortie_Generateur"></param>
        /// <param name="aBatId"></param>
        /// <param name="aRatCh"></param>
        /// <param name="aRatFr"></param>
        /// <param name="aRatECS"></param>
        /// <param name="aRatChECS"></param>
        public void Attribution_Sorties_Generateur_Par_Batiment(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur
            , int aBatId, double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // Gives one building its share of this step's consumption. aRatCh, aRatFr and aRatECS
            // scale each function, and aRatChECS scales the electricity-production figures. The
            // step and month indexes come from the same Cadenceur values the hourly method uses.
            int lIndexT_Simul = Cadenceur.T_Simul.Valeur;
            int lIndexMois = (int)Cadenceur.IMOIS.Valeur - 1;

            // Loops over every energy carrier. Each one adds its own final energy, and its primary
            // energy is weighted by that carrier's coefficient from RT_Coefficients_EP.
            foreach (E_Id_En_Gen lId_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                //chauf
                if (aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(aBatId))
                {
                    // Presence in the Cef dictionary decides whether the building is served. The
                    // matching Cep dictionary is then written with the same key and must contain
                    // it, or the indexer throws.
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh;

                    // Primary energy = final energy × building ratio × carrier coefficient. For
                    // example, 10 units of a carrier with coefficient 2 and a ratio of 0.5 add 5
                    // to Cef and 10 to Cep.
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh * RT_Coefficients_EP.m_Coef_EP(lId_En_Gen);

                }
                //Rafr
                if (aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(aBatId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Refroidissement, lId_En_Gen] * aRatFr;

                    aRT_Data_Sortie_Generateur.O_Cep_fr_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Refroidissement, lId_En_Gen] * aRatFr * RT_Coefficients_EP.m_Coef_EP(lId_En_Gen);

                }
                //ECS
                if (aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(aBatId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS;

                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS * RT_Coefficients_EP.m_Coef_EP(lId_En_Gen); ;

                }
            }

            // The annual production dictionary acts as the gate for all electricity-production
            // outputs of this building. The monthly and per-usage dictionaries written inside are
            // assumed to hold the same key.
            if (aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(aBatId))
            {
                // The building's share of electricity production uses the combined heating/ECS
                // ratio, not the per-function ratios.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS;

                // Monthly entries are objects whose Valeur is increased in place, so the
                // dictionary item must already exist for the month index.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois[aBatId][lIndexMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS;


                // Calcul au prorata de l'energie cogénéré pour chaque fonction
                if (RT_Oui_Non.Oui == aRT_Data_Sortie_Generateur.Is_Cogeneration)
                {
                    // Combustible heating consumption at this step (gas, fuel oil, wood, coal). It
                    // is the basis for splitting cogenerated electricity between heating and ECS.
                    double lQ_ch_comb = aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz]
                                      + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul]
                                      + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois]
                                      + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];

                    // Combustible ECS consumption at this step, grouped the same way as heating.
                    double lQ_ecs_comb = aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz]
                                      + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul]
                                      + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois]
                                      + aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];

                    // These per-building combustible totals also hold the set of keys that
                    // Post_Traitement_Final later walks to divide the per-usage production by each
                    // building's SREF.
                    if (aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.ContainsKey(aBatId))
                    {
                        aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat[aBatId] += lQ_ch_comb * aRatCh;
                    }

                    if (aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.ContainsKey(aBatId))
                    {
                        aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat[aBatId] += lQ_ecs_comb * aRatECS;
                    }

                    // Shares of cogenerated electricity for each usage, proportional to
                    // combustible use. With heating 300 and ECS 100, heating gets 0.75 and ECS
                    // 0.25. The two shares add up to 1 whenever there is any combustible use.
                    double lRatCh_Coge_bat = 0;
                    double lRatECS_Coge_bat = 0;

                    // When neither usage burns fuel at this step, both shares stay at zero. The
                    // building's total production is still recorded above, but nothing is assigned
                    // to heating or ECS.
                    if (lQ_ch_comb + lQ_ecs_comb > 0)
                    {
                        lRatCh_Coge_bat = lQ_ch_comb / (lQ_ch_comb + lQ_ecs_comb);
                    }
                    else
                    {
                        lRatCh_Coge_bat = 0; 
                    }

                    if (lQ_ch_comb + lQ_ecs_comb > 0)
                    {
                        lRatECS_Coge_bat = lQ_ecs_comb / (lQ_ch_comb + lQ_ecs_comb);
                    }
                    else
                    {
                        lRatECS_Coge_bat = 0;
                    }

                    // Hourly series by building: the building's production at this step times the
                    // usage share, stored at the current step index.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat[aBatId][lIndexT_Simul] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS * lRatCh_Coge_bat;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat[aBatId][lIndexT_Simul] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS * lRatECS_Coge_bat;

                    // The monthly and annual per-usage totals receive the same quantity as the
                    // hourly series, so once the step loop ends they match its sums.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois[aBatId][lIndexMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS * lRatCh_Coge_bat;

                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS * lRatCh_Coge_bat;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois[aBatId][lIndexMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS * lRatECS_Coge_bat;

                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS * lRatECS_Coge_bat;

                }
                else if (
                    (aRT_Data_Sortie_Generateur.ProdElecCh != null && aRT_Data_Sortie_Generateur.ProdElecCh.Sum() > 0) ||
                    (aRT_Data_Sortie_Generateur.ProdElecEcs != null && aRT_Data_Sortie_Generateur.ProdElecEcs.Sum() > 0))
                {                    
                    // Without cogeneration, any generator whose electricity production arrays sum
                    // above zero has all of the building's production assigned to heating, and
                    // none to ECS.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat[aBatId][lIndexT_Simul] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS;

                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois[aBatId][lIndexMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS ;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lIndexT_Simul] * aRatChECS;
                }

            }

        }

        /// <summary>
        /// Adds wood consumption to the zone outputs, split by appliance type (stove or boiler) and
        /// wood form. Each value is already per m² of zone SREF with the 1000 factor applied, so no
        /// later SREF division happens for these fields.
        /// </summary>
        public void Attribution_Sorties_Generateur_BOIS_Par_Zone (RT_Data_Sortie_Zone_C aData_Sortie_Zone_C, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur
            , int aZoneId , double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // Only the step index is needed here. The values go into annual accumulators, so the
            // month is not used.
            int lIndexT_Simul = Cadenceur.T_Simul.Valeur;

            // On consfidère que la consommation de bois est du bois granulés ou des buches ou des plaquettes

            foreach (E_Id_En_Gen lId_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // The enum loop does real work only on its wood iteration; every other carrier is
                // skipped.
                if (E_Id_En_Gen.Bois == lId_En_Gen )
                {
                    //chauf
                    if (aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(aZoneId))
                    {
                        // An assembly count of zero is treated as 1, so a generator with no
                        // assembly count set still contributes once and not zero.
                        int lNbAssemble = (aRT_Data_Sortie_Generateur.nb_assembl == 0) ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;

                        // Stove or boiler chooses which set of six zone fields is updated. The
                        // fuel type then picks one field within that set.
                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel == true)
                        {
                            // sansObjet adds nothing. Any fuel type not listed in the switch also
                            // adds nothing, because the switch has no default.
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    // Value = Q × ratio / zone SREF / 1000 × assembly count. For
                                    // example, Q 2000, ratio 0.5, SREF 50 and 2 assemblies add
                                    // 2000×0.5/50/1000×2 = 0.04.
                                    aData_Sortie_Zone_C.O_Cef_boisgranpoel_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchpoel_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqpoel_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }
                        }
                        else
                        {
                            // Boiler branch: the same formula as the stove branch, written to the
                            // boiler fields.
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Zone_C.O_Cef_boisgranchaud_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchchaud_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqchaud_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }

                            
                        }

                    }

                    //ecs
                    if (aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(aZoneId))
                    {
                        // ECS is checked separately from heating, so a zone can receive wood ECS
                        // consumption even when it has no wood heating entry.
                        int lNbAssemble = (aRT_Data_Sortie_Generateur.nb_assembl == 0) ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;

                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel == true)
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Zone_C.O_Cef_boisgranpoel_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchpoel_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqpoel_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }
                           
                        }
                        else
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Zone_C.O_Cef_boisgranchaud_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Zone_C.O_Cef_boisbuchchaud_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.O_Cef_boisplaqchaud_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Zone_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }


                        }
                    }
                }
            }
        }

        /// <summary>
        /// The building-level counterpart of the zone wood split. Despite its name, aZoneId is
        /// checked against the building dictionaries O_Cef_ch_bat and O_Cef_ecs_bat, and the
        /// divisor is the building SREF.
        /// </summary>
        public void Attribution_Sorties_Generateur_BOIS_Par_Batiment(RT_Data_Sortie_Batiment_C aData_Sortie_Batiment_C, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur
            , int aZoneId, double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // As in the zone version, only the current step matters, because every target is an
            // annual total.
            int lIndexT_Simul = Cadenceur.T_Simul.Valeur;


            // On consfidère que la consommation de bois est du bois granulés ou des buches ou des plaquettes

            foreach (E_Id_En_Gen lId_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                if (E_Id_En_Gen.Bois == lId_En_Gen)
                {
                    //chauf
                    if (aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(aZoneId))
                    {
                        // Zero assemblies counts as one here too, matching the zone version, so
                        // building and zone figures for the same generator scale the same way.
                        int lNbAssemble = (aRT_Data_Sortie_Generateur.nb_assembl == 0) ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;

                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel == true)
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    // Same formula as in the zone method, but divided by the
                                    // building SREF. A building holding two equal zones of 50 m²
                                    // divides by 100 instead of 50.
                                    aData_Sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }
                        }
                        else
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Batiment_C.O_Cef_boisgranchaud_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ch_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.Chauffage, lId_En_Gen] * aRatCh) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }


                        }

                    }

                    //ecs
                    if (aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(aZoneId))
                    {
                        int lNbAssemble = (aRT_Data_Sortie_Generateur.nb_assembl == 0) ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;

                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel == true)
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }

                        }
                        else
                        {
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Batiment_C.O_Cef_boisgranchaud_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    aData_Sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ecs_annuel += (aData_Sortie_Generateur.O_Q_Cef[lIndexT_Simul][E_Fonction_Generateur.ECS, lId_En_Gen] * aRatECS) / aData_Sortie_Batiment_C.O_SREF / 1000 * lNbAssemble;
                                    break;
                            }


                        }
                    }
                }
            }
        }


        /// <summary>
        /// Turns the accumulated project totals into values per m² of SREF, derives primary energy
        /// and annual efficiencies, and normalises the per-building cogeneration figures. Every
        /// division is in place, so a second call on the same object would scale the values again.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, double SREF_Totale, List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            // One divisor of SREF × 1000 does the area scaling and the 1000 factor together. With
            // SREF 100, a monthly total of 250000 becomes 2.5.
            double lSrefTotaleMilliers = SREF_Totale * 1000;

            // Affectation de la SREF totale du projet
            aRT_Data_Sortie_Generateur.O_SREF = SREF_Totale;
            
            // Mise en kWhep/(ad.an), (ad.an) etant Metres carres de SHON RT.

            for (int i = 0; i < 12; i++)
            {
                // Mise au metre carre de SHON RT
                aRT_Data_Sortie_Generateur.O_Cep_ch_mois[i] /= lSrefTotaleMilliers;
                // Cooling, ECS and the final-energy monthly totals are divided by the same
                // divisor, so every monthly output ends up on the same per-m² basis.
                aRT_Data_Sortie_Generateur.O_Cep_fr_mois[i] /= lSrefTotaleMilliers;
                aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[i] /= lSrefTotaleMilliers;
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[i] /= lSrefTotaleMilliers;
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[i] /= lSrefTotaleMilliers;
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[i] /= lSrefTotaleMilliers;
                aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i] /= lSrefTotaleMilliers;

                // Total
                aRT_Data_Sortie_Generateur.O_Cep_ch_annuel += aRT_Data_Sortie_Generateur.O_Cep_ch_mois[i];
                // Annual figures are built from the monthly values after they have been divided in
                // this same iteration, so they are per m² as well. They are added to, not
                // assigned, so any value already in them is kept.
                aRT_Data_Sortie_Generateur.O_Cep_fr_annuel += aRT_Data_Sortie_Generateur.O_Cep_fr_mois[i];
                aRT_Data_Sortie_Generateur.O_Cep_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_ch_annuel += aRT_Data_Sortie_Generateur.O_Cef_ch_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_fr_annuel += aRT_Data_Sortie_Generateur.O_Cef_fr_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_aux_annuel += aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i];

                // Conversion auxiliaire
                aRT_Data_Sortie_Generateur.O_Cep_aux_mois[i] = aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i] * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);
                // Auxiliary primary energy uses the electricity coefficient for every month. The
                // monthly value is assigned and the annual total is increased.
                aRT_Data_Sortie_Generateur.O_Cep_aux_annuel +=  aRT_Data_Sortie_Generateur.O_Cep_aux_mois[i];
            }

            // The per-fuel totals built during the steps are scaled once here, so their sum still
            // matches the sum of the per-function monthly totals apart from coal.
            aRT_Data_Sortie_Generateur.O_Cef_gaz /= lSrefTotaleMilliers;
            aRT_Data_Sortie_Generateur.O_Cef_fod /= lSrefTotaleMilliers;
            aRT_Data_Sortie_Generateur.O_Cef_boi /= lSrefTotaleMilliers;
            aRT_Data_Sortie_Generateur.O_Cef_ele /= lSrefTotaleMilliers;
            aRT_Data_Sortie_Generateur.O_Cef_rdc /= lSrefTotaleMilliers;

            // Per-fuel primary energy is assigned from the scaled final energy and overwrites any
            // earlier value. O_Cep_rdc computed here is read later by both Aepenr methods.
            aRT_Data_Sortie_Generateur.O_Cep_gaz = aRT_Data_Sortie_Generateur.O_Cef_gaz * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Gaz);
            aRT_Data_Sortie_Generateur.O_Cep_fod = aRT_Data_Sortie_Generateur.O_Cef_fod * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Fioul);
            aRT_Data_Sortie_Generateur.O_Cep_boi = aRT_Data_Sortie_Generateur.O_Cef_boi * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Bois);
            aRT_Data_Sortie_Generateur.O_Cep_ele = aRT_Data_Sortie_Generateur.O_Cef_ele * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);
            aRT_Data_Sortie_Generateur.O_Cep_rdc = aRT_Data_Sortie_Generateur.O_Cef_rdc * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture);

            //PREL_ELEC
            aRT_Data_Sortie_Generateur.O_Eef_prelec /= lSrefTotaleMilliers;
            // Electricity production converted to primary energy with the electricity coefficient
            // and added to the existing value.
            aRT_Data_Sortie_Generateur.O_Eep_prelec += aRT_Data_Sortie_Generateur.O_Eef_prelec * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);

            //Consommation de froid en kWh/an 
            aRT_Data_Sortie_Generateur.Q_fou_3_postes = (aRT_Data_Sortie_Generateur.O_Eef_fou_ch 
                                                       + aRT_Data_Sortie_Generateur.O_Eef_fou_fr 
                                                       + aRT_Data_Sortie_Generateur.O_Eef_fou_ecs) / 1000d ; //Ce n'est pas autour ce l'énergie primaire

            // Supplied energy is scaled only after Q_fou_3_postes has been taken. Moving these
            // divisions above it would also divide that total by SREF.
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch /= lSrefTotaleMilliers;
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr /= lSrefTotaleMilliers;
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs /= lSrefTotaleMilliers;

            // Calcul des rendements effectifs annuels
            if (aRT_Data_Sortie_Generateur.O_Cef_ch_annuel != 0d)
            {
                // The efficiency is supplied over consumed for the year. Both sides are per m², so
                // SREF cancels. With zero consumption the efficiency is left as it was.
                aRT_Data_Sortie_Generateur.O_n_eff_ch_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ch / aRT_Data_Sortie_Generateur.O_Cef_ch_annuel;
            }

            if (aRT_Data_Sortie_Generateur.O_Cef_fr_annuel != 0d)
            {
                aRT_Data_Sortie_Generateur.O_n_eff_fr_an = aRT_Data_Sortie_Generateur.O_Eef_fou_fr / aRT_Data_Sortie_Generateur.O_Cef_fr_annuel;
            }

            if (aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel != 0d)
            {
                aRT_Data_Sortie_Generateur.O_n_eff_ecs_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ecs / aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel;
            } 

            //Calcul de Prel élec par usage par batiment à diviser par Sref

            foreach (var lPair in aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat )
            {
                // The building's SREF is found by matching Index against the dictionary key. The
                // first match is used.
                double lSref_bat = 0;
                foreach (var lDataBat in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    if (lDataBat.Index == lPair.Key)
                    {
                        lSref_bat = lDataBat.O_SREF;
                        break;
                    }
                }
                // Only buildings that appear in the combustible cogeneration dictionary get their
                // annual heating production normalised. The others keep their raw accumulated
                // value.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[lPair.Key] = aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[lPair.Key] / (lSref_bat * 1000);
            }

            // Same normalisation for ECS, driven by the keys of the ECS combustible dictionary.
            foreach (var lPair in aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat)
            {
                double lSref_bat = 0;
                foreach (var lDataBat in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    if (lDataBat.Index == lPair.Key)
                    {
                        lSref_bat = lDataBat.O_SREF;
                        break;
                    }
                }
                // Divisor is building SREF × 1000, the same scaling applied to project totals, but
                // using the building area.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[lPair.Key] = aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[lPair.Key] / (lSref_bat * 1000);
            }

        }



        /// <summary>
        /// Calcul de l'Aepenr des générateur que l'on affecte au prorata SREF de chaque zone du batiment
        /// </summary>        
        /// <param name="aRT_Data_Batiment_C"></param>
        /// <param name="aRT_aData_Sortie_Generateur_Collection"></param>
        /// <returns></returns>
        public double Aepenr_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, List< RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            // Renewable energy attributed to one building by its thermodynamic generators. It
            // reads O_n_eff_* and O_Cep_rdc, which Post_Traitement_Final sets, so it must run
            // after that method.
            int lBatiment_Id = aRT_Data_Batiment_C.Index;

            double lSumECS = 0;
            double lSumCh = 0;
            double lSumFroid = 0;
            double lSumDisposEnR = 0;

            // Only the summed thermodynamic terms are divided by this area. The network term added
            // at the end is not.
            double lSrefBatMilliers = aRT_Data_Batiment_C.O_SREF * 1000;

            foreach (var lGen in aRT_aData_Sortie_Generateur_Collection)
            {
                // Solar loops and non-thermodynamic generators contribute nothing, including to
                // the network term.
                if (lGen.IsBoucleSolaire == false && lGen.O_IsGen_Thermo == true)
                {
                    if (lGen.O_Cep_ch_bat.ContainsKey(lBatiment_Id))
                    {
                        // Renewable part = Cep × (efficiency / carrier coefficient − 1), clamped
                        // at zero. With Cep 1000, efficiency 3 and coefficient 2, this gives 1000
                        // × 0.5 = 500. An efficiency below the coefficient gives 0.
                        lSumCh += Math.Max(0, lGen.O_Cep_ch_bat[lBatiment_Id] * (lGen.O_n_eff_ch_an / RT_Coefficients_EP.m_Coef_EP(lGen.O_Id_En_Gen) - 1));
                    }
                    if (lGen.O_Cep_fr_bat.ContainsKey(lBatiment_Id))
                    {
                        lSumFroid += Math.Max(0, lGen.O_Cep_fr_bat[lBatiment_Id] * (lGen.O_n_eff_fr_an / RT_Coefficients_EP.m_Coef_EP(lGen.O_Id_En_Gen) - 1));
                    }
                    if (lGen.O_Cep_ecs_bat.ContainsKey(lBatiment_Id))
                    {
                        // ECS is multiplied by nb_assembl as stored, with no zero-to-one
                        // replacement, so a generator with zero assemblies adds nothing for ECS
                        // here.
                        lSumECS += lGen.nb_assembl * Math.Max(0, lGen.O_Cep_ecs_bat[lBatiment_Id] * (lGen.O_n_eff_ecs_an / RT_Coefficients_EP.m_Coef_EP(lGen.O_Id_En_Gen) - 1));
                    }

                    // A network-supplied generator adds the building's renewable network ratio
                    // times its per-m² primary network energy once, whichever functions it serves.
                    if ((lGen.O_Cep_ch_bat.ContainsKey(lBatiment_Id) ||
                         lGen.O_Cep_ecs_bat.ContainsKey(lBatiment_Id) ||
                         lGen.O_Cep_fr_bat.ContainsKey(lBatiment_Id))
                         && (lGen.O_IsRd_Chaleur == true))
                    {
                        lSumDisposEnR += aRT_Data_Batiment_C.O_RatENR_rdch * lGen.O_Cep_rdc;
                    }
                }
            }

            // The result mixes the network term, already per m² of project SREF, with the
            // thermodynamic sum divided by building SREF × 1000.
            return lSumDisposEnR + (lSumCh + lSumFroid + lSumECS) / lSrefBatMilliers;
        }


        /// <summary>
        /// Calcul de l'Aepenr des générateur que l'on affecte au prorata SREF de chaque zone du batiment
        /// </summary>        
        /// <param name="aRT_Data_Zone_C"></param>
        /// <param name="aRT_aData_Sortie_Generateur_Collection"></param>
        /// <param name="aRatENR_rdch"></param>
        /// <returns></returns>
        public double Aepenr_Generateur_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection, double aRatENR_rdch)
        {
            // Zone version of Aepenr_Generateur. It reads the per-zone Cep dictionaries and takes
            // the network ratio as a parameter instead of from the building.
            int lZone_Id = aRT_Data_Zone_C.Index;

            double lSumECS = 0;
            double lSumCh = 0;
            double lSumFroid = 0;
            double lSumDisposEnR= 0;

            // Zone SREF × 1000 is the divisor for the thermodynamic sums only.
            double lSrefZoneMilliers = aRT_Data_Zone_C.O_SREF * 1000;

            foreach (var lGen in aRT_aData_Sortie_Generateur_Collection)
            {
                if (lGen.IsBoucleSolaire == false && lGen.O_IsGen_Thermo == true)
                {
                    if (lGen.O_Cep_ch_zone.ContainsKey(lZone_Id))
                    {
                        lSumCh += Math.Max(0, lGen.O_Cep_ch_zone[lZone_Id] * (lGen.O_n_eff_ch_an / RT_Coefficients_EP.m_Coef_EP(lGen.O_Id_En_Gen) - 1));
                    }
                    if (lGen.O_Cep_fr_zone.ContainsKey(lZone_Id))
                    {
                        lSumFroid += Math.Max(0, lGen.O_Cep_fr_zone[lZone_Id] * (lGen.O_n_eff_fr_an / RT_Coefficients_EP.m_Coef_EP(lGen.O_Id_En_Gen) - 1));
                    }
                    if (lGen.O_Cep_ecs_zone.ContainsKey(lZone_Id))
                    {
                        lSumECS += lGen.nb_assembl * Math.Max(0, lGen.O_Cep_ecs_zone[lZone_Id] * (lGen.O_n_eff_ecs_an / RT_Coefficients_EP.m_Coef_EP(lGen.O_Id_En_Gen) - 1));
                    }

                    if ((lGen.O_Cep_ch_zone.ContainsKey(lZone_Id) ||
                         lGen.O_Cep_ecs_zone.ContainsKey(lZone_Id) ||
                         lGen.O_Cep_fr_zone.ContainsKey(lZone_Id))
                         && (lGen.O_IsRd_Chaleur == true))
                    {
                        // The same network term as at building level, using the ratio passed in by
                        // the caller.
                        lSumDisposEnR += aRatENR_rdch * lGen.O_Cep_rdc;
                    }
                }
            }

            // Same combination as the building version, with the zone area as the divisor.
            return lSumDisposEnR + (lSumCh + lSumFroid + lSumECS) / lSrefZoneMilliers;
        }

        /// <summary>
        /// Calcul du Ratio de performance globale des générateur
        /// </summary>   
        /// <param name="aRT_Data_Sortie_Batiment_C"></param>
        /// <param name="aRT_aData_Sortie_Generateur_Collection"></param>
        /// <returns></returns>
        public double RER_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            // Renewable heat from thermodynamic generators for heating and ECS across the
            // building's zones. Cooling is not counted. The result is stored on the building and
            // also returned.
            double lQ_EPR_ch = 0;
            double lQ_EPR_ecs = 0;

            // The outer loop is over zones and the inner one over generators, so a generator
            // serving three zones of the building contributes three zone shares.
            foreach (var lZoneSortieC in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                int lZone_ID = lZoneSortieC.Index;
                foreach (var lGen in aRT_aData_Sortie_Generateur_Collection)
                {
                    // Zero assemblies is treated as 1 here, unlike the ECS term in the Aepenr
                    // methods.
                    int lNbAssemble = (lGen.nb_assembl == 0) ? 1 : lGen.nb_assembl;

                    if (lGen.IsBoucleSolaire == false && lGen.O_IsGen_Thermo == true)
                    {
                        if (lGen.O_Cep_ch_zone.ContainsKey(lZone_ID))
                        {
                            double lCOP = lGen.O_n_eff_ch_an;

                            // The zone's share of the supplied heat is in proportion to its
                            // primary energy among all zones of that generator. With 10 supplied
                            // and zone Cep 40 out of a total of 100, the share is 4.
                            double lTot_Cef_EPR_ch_an = lGen.O_Eef_fou_ch * lGen.O_Cep_ch_zone[lZone_ID] / lGen.O_Cep_ch_zone.Values.Sum();

                            // Renewable part = share × (1 − 1/COP). With share 4 and COP 4 that is
                            // 3. A COP of zero or below is skipped, which avoids dividing by zero.
                            if (lCOP > 0)
                                lQ_EPR_ch += (lNbAssemble * Math.Max(0, lTot_Cef_EPR_ch_an * (1 - 1 / lCOP)) * 1);
                        }
                        if (lGen.O_Cep_ecs_zone.ContainsKey(lZone_ID))
                        {
                            double lCOP = lGen.O_n_eff_ecs_an;

                            // ECS uses the same zone split and formula, with the ECS efficiency as
                            // COP.
                            double lTot_Cef_EPR_ecs_an = lGen.O_Eef_fou_ecs * lGen.O_Cep_ecs_zone[lZone_ID] / lGen.O_Cep_ecs_zone.Values.Sum();

                            if (lCOP > 0)
                                lQ_EPR_ecs += (lNbAssemble * Math.Max(0, lTot_Cef_EPR_ecs_an * (1 - 1 / lCOP)) * 1);
                        }

                    }
                }
            }

            // Both usage totals are written to the building before returning, so callers can read
            // the split as well as the sum.
            aRT_Data_Sortie_Batiment_C.E_ep_ren_thermo_ecs = lQ_EPR_ecs;
            aRT_Data_Sortie_Batiment_C.E_ep_ren_thermo_ch = lQ_EPR_ch;

            // The return value is heating plus ECS renewable energy, in the same per-m² units as
            // O_Eef_fou after the final scaling.
            return (lQ_EPR_ecs + lQ_EPR_ch); 

        }
    }
}
