/*
 * Turns the hourly outputs of one energy generator into the regulatory results. The two
 * Post_Traitement_Horaire overloads and Post_Traitement_Horaire_Zone run once per simulated hour
 * and add that hour's consumption, delivered energy and electricity production into totals per
 * month, per building and per zone. The Cadenceur clock gives the hour and month being added.
 * Post_Traitement_Final then runs once, after the last hour. It divides those raw sums by floor
 * area times 1000, builds the annual totals and efficiencies, and computes the cogeneration
 * per-building coefficients through CalculateTaplp. The remaining methods read these normalized
 * results to work out renewable shares (Aepenr_Generateur, Aepenr_Generateur_Zone, RER_Generateur)
 * and building electricity production, which is passed to the PEBN post-processing objects before
 * Calcul_PEBN runs.
 */
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Extensions;
using COMETH.Extensions.Enums;
using COMETH.Moteur;
using COMETH.Moteur.CO2;
using COMETH.Moteur.Constantes;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Interfaces_Extension.Enums;
using RT2012.Postpro_RT2012.PostPro_PEBN;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Apart from the field below, the class keeps no state of its own. Each method reads the
    /// simulation clock from Cadenceur and writes into the output objects it is given, so the same
    /// instance can serve every generator.
    /// </summary>
    class PostPro_RT_Calcul_Generateur : COMETH.COMETH_Objet
    {
        /// <summary>
        /// Init_PEBN2 and Calcul_Production_Electrique_Batiment each take a parameter with this
        /// same name, and that parameter hides this field inside those two methods.
        /// </summary>
        PostPro_PEBN_Batiment postProPEBNbat;
        /// <summary>
        /// Constructeur de la classe RT_Calcul_Generateur
        /// </summary>
        public PostPro_RT_Calcul_Generateur()
        {
        }
        /// <summary>
        /// Methode qui permet de cumuler les valeurs
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            // Cadenceur.IMOIS counts months from 1, and the 12-entry monthly arrays are indexed
            // from 0. For example, IMOIS 3 becomes index 2. Post_Traitement_Final later loops over
            // exactly these 12 entries.
            int lMois = (int)Cadenceur.IMOIS.Valeur - 1;
            // Current hour index into the generator's hourly arrays. Each call adds only this one
            // hour, so the totals are complete only after the caller has called once for every
            // hour.
            int lTSimul = Cadenceur.T_Simul.Valeur;
            // For each function, sums this hour's consumption over every energy carrier, so the
            // monthly heating, cooling and hot-water totals include all carriers together.
            foreach (E_Id_En_Gen Id_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                //calcul of cef
                // calcul des consommations d'énergies finales. 
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[lMois] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen];
                // Same sum for cooling, from the Refroidissement row of the hour's
                // carrier-by-function table.
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[lMois] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Refroidissement, Id_En_Gen];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[lMois] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen];
                // calcul des consommations d'énergies primaires.
                aRT_Data_Sortie_Generateur.O_Cep_ch_mois[lMois] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen];
                // Primary energy follows the same pattern as final energy, taken from the separate
                // O_Q_Cep table and not derived from Cef here.
                aRT_Data_Sortie_Generateur.O_Cep_fr_mois[lMois] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.Refroidissement, Id_En_Gen];
                aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[lMois] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen];
            }
            // Second view of the same table: for each carrier, sums over every function. This
            // gives per-carrier totals that Post_Traitement_Final later divides by area and
            // multiplies by each carrier's primary-energy coefficient.
            foreach (E_Fonction_Generateur Id_fonction_Generateur in Enum.GetValues(typeof(E_Fonction_Generateur)))
            {
                // sauvegarde des consommation pour usage
                aRT_Data_Sortie_Generateur.O_Cef_gaz += aData_Sortie_Generateur.O_Q_Cef[lTSimul][Id_fonction_Generateur, E_Id_En_Gen.Gaz];
                aRT_Data_Sortie_Generateur.O_Cef_fod += aData_Sortie_Generateur.O_Q_Cef[lTSimul][Id_fonction_Generateur, E_Id_En_Gen.Fioul];
                aRT_Data_Sortie_Generateur.O_Cef_cha += aData_Sortie_Generateur.O_Q_Cef[lTSimul][Id_fonction_Generateur, E_Id_En_Gen.Charbon];
                aRT_Data_Sortie_Generateur.O_Cef_boi += aData_Sortie_Generateur.O_Q_Cef[lTSimul][Id_fonction_Generateur, E_Id_En_Gen.Bois];
                aRT_Data_Sortie_Generateur.O_Cef_ele += aData_Sortie_Generateur.O_Q_Cef[lTSimul][Id_fonction_Generateur, E_Id_En_Gen.Electricite];
                // Supply-network consumption accumulated here later becomes O_Cep_rdc, which the
                // Aepenr methods use for their network term.
                aRT_Data_Sortie_Generateur.O_Cef_rdc += aData_Sortie_Generateur.O_Q_Cef[lTSimul][Id_fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture];

            }
            // Annual heating consumption from combustion carriers only (wood, coal, fuel oil,
            // gas). Electricity and the supply network are deliberately left out of this sum.
            aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_annuel += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois]
                              + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon]
                              + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul]
                              + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];

            // Same four combustion carriers for hot water, kept apart from heating so that both
            // can be reported separately.
            aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_annuel += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois]
                                                  + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon]
                                                  + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul]
                                                  + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];


            // Auxiliary electricity is kept per month as final energy only. Post_Traitement_Final
            // derives its primary value from the electricity coefficient.
            aRT_Data_Sortie_Generateur.O_Cef_aux_mois[lMois] += aData_Sortie_Generateur.O_Waux_Pro[lTSimul];

            // Ajout HSP

            aRT_Data_Sortie_Generateur.O_Eef_prelec += aData_Sortie_Generateur.O_Qprelec[lTSimul];
            // Delivered energy per function stays a raw sum until Post_Traitement_Final. There it
            // feeds Q_fou_3_postes before being divided by area, and then becomes the numerator of
            // each annual efficiency.
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch += aData_Sortie_Generateur.O_Q_fou_Ch[lTSimul];
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr += aData_Sortie_Generateur.O_Q_fou_Fr[lTSimul];
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs += aData_Sortie_Generateur.O_Q_fou_Ecs[lTSimul];

            // Solar loop generators get no load-rate bins. Every such hour counts as off for
            // heating and cooling, and hot water counts as either off or full load.
            if (aData_Sortie_Generateur.IsBoucleSolaire)
            {
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch++;
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;

                // A zero O_Id_encl_e value means hot-water production is not enabled this hour, so
                // the hour is counted as off.
                if (aData_Sortie_Generateur.O_Id_encl_e[lTSimul] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                else
                {
                    // An enabled hour with no solar power is still counted as off. Any non-zero
                    // solar power counts the hour in the 90–100 % bin, whatever its actual rate.
                    if (aData_Sortie_Generateur.O_P_sol[lTSimul] == 0.0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                    else
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS++;
                }
            }
            else
            {
                // Scratch counters for the nine 10 % bands from 0–10 up to 80–90 %. They are
                // reused for heating, cooling and hot water in turn.
                double[] Nbhcharge_Energie_services = new double[9];
                //Chauffage
                if (aData_Sortie_Generateur.O_Autorisation_Gen_Ch[lTSimul] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch++;
                else
                {
                    // A rate of exactly 0.0 increments only this counter. The band test below uses
                    // a strict "greater than" on the lower bound, so 0.0 never lands in the 0–10 %
                    // band.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ch[lTSimul] == 0.0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_ch++;
                    // Band i covers the interval (i·0.1, (i+1)·0.1]. For example, a rate of 0.35
                    // passes only for i = 3 (0.35 > 0.3 and ≤ 0.4) and ends up in
                    // Nbhcharge_30_40_ch. A rate can match at most one band.
                    for (int i = 0; i <= 8; i++)
                    {
                        if (aData_Sortie_Generateur.O_Taux_Charge_Ch[lTSimul] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ch[lTSimul] <= (i + 1) * 0.1)
                            Nbhcharge_Energie_services[i]++;
                    }
                    // At most one entry of the scratch array is 1 and the rest are 0, so these
                    // nine additions increase at most one counter by one hour.
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ch += Nbhcharge_Energie_services[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ch += Nbhcharge_Energie_services[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ch += Nbhcharge_Energie_services[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ch += Nbhcharge_Energie_services[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ch += Nbhcharge_Energie_services[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ch += Nbhcharge_Energie_services[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ch += Nbhcharge_Energie_services[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ch += Nbhcharge_Energie_services[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ch += Nbhcharge_Energie_services[8];
                    // Rates above 0.9 are handled outside the loop. Rates above 1.0 also end up
                    // here, so this bin collects every overload hour as well.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ch[lTSimul] > 0.9)
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ch++;
                }
                // The array must be cleared here, otherwise the heating band just set would also
                // be added to the cooling counters below.
                Array.Clear(Nbhcharge_Energie_services, 0, Nbhcharge_Energie_services.Length);

                // Froid
                if (aData_Sortie_Generateur.O_Autorisation_Gen_Fr[lTSimul] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;
                else
                {
                    // As for heating, an exact zero counts only in the zero bin.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[lTSimul] == 0.0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_fr++;
                    for (int i = 0; i <= 8; i++)
                    {
                        // Same (i·0.1, (i+1)·0.1] band test, applied to the cooling load rate.
                        if (aData_Sortie_Generateur.O_Taux_Charge_Fr[lTSimul] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Fr[lTSimul] <= (i + 1) * 0.1)
                            Nbhcharge_Energie_services[i]++;
                    }
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_fr += Nbhcharge_Energie_services[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_fr += Nbhcharge_Energie_services[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_fr += Nbhcharge_Energie_services[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_fr += Nbhcharge_Energie_services[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_fr += Nbhcharge_Energie_services[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_fr += Nbhcharge_Energie_services[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_fr += Nbhcharge_Energie_services[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_fr += Nbhcharge_Energie_services[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_fr += Nbhcharge_Energie_services[8];
                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[lTSimul] > 0.9)
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_fr++;
                }
                // Cleared again so the cooling band does not carry over into the hot-water
                // counters.
                Array.Clear(Nbhcharge_Energie_services, 0, Nbhcharge_Energie_services.Length);

                //ECS
                if (aData_Sortie_Generateur.O_Id_encl_e[lTSimul] == 0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
                else
                {
                    // An exact 0.0 hot-water rate counts only in the zero bin.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[lTSimul] == 0.0)
                        aRT_Data_Sortie_Generateur.Nbhcharge_0_ECS++;
                    for (int i = 0; i <= 8; i++)
                    {
                        // Same (i·0.1, (i+1)·0.1] band test, applied to the hot-water load rate.
                        if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[lTSimul] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ecs[lTSimul] <= (i + 1) * 0.1)
                            Nbhcharge_Energie_services[i]++;
                    }
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ECS += Nbhcharge_Energie_services[0];
                    aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ECS += Nbhcharge_Energie_services[1];
                    aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ECS += Nbhcharge_Energie_services[2];
                    aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ECS += Nbhcharge_Energie_services[3];
                    aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ECS += Nbhcharge_Energie_services[4];
                    aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ECS += Nbhcharge_Energie_services[5];
                    aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ECS += Nbhcharge_Energie_services[6];
                    aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ECS += Nbhcharge_Energie_services[7];
                    aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ECS += Nbhcharge_Energie_services[8];

                    // Above 0.9, including overload above 1.0, goes to the top hot-water bin.
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[lTSimul] > 0.9)
                        aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS++;
                }
            }

        }
        /// <summary>
        /// Per-building overload: gives building aBatId its share of this hour's generator
        /// consumption, using one ratio per function, and aRatChECS for produced electricity. For
        /// example, with aRatCh 0.4 and an hourly heating Cef of 10 from one carrier, 4 is added to
        /// O_Cef_ch_bat.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, Int32 aBatId, double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // Same clock reads as the first overload. Here the hour index also addresses the
            // per-building hourly production arrays filled below.
            int lTSimul = Cadenceur.T_Simul.Valeur;
            int lMois = (int)Cadenceur.IMOIS.Valeur - 1;
            foreach (E_Id_En_Gen Id_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // calcul of cef & cep
                // calcul des consommations d'énergies finales. 
                if (aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(aBatId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh;
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh;
                }
                // Same key check for cooling. The cooling ratio aRatFr scales both final and
                // primary energy.
                if (aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(aBatId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Refroidissement, Id_En_Gen] * aRatFr;
                    aRT_Data_Sortie_Generateur.O_Cep_fr_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.Refroidissement, Id_En_Gen] * aRatFr;
                }
                // Same key check for hot water, scaled by aRatECS.
                if (aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(aBatId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS;
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat[aBatId] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS;
                }
            }
            // HSP
            if (aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(aBatId))
            {
                // The building's share of produced electricity uses the combined ratio aRatChECS,
                // not aRatCh or aRatECS, because production is shared between heating and hot
                // water.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS;
                // The monthly copy is filled together with the annual value above.
                // Calcul_Production_Electrique_Batiment_RT relies on this, since it checks the
                // annual key but reads the monthly array.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois[aBatId][lMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS;


                // For cogeneration, the same electricity is further split between heating and hot
                // water according to how much combustion fuel each function burned this hour.
                if (RT_Oui_Non.Oui == aRT_Data_Sortie_Generateur.Is_Cogeneration)
                {
                    // This hour's combustion fuel for heating, before the building ratio is
                    // applied. It is used both for the per-building total below and as the weight
                    // for the electricity split.
                    double aCef_coge_ch = aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz]
                                   + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul]
                                   + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois]
                                   + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];

                    double aCef_coge_ecs = aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz]
                                   + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul]
                                   + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois]
                                   + aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];

                    // The coefficients computed in Post_Traitement_Final iterate over exactly
                    // these keys, so only buildings listed here get Rdem and Taplp values.
                    if (aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.ContainsKey(aBatId))
                        aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat[aBatId] += aCef_coge_ch * aRatCh;
                    if (aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.ContainsKey(aBatId))
                        aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat[aBatId] += aCef_coge_ecs * aRatECS;

                    // 20161220 - Modification calcul de la production electrique par le cogé
                    // Avant : production d'électricité proportionnelle aux besoins de Ch/ECS

                    // Ici: on répartit la production d'électricité entre Ch et ECS aux prorata des énergie consommée en Ch et ECS

                    double ratioChauffage = 0;
                    double ratioEcs = 0;

                    if ((aCef_coge_ch + aCef_coge_ecs) > 0)
                        ratioChauffage = (aCef_coge_ch / (aCef_coge_ch + aCef_coge_ecs));
                    else
                        ratioChauffage = 0;

                    // The two ratios always add up to 1 when some fuel was burned, and to 0
                    // otherwise.
                    if ((aCef_coge_ch + aCef_coge_ecs) > 0)
                        ratioEcs = (aCef_coge_ecs / (aCef_coge_ch + aCef_coge_ecs));
                    else
                        ratioEcs = 0;

                    // Example: O_Qprelec 8 and aRatChECS 0.5 with the ratios above add 3 to
                    // heating and 1 to hot water for this hour.
                    // Calcul_Production_Electrique_Batiment later reads these hourly arrays.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat[aBatId][lTSimul] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS * ratioChauffage;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat[aBatId][lTSimul] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS * ratioEcs;

                    // The monthly and annual heating copies receive the same split value as the
                    // hourly array. Post_Traitement_Final later divides the annual value by the
                    // building area.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois[aBatId][lMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS * ratioChauffage;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS * ratioChauffage;

                    // The hot-water copies mirror the heating ones, using ratioEcs.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois[aBatId][lMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS * ratioEcs;
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS * ratioEcs;

                }

                else if (aRT_Data_Sortie_Generateur.ProdElecCh != null && aRT_Data_Sortie_Generateur.ProdElecCh.Sum() > 0 || (aRT_Data_Sortie_Generateur.ProdElecEcs != null && aRT_Data_Sortie_Generateur.ProdElecEcs.Sum() > 0))
                { // PV
                    // In this branch the full electricity share is added to the heating hourly
                    // array and to the heating month and annual totals, without a split. The
                    // hot-water hourly, month and annual values are left unchanged.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat[aBatId][lTSimul] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS;
                    // Monthly heating copy of the undivided share.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois[aBatId][lMois].Valeur += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS;
                    // Annual heating copy of the undivided share. Post_Traitement_Final only
                    // normalizes it when the building is also a key of O_Cef_Ch_comb_coge_bat.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[aBatId] += aData_Sortie_Generateur.O_Qprelec[lTSimul] * aRatChECS;
                }
            }
        }
        /// <summary>
        /// Per-zone overload: same ratio scaling as the per-building version, keyed by zone. It
        /// also adds wood consumption into the zone's cross matrix. It does not touch produced
        /// electricity or monthly values.
        /// </summary>
        public void Post_Traitement_Horaire_Zone(RT_Data_Sortie_Zone_C aData_Sortie_Zone_C,RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, Int32 aZoneId,
                                                        double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // Only the hour index is needed here, because the zone totals are annual.
            int lTSimul = Cadenceur.T_Simul.Valeur;
            foreach (E_Id_En_Gen Id_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // calcul of cef & cep
                // calcul des consommations d'énergies finales. 
                if (aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(aZoneId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_zone[aZoneId] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh;
                    aRT_Data_Sortie_Generateur.O_Cep_ch_zone[aZoneId] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh;
                    // Wood consumption also goes into the zone matrix. Row 0 holds heating and the
                    // column depends on the wood type: columns 3 to 5 for other generators, 6 to 8
                    // for the stove case.
                    if (E_Id_En_Gen.Bois == Id_En_Gen) //conso pour categ usage
                    {
                        // A zero nb_assembl is treated as 1, so a generator with no count set
                        // still contributes instead of adding zero.
                        int nb_assembl =  aRT_Data_Sortie_Generateur.nb_assembl == 0 ? 1: aRT_Data_Sortie_Generateur.nb_assembl;
                        // This brace-less if governs the whole switch statement below, and the
                        // following else pairs with it. Adding a line between them would change
                        // which switch runs.
                        if(aRT_Data_Sortie_Generateur.Is_Generateur_Poel)
                        switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                        {
                            // A generator with no wood type adds nothing to the matrix, although
                            // its wood consumption is still counted in the totals above.
                            case RT_TypesCombustiblesBois.sansObjet:
                                break;
                            case RT_TypesCombustiblesBois.BoisBuches:
                                    // Value per unit area, scaled by the assembly count. For
                                    // example, a Cef of 5000 with aRatCh 1, O_Shon_RT 100 and
                                    // nb_assembl 2 adds 5000 / 100 / 1000 × 2 = 0.1.
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 6] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh
                                        / aData_Sortie_Zone_C.O_Shon_RT /1000  * nb_assembl ;
                                    break;
                            case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 7] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh
                                        / aData_Sortie_Zone_C.O_Shon_RT /1000  * nb_assembl ;
                                    break;
                            case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 8] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh
                                        / aData_Sortie_Zone_C.O_Shon_RT /1000  * nb_assembl;
                                    break;
                        }
                        else
                        switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                        {
                            case RT_TypesCombustiblesBois.sansObjet:
                                break;
                            case RT_TypesCombustiblesBois.BoisBuches:
                                    // Same normalization as the stove case, written to column 3 of
                                    // row 0.
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 3] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh
                                    / aData_Sortie_Zone_C.O_Shon_RT /1000  * nb_assembl;
                                    break;
                            case RT_TypesCombustiblesBois.BoisGranules:  
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 4] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh
                                    / aData_Sortie_Zone_C.O_Shon_RT /1000  * nb_assembl;
                                    break;
                            case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[0, 5] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Chauffage, Id_En_Gen] * aRatCh
                                    / aData_Sortie_Zone_C.O_Shon_RT /1000  * nb_assembl;
                                    break;
                        }
                    }
                }
                // Cooling has no wood breakdown in the matrix, only the ratio-scaled totals.
                if (aRT_Data_Sortie_Generateur.O_Cef_fr_zone.ContainsKey(aZoneId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_zone[aZoneId] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.Refroidissement, Id_En_Gen] * aRatFr;
                    aRT_Data_Sortie_Generateur.O_Cep_fr_zone[aZoneId] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.Refroidissement, Id_En_Gen] * aRatFr;
                }
                // Hot-water totals per zone, scaled by aRatECS.
                if (aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(aZoneId))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_zone[aZoneId] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS;
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_zone[aZoneId] += aData_Sortie_Generateur.O_Q_Cep[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS;
                    // Row 2 holds hot-water wood consumption, with the same column pattern as
                    // heating: 6 to 8 for the stove case, 3 to 5 otherwise.
                    if (E_Id_En_Gen.Bois == Id_En_Gen) //conso pour categ usage
                    {
                        // Same default of 1 for a zero assembly count as in the heating block.
                        int nb_assembl = aRT_Data_Sortie_Generateur.nb_assembl == 0 ? 1 : aRT_Data_Sortie_Generateur.nb_assembl;
                        // Again a brace-less if over a switch. The else below belongs to this if.
                        if (aRT_Data_Sortie_Generateur.Is_Generateur_Poel)
                            switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                            {
                                case RT_TypesCombustiblesBois.sansObjet:
                                    break;
                                case RT_TypesCombustiblesBois.BoisBuches:
                                    
                                                // Hot-water counterpart of the heating formula,
                                                // using the ECS consumption and aRatECS.
                                                aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 6] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS
                                                 / aData_Sortie_Zone_C.O_Shon_RT /1000 * nb_assembl  ;
                                    break;
                                case RT_TypesCombustiblesBois.BoisGranules:
                                                aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 7] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS
                                                / aData_Sortie_Zone_C.O_Shon_RT /1000 * nb_assembl  ;
                                    break;
                                case RT_TypesCombustiblesBois.BoisPlaquettes:
                                                aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 8] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS
                                                / aData_Sortie_Zone_C.O_Shon_RT /1000 * nb_assembl  ;
                                    break;
                            }
                        else
                        switch (aRT_Data_Sortie_Generateur.TypeCombustibleBois)
                        {
                            case RT_TypesCombustiblesBois.sansObjet:
                                break;
                            case RT_TypesCombustiblesBois.BoisBuches:
                                    // Same normalization, written to row 2, column 3.
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 3] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS
                                    / aData_Sortie_Zone_C.O_Shon_RT /1000 * nb_assembl  ;
                                    break;
                            case RT_TypesCombustiblesBois.BoisGranules:
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 4] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS
                                    / aData_Sortie_Zone_C.O_Shon_RT /1000 * nb_assembl  ;
                                    break;
                            case RT_TypesCombustiblesBois.BoisPlaquettes:
                                    aData_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[2, 5] += aData_Sortie_Generateur.O_Q_Cef[lTSimul][E_Fonction_Generateur.ECS, Id_En_Gen] * aRatECS
                                    / aData_Sortie_Zone_C.O_Shon_RT /1000 * nb_assembl ;
                                    break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Methode effectuant les differents traitements calcul apres le calcul du générateur.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, double Shon_Totale,List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {           
            // Divisor shared by every normalization in this method: area times 1000. For example,
            // Shon_Totale 100 turns a raw monthly Cep of 50000 into 0.5. This method divides in
            // place and adds annual totals with +=, so it must run exactly once, after the last
            // hourly call.
            double aShon_Totale = Shon_Totale * 1000.0;
            aRT_Data_Sortie_Generateur.O_Shon_RT = Shon_Totale;
            // Normalizes each of the 12 months, then adds it into the annual totals. The annual
            // fields therefore end up as sums of already-normalized monthly values.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Generateur.O_Cep_ch_mois[i] /= aShon_Totale;
                aRT_Data_Sortie_Generateur.O_Cep_fr_mois[i] /= aShon_Totale;
                aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[i] /= aShon_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[i] /= aShon_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[i] /= aShon_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[i] /= aShon_Totale;
                aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i] /= aShon_Totale;
                
                // calcul de la consommation annuelle pour chaque usage
                aRT_Data_Sortie_Generateur.O_Cep_ch_annuel += aRT_Data_Sortie_Generateur.O_Cep_ch_mois[i];
                aRT_Data_Sortie_Generateur.O_Cep_fr_annuel += aRT_Data_Sortie_Generateur.O_Cep_fr_mois[i];
                aRT_Data_Sortie_Generateur.O_Cep_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_ch_annuel += aRT_Data_Sortie_Generateur.O_Cef_ch_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_fr_annuel += aRT_Data_Sortie_Generateur.O_Cef_fr_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_aux_annuel += aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i];
                //ajout des consommation Cep pour l'electricite auxiliaire
                aRT_Data_Sortie_Generateur.O_Cep_aux_mois[i] = aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i] * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Generateur.O_Cep_aux_annuel += aRT_Data_Sortie_Generateur.O_Cep_aux_mois[i];
            }

            // calcul des consommations d'énergie finale et primaire par énergie
            aRT_Data_Sortie_Generateur.O_Cef_gaz /= aShon_Totale;
            // The per-carrier totals are normalized by the same divisor as the monthly values.
            aRT_Data_Sortie_Generateur.O_Cef_fod /= aShon_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_cha /= aShon_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_boi /= aShon_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_ele /= aShon_Totale;
            aRT_Data_Sortie_Generateur.O_Cef_rdc /= aShon_Totale;
            // Primary energy per carrier is derived here as final energy times that carrier's
            // coefficient. This differs from the monthly values, which were summed from O_Q_Cep.
            aRT_Data_Sortie_Generateur.O_Cep_gaz = aRT_Data_Sortie_Generateur.O_Cef_gaz * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Gaz);
            aRT_Data_Sortie_Generateur.O_Cep_fod = aRT_Data_Sortie_Generateur.O_Cef_fod * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Fioul);
            aRT_Data_Sortie_Generateur.O_Cep_cha = aRT_Data_Sortie_Generateur.O_Cef_cha * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Charbon);
            aRT_Data_Sortie_Generateur.O_Cep_boi = aRT_Data_Sortie_Generateur.O_Cef_boi * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Bois);
            aRT_Data_Sortie_Generateur.O_Cep_ele = aRT_Data_Sortie_Generateur.O_Cef_ele * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
            aRT_Data_Sortie_Generateur.O_Cep_rdc = aRT_Data_Sortie_Generateur.O_Cef_rdc * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture);

            // calcul des consommation d'énergie finale et énergie primaire pour l'énergie PréLec.

            aRT_Data_Sortie_Generateur.O_Eef_prelec /= aShon_Totale;
            // Produced electricity is converted to primary energy with the electricity
            // coefficient.
            aRT_Data_Sortie_Generateur.O_Eep_prelec += aRT_Data_Sortie_Generateur.O_Eef_prelec * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
            
            // calcul de l'énergie fournie totale des trois postes
            aRT_Data_Sortie_Generateur.Q_fou_3_postes = (aRT_Data_Sortie_Generateur.O_Eef_fou_ch + aRT_Data_Sortie_Generateur.O_Eef_fou_fr + aRT_Data_Sortie_Generateur.O_Eef_fou_ecs) / 1000.0;

            // Runs after Q_fou_3_postes, which uses the undivided totals divided only by 1000.
            // Moving these divisions above it would also divide Q_fou_3_postes by the area.
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch /= aShon_Totale;
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr /= aShon_Totale;
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs /= aShon_Totale;
                       

            // Calcul du rendement annuel sous la forme de conso delivree / conso finale
            if (aRT_Data_Sortie_Generateur.O_Cef_ch_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_ch_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ch / aRT_Data_Sortie_Generateur.O_Cef_ch_annuel;

            // Annual efficiency is delivered energy divided by final consumption. Both are per
            // unit area, so the area cancels: 120 delivered over 100 consumed gives 1.2. When
            // consumption is zero, the efficiency field is left as it was.
            if (aRT_Data_Sortie_Generateur.O_Cef_fr_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_fr_an = aRT_Data_Sortie_Generateur.O_Eef_fou_fr / aRT_Data_Sortie_Generateur.O_Cef_fr_annuel;

            if (aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_ecs_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ecs / aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel;
          
            // HSP
            foreach (var kv in aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat)
            {
                // Looks up this building's area by Index. If no building matches, lShon stays 0.
                double lShon = 0.0;
                foreach (RT_Data_Sortie_Batiment_C retour in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    if (retour.Index == kv.Key)
                    {
                        lShon = retour.O_Shon_RT;
                        break;
                    }
                }
                // Rdem divides the simulation length × nominal cogeneration thermal power ×
                // R_activ_Prelec by the building's combustion fuel in thousands. For example, 8760
                // × 10 × 0.5 / (87600 / 1000) = 500.
                aRT_Data_Sortie_Generateur.Rdem_coge_Ch_bat[kv.Key] = (Cadenceur.Duree_Simul.Valeur * aRT_Data_Sortie_Generateur.Pn_th_coge * aRT_Data_Sortie_Generateur.R_activ_Prelec) / (kv.Value / 1000.0);
                // Row 0 of the cogeneration table is used for heating. The ECS loop below uses row
                // 1.
                aRT_Data_Sortie_Generateur.Taplp_coge_Ch[kv.Key] = CalculateTaplp(aRT_Data_Sortie_Generateur.Rdem_coge_Ch_bat[kv.Key], aRT_Data_Sortie_Generateur.Id_app_inte, 0);  
                // The annual produced-electricity share for heating is normalized by this
                // building's own area times 1000, not by the generator-wide area.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel[kv.Key] /= lShon * 1000.0;
            }
            foreach (var kv in aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat)
            {
                // Same area lookup for buildings with hot-water combustion.
                double lShon = 0.0;
                foreach (RT_Data_Sortie_Batiment_C retour in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    if (retour.Index == kv.Key)
                    {
                        lShon = retour.O_Shon_RT;
                        break;
                    }
                }
                // Same Rdem formula as for heating, using this building's hot-water combustion
                // fuel as the denominator.
                aRT_Data_Sortie_Generateur.Rdem_coge_ECS_bat[kv.Key] = (Cadenceur.Duree_Simul.Valeur * aRT_Data_Sortie_Generateur.Pn_th_coge * aRT_Data_Sortie_Generateur.R_activ_Prelec) / (kv.Value / 1000.0);
                // Row 1 of the cogeneration table is used for hot water.
                aRT_Data_Sortie_Generateur.Taplp_coge_ECS[kv.Key] = CalculateTaplp(aRT_Data_Sortie_Generateur.Rdem_coge_ECS_bat[kv.Key] , aRT_Data_Sortie_Generateur.Id_app_inte,1); 
                // Hot-water counterpart of the per-building electricity normalization.
                aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel[kv.Key] /= lShon * 1000.0;
            }   
        }
        /// <summary>
        /// Linear interpolation on one row of the table, clamped between column d and column c. The
        /// result is c + (c − d)·(aRdem − a)/(a − b). For a row (a, b, c, d) = (100, 50, 0.9, 0.3):
        /// aRdem 75 gives 0.6, aRdem 150 gives 1.5 clamped to 0.9, and aRdem 0 gives −0.3 raised to
        /// 0.3.
        /// </summary>
        private double CalculateTaplp(double aRdem, E_Cogeneration_Appoint_Separe_Integre id_app_int, int indexService)
        {   
            const int a = 0, b = 1, c = 2, d = 3;
            // The table depends on id_app_int. indexService selects the row, and the named
            // constants pick the four columns.
            double[,] TAPLP_coge = COMETH_Constantes.m_Taplp_coge(id_app_int);

            double Taplp = Math.Max(TAPLP_coge[indexService, d], Math.Min(TAPLP_coge[indexService, c], 
                           TAPLP_coge[indexService, c] + ((TAPLP_coge[indexService, c] - TAPLP_coge[indexService, d])*((aRdem - TAPLP_coge[indexService, a]) / (TAPLP_coge[indexService, a]- TAPLP_coge[indexService, b])))));
            return Taplp;
        }
        /// <summary>
        /// Méthode métier qui calcule l'AEPenr pour le bâtiment
        /// </summary>
        /// <param name="aRT_Data_Batiment_C"></param>
        /// <param name="aRT_aData_Sortie_Generateur_Collection"></param>
        /// <returns></returns>
        public double Aepenr_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            // Adds, for this building, the renewable part of every thermodynamic generator that is
            // not a solar loop. Other generators contribute nothing.
            Int32 aBatIndex = aRT_Data_Batiment_C.Index;

            double lQuotiende_Ch = 0;
            double lQuotiende_Fr = 0;
            double lQuotiende_Ecs = 0;
            double AutreCoefRdCh = 0;

            double aShonTotale = aRT_Data_Batiment_C.O_Shon_RT * 1000.0;

            // réalise la somme de toutes les productions de génrateurs et on en fait une modélisation au prorata de charge. 


            foreach (RT_Data_Sortie_Generateur gen in aRT_aData_Sortie_Generateur_Collection)
            {
                if (!gen.IsBoucleSolaire && gen.O_IsGen_Thermo)
                {
                    // Each function adds Cep × (efficiency / primary coefficient − 1), floored at
                    // 0. For example, Cep 1000, efficiency 3 and coefficient 2 give 1000 × 0.5 =
                    // 500. An efficiency below the coefficient adds nothing.
                    if (gen.O_Cep_ch_bat.ContainsKey(aBatIndex))
                        lQuotiende_Ch += Math.Max(0, gen.O_Cep_ch_bat[aBatIndex] * ((gen.O_n_eff_ch_an / COMETH_Constantes.m_Coef_EP((int)gen.O_Id_En_Gen)) - 1));

                    if (gen.O_Cep_fr_bat.ContainsKey(aBatIndex))
                        lQuotiende_Fr += Math.Max(0, gen.O_Cep_fr_bat[aBatIndex] * ((gen.O_n_eff_fr_an / COMETH_Constantes.m_Coef_EP((int)gen.O_Id_En_Gen)) - 1));

                    // The hot-water term is multiplied by gen.nb_assembl as stored, with no
                    // default of 1.
                    if (gen.O_Cep_ecs_bat.ContainsKey(aBatIndex))
                        lQuotiende_Ecs += gen.nb_assembl * Math.Max(0, gen.O_Cep_ecs_bat[aBatIndex] * ((gen.O_n_eff_ecs_an / COMETH_Constantes.m_Coef_EP((int)gen.O_Id_En_Gen)) - 1));

                    // The network term is added once for each generator that serves the building
                    // in any function. Network heating and network cooling each use their own
                    // building ratio.
                    if (gen.O_Cep_ch_bat.ContainsKey(aBatIndex) || gen.O_Cep_ecs_bat.ContainsKey(aBatIndex) || gen.O_Cep_fr_bat.ContainsKey(aBatIndex))
                        if (gen.O_IsRd_Chaleur)
                            AutreCoefRdCh += aRT_Data_Batiment_C.O_RatENR_rdch * gen.O_Cep_rdc;
                        else
                            AutreCoefRdCh += aRT_Data_Batiment_C.O_RatENR_rdfr * gen.O_Cep_rdc;
                }
            }

            // The three sums are raw totals and are divided by area × 1000. AutreCoefRdCh is added
            // without division, because O_Cep_rdc was already per unit area after
            // Post_Traitement_Final.
            return (lQuotiende_Ch + lQuotiende_Fr + lQuotiende_Ecs) / aShonTotale + AutreCoefRdCh;
        }
        /// <summary>
        /// Zone counterpart of Aepenr_Generateur. It reads the zone dictionaries, and the network
        /// ratios are passed in instead of read from a building.
        /// </summary>
        public double Aepenr_Generateur_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection, double aRatENR_rdch, double aRatENR_rdfr)
        {
            int aZoneIndex = aRT_Data_Zone_C.Index;

            double lQuotiende_Ch = 0;
            double lQuotiende_Fr = 0;
            double lQuotiende_Ecs = 0;
            double AutreCoefRdCh = 0;

            // The zone area in thousands is the divisor for the three sums, as in the building
            // version.
            double aShonTotale = aRT_Data_Zone_C.O_Shon_RT * 1000.0;

            // réalise la somme de toutes les productions de génrateurs et on en fait une modélisation au prorata de charge. 


            foreach (RT_Data_Sortie_Generateur gen in aRT_aData_Sortie_Generateur_Collection)
            {
                if (!gen.IsBoucleSolaire && gen.O_IsGen_Thermo)
                {
                    // Same floored Cep × (efficiency / coefficient − 1) term, using the zone's
                    // heating Cep.
                    if (gen.O_Cep_ch_zone.ContainsKey(aZoneIndex))
                        lQuotiende_Ch += Math.Max(0, gen.O_Cep_ch_zone[aZoneIndex] * ((gen.O_n_eff_ch_an / COMETH_Constantes.m_Coef_EP((int)gen.O_Id_En_Gen)) - 1));

                    if (gen.O_Cep_fr_zone.ContainsKey(aZoneIndex))
                        lQuotiende_Fr += Math.Max(0, gen.O_Cep_fr_zone[aZoneIndex] * ((gen.O_n_eff_fr_an / COMETH_Constantes.m_Coef_EP((int)gen.O_Id_En_Gen)) - 1));

                    if (gen.O_Cep_ecs_zone.ContainsKey(aZoneIndex))
                        lQuotiende_Ecs += gen.nb_assembl * Math.Max(0, gen.O_Cep_ecs_zone[aZoneIndex] * ((gen.O_n_eff_ecs_an / COMETH_Constantes.m_Coef_EP((int)gen.O_Id_En_Gen)) - 1));

                    // The network term is added once per generator that serves this zone in any
                    // function.
                    if (gen.O_Cep_ch_zone.ContainsKey(aZoneIndex) || gen.O_Cep_ecs_zone.ContainsKey(aZoneIndex) || gen.O_Cep_fr_zone.ContainsKey(aZoneIndex))
                        if (gen.O_IsRd_Chaleur)
                            AutreCoefRdCh += aRatENR_rdch * gen.O_Cep_rdc;
                        else
                            AutreCoefRdCh += aRatENR_rdfr * gen.O_Cep_rdc;
                }
            }

            // The sums are normalized by zone area. The network term is already per unit area.
            return (lQuotiende_Ch + lQuotiende_Fr + lQuotiende_Ecs) / aShonTotale + AutreCoefRdCh;
        }
        /// <summary>
        /// Méthode métier qui calcule le rendement EnR des générateurs d'un batiment pour chaque zone réel (ne prend pas en compte la répartition des générateurs)
        /// </summary>
        /// <param name="aRT_Data_Sortie_Batiment_C"></param>
        /// <param name="aRT_aData_Sortie_Generateur_Collection"></param>
        /// <returns></returns>
        public double RER_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C,List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            // For each zone and each eligible generator, adds the renewable share of the delivered
            // energy attributed to that zone. It stores the hot-water and heating parts on the
            // building and returns their sum.
            double Qch = 0.0;
            double Qecs = 0.0;
            foreach (RT_Data_Sortie_Zone_C zone in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                int aZoneIndex = zone.Index;
                   foreach (RT_Data_Sortie_Generateur gen in aRT_aData_Sortie_Generateur_Collection)
                {
                    // A zero assembly count is treated as 1 here, unlike in the Aepenr methods.
                    int nb_assembl = gen.nb_assembl == 0 ? 1 : gen.nb_assembl;
                    if (!gen.IsBoucleSolaire &&  gen.O_IsGen_Thermo)
                    {
                        if (gen.O_Cep_ch_zone.ContainsKey(aZoneIndex))
                        {
                            double Rgen = gen.O_n_eff_ch_an;
                            // The zone's share of delivered heat follows its share of the
                            // generator's heating Cep over every zone key. For example,
                            // O_Eef_fou_ch 200 with zone Cep 30 out of 120 gives 50.
                            double Qprod = gen.O_Eef_fou_ch * gen.O_Cep_ch_zone[aZoneIndex] / gen.O_Cep_ch_zone.Values.Sum();
                            // The renewable part is Qprod × (1 − 1/R): R = 4 turns 50 into 37.5. R
                            // ≤ 1 is floored to 0, and R ≤ 0 is skipped before the division.
                            if (Rgen > 0)
                                Qch += nb_assembl * Math.Max(0, Qprod * (1.0 - 1.0 / Rgen)) * 1.0;
                        }
                        if (gen.O_Cep_ecs_zone.ContainsKey(aZoneIndex))
                        {
                            double Rgen = gen.O_n_eff_ecs_an;
                            // Same share-by-Cep split for hot water, over the keys of the
                            // hot-water zone dictionary.
                            double Qprod = gen.O_Eef_fou_ecs * gen.O_Cep_ecs_zone[aZoneIndex] / gen.O_Cep_ecs_zone.Values.Sum();
                            if (Rgen > 0)
                                Qecs += nb_assembl * Math.Max(0, Qprod * (1.0 - 1.0 / Rgen)) * 1.0;
                        }
                    }
                }
            }
            // Results are written onto the building as well as returned, so the caller can read
            // heating and hot water separately.
            aRT_Data_Sortie_Batiment_C.E_ep_ren_thermo_ecs = Qecs;
            aRT_Data_Sortie_Batiment_C.E_ep_ren_thermo_ch = Qch;
            return Qecs + Qch;
        }
        /// <summary>
        /// Fills the PEBN building object with one entry per zone. Each entry holds an
        /// hours-by-consumption-type matrix of electricity use. PV production is then added once
        /// for the building.
        /// </summary>
        private void Init_PEBN2(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment,PostPro_PEBN_Batiment postProPEBNbat)
        {
            int lDureeSimu = Cadenceur.Duree_Simul.Valeur;

            postProPEBNbat.I_ShonRT = aRT_Data_Sortie_Batiment_C.O_Shon_RT;

            // Each simulation zone is matched to its regulatory zone by Index. First throws if no
            // regulatory zone has that index.
            aData_Sortie_Batiment.Data_Sortie_Zone_Collection.ForEach(z =>
            {
                PostPro_PEBN_Zone postProPEBN_Zone = new PostPro_PEBN_Zone();
                postProPEBN_Zone.index = z.Index;
                postProPEBN_Zone.I_ShonRT = aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection.First(zrt => zrt.Index == z.Index).O_Shon_RT;
                // One column per value of RT_TypesPosteConsommation. The enum values are cast to
                // int as column indexes, so they must run from 0 to count − 1.
                double[,] EF_Poste_Elec_Zone = new double[lDureeSimu, Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length];

                // The groups run in parallel, but the whole hour loop sits inside the lock, so the
                // additions are serialized. The order in which groups are added can vary between
                // runs, which can change floating-point sums in their last digits.
                z.Data_Sortie_Groupe_Collection.AsParallel().ForAll(item =>
                {
                    lock (EF_Poste_Elec_Zone)
                    {
                        for (int t = 0; t < lDureeSimu; t++)
                        {
                            // Only the electricity-carrier consumption of each function goes into
                            // the heating, cooling and hot-water columns. Other carriers are not
                            // included in this matrix.
                            EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.Chauffage] += item.O_Q_Cef[t][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];
                            EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.Refroidissement] += item.O_Q_Cef[t][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];
                            EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.ECS] += item.O_Q_Cef[t][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];
                            EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.Eclairage] += item.O_W_Ecl_Horaire[t];
                            EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AuxVentilation] += item.O_Welec_Cons[t][RT_TypesPosteConsommation.AuxVentilation];
                            EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AuxDistribution] += item.O_Welec_Cons[t][RT_TypesPosteConsommation.AuxDistribution];
                        }
                    }
                });

                // The AUE column receives five zone-level hourly series on top of whatever the
                // groups put there. This runs after the parallel block, so no lock is needed.
                for (int t = 0; t < Cadenceur.Duree_Simul.Valeur; t++)
                {

                    EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AUE] += z.O_Cef_circ_ecl[t];
                    EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AUE] += z.O_Pec_app[t];
                    EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AUE] += z.O_Pvent[t];
                    EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AUE] += z.O_Pcab[t];
                    EF_Poste_Elec_Zone[t, (int)RT_TypesPosteConsommation.AUE] += z.O_C_ef_us_mob[t];                    
                }
                // The matrix is handed over by reference, and the zone entry is then appended to
                // the building collection that Calcul_Production_Electrique_Batiment later
                // searches by index.
                postProPEBN_Zone.I_EF_Poste_Elec = EF_Poste_Elec_Zone;
                postProPEBNbat.I_PostPro_PEBN_Zone_Collection.Add(postProPEBN_Zone);
            });
            // PV is registered once per building, after every zone, using the building's total PV
            // production.
            postProPEBNbat.I_prodElec.Add(new PostPro_ProductionElectricite(E_PostProTypeProductionElectrique.PV.ToString(), aRT_Data_Sortie_Batiment_C.O_Ef_prod_PV_tot, true, false));
        }
        /// <summary>
        /// Entry point for building electricity results. It must first call Init_PEBN2, so that the
        /// zone entries searched at the end exist. It spreads cogeneration electricity over the
        /// zones by area, registers each producing generator, merges the zone matrices, and runs
        /// Calcul_PEBN last.
        /// </summary>
        public void Calcul_Production_Electrique_Batiment(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, COMETH_Data_Sortie_Batiment batiment, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection, PostPro_PEBN_Batiment postProPEBNbat)
        {
            Init_PEBN2(aRT_Data_Batiment_C, batiment, postProPEBNbat);
            // The current hour is used as the upper bound: only hours before T_Simul are copied,
            // and the zero arrays created below have that length.
            int tSimul = Cadenceur.T_Simul.Valeur;
            int aBatId = aRT_Data_Batiment_C.Index;
            foreach (RT_Data_Sortie_Generateur generateur in aRT_aData_Sortie_Generateur_Collection)
            {
                if (RT_Oui_Non.Oui == generateur.Is_Cogeneration)
                {
                    if (generateur.O_Ef_prelec_ch_bat.ContainsKey(aBatId))
                    {
                        // Each hour of the building's heating share of cogeneration electricity is
                        // spread over its zones.
                        for (int t = 0; t < tSimul; t++)
                        {
                            double Ef_Coge = generateur.O_Ef_prelec_ch_bat[aBatId][t];
                            aRT_Data_Batiment_C.Data_Sortie_Zone_C_Collection.ForEach(item => {
                                COMETH_Data_Sortie_Zone zone = batiment.Data_Sortie_Zone_Collection.Find(z => z.Index == item.Index);
                                // Zone share by area: a zone of 40 in a building of 100 gets 0.4 ×
                                // Ef_Coge. The value is assigned, not added, so a later
                                // cogeneration generator on the same building replaces these
                                // values.
                                zone.O_Ef_Coge_ch[t] = Ef_Coge * ((double)item.O_Shon_RT / aRT_Data_Batiment_C.O_Shon_RT);
                            });
                        }
                    }
                    if (generateur.O_Ef_prelec_ecs_bat.ContainsKey(aBatId))
                    {
                        // Same spreading for the hot-water share, written to O_Ef_Coge_ecs.
                        for (int t = 0; t < tSimul; t++)
                        {
                            double Ef_Coge = generateur.O_Ef_prelec_ecs_bat[aBatId][t];
                            aRT_Data_Batiment_C.Data_Sortie_Zone_C_Collection.ForEach(item => {
                                COMETH_Data_Sortie_Zone zone = batiment.Data_Sortie_Zone_Collection.Find(z => z.Index == item.Index);
                                // Assigned by area share, as for heating.
                                zone.O_Ef_Coge_ecs[t] = Ef_Coge * ((double)item.O_Shon_RT / aRT_Data_Batiment_C.O_Shon_RT);
                            });
                        }
                    }
                    // One cogeneration entry is registered when the building is in either array. A
                    // missing array is replaced by zeros of length tSimul, so the entry always has
                    // both series.
                    if(generateur.O_Ef_prelec_ch_bat.ContainsKey(aBatId) || generateur.O_Ef_prelec_ecs_bat.ContainsKey(aBatId))
                    {
                        postProPEBNbat.I_prodElec.Add(new PostPro_ProductionElectriciteGenerateur(Cadenceur.Index, E_PostProTypeProductionElectrique.Cogeneration.ToString(), generateur.O_Ef_prelec_ch_bat.ContainsKey(aBatId)?generateur.O_Ef_prelec_ch_bat[aBatId]:new double[tSimul], generateur.O_Ef_prelec_ecs_bat.ContainsKey(aBatId) ? generateur.O_Ef_prelec_ecs_bat[aBatId] : new double[tSimul],
                            aRT_Data_Batiment_C.O_Cef_Ch_comb_bat, aRT_Data_Batiment_C.O_Cef_ECS_comb_bat,
                            generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.sansObjet ? false : true, generateur.TypeCombustibleBois));
                    }
                }
                else if (generateur.ProdElecCh != null && generateur.ProdElecCh.Sum() > 0 || (generateur.ProdElecEcs != null && generateur.ProdElecEcs.Sum()>0))
                {
                    // Other producers are registered under their own name, with the generator's
                    // per-building heating and hot-water Cef, or 0 when the building is not a key.
                    postProPEBNbat.I_prodElec.Add(new PostPro_ProductionElectriciteGenerateur(Cadenceur.Index, generateur.ProdElecName, generateur.O_Ef_prelec_ch_bat.ContainsKey(aBatId) ? generateur.O_Ef_prelec_ch_bat[aBatId] : new double[tSimul], generateur.O_Ef_prelec_ecs_bat.ContainsKey(aBatId) ? generateur.O_Ef_prelec_ecs_bat[aBatId] : new double[tSimul], 
                        generateur.O_Cef_ch_bat.ContainsKey(aBatId)?generateur.O_Cef_ch_bat[aBatId]:0.0, generateur.O_Cef_ecs_bat.ContainsKey(aBatId) ? generateur.O_Cef_ecs_bat[aBatId]:0.0,
                        generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.sansObjet ? false : true, generateur.TypeCombustibleBois));
                }
            }
            // Each regulatory zone's cross matrix, including the wood columns filled by
            // Post_Traitement_Horaire_Zone, is added into the matching PEBN zone. First throws if
            // Init_PEBN2 did not create that zone.
            aRT_Data_Batiment_C.Data_Sortie_Zone_C_Collection.ForEach(z => {
                PostPro_PEBN_Zone zPostPro = postProPEBNbat.I_PostPro_PEBN_Zone_Collection.First(p => p.index == z.Index);
                COMETH_PEBN_Matrice_Extension.sommeAvecMatrice(zPostPro.I_Matrice_Croise_Energie_EF, z.Matrice_Croise_Cons_EF);
                zPostPro.I_Usage = z.Usage;
                zPostPro.I_ShonRT = z.O_Shon_RT;
            });
            // Runs after all zones and producers have been added, so the calculation sees the full
            // inputs.
            postProPEBNbat.Calcul_PEBN();
           
        }
        /// <summary>
        /// Builds the building's monthly and annual produced-electricity values from every
        /// generator's monthly shares. It then derives the net annual Cep and Cef.
        /// </summary>
        public void Calcul_Production_Electrique_Batiment_RT(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, List<RT_Data_Sortie_Generateur> aRT_aData_Sortie_Generateur_Collection)
        {
            int aBatId = aRT_Data_Batiment_C.Index;
            // Sedif is the building area times 1000, the same divisor used elsewhere.
            double Sedif = aRT_Data_Batiment_C.O_Shon_RT * 1000.0;
            for (int m = 0; m < 12; m++)
            {
                double Ef_prelec = 0;
                foreach (RT_Data_Sortie_Generateur generateur in aRT_aData_Sortie_Generateur_Collection)
                {
                    // Checks the annual key but reads the monthly array. Both are filled together
                    // in the per-building overload.
                    if (generateur.O_Ef_prelec_bat_annuel.ContainsKey(aBatId))
                    {
                        Ef_prelec += generateur.O_Ef_prelec_bat_mois[aBatId][m].Valeur;
                    }
                }
                // Example: generators giving 300 and 200 in a month, with area 100, give 500 /
                // 100000 = 0.005.
                aRT_Data_Batiment_C.O_E_ef_prelec_mois[m].Valeur = Ef_prelec / Sedif;
                aRT_Data_Batiment_C.O_E_ep_prelec_mois[m].Valeur = aRT_Data_Batiment_C.O_E_ef_prelec_mois[m].Valeur * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                // The annual values are built with +=, so they must start at zero and this method
                // must run only once per building.
                aRT_Data_Batiment_C.O_E_ef_prelec_annuel += aRT_Data_Batiment_C.O_E_ef_prelec_mois[m].Valeur;
                aRT_Data_Batiment_C.O_E_ep_prelec_annuel += aRT_Data_Batiment_C.O_E_ep_prelec_mois[m].Valeur;
            }
            // Net annual Cep is specific consumption minus PV minus produced electricity. For
            // example, 120 − 10 − 5 = 105.
            aRT_Data_Batiment_C.O_Cep_annuel = aRT_Data_Batiment_C.O_Cep_spe_annuel - aRT_Data_Batiment_C.O_ep_Pro_PV_annuel - aRT_Data_Batiment_C.O_E_ep_prelec_annuel;
            aRT_Data_Batiment_C.O_Cef_annuel = aRT_Data_Batiment_C.O_Cef_spe_annuel - aRT_Data_Batiment_C.O_ef_Pro_PV_annuel - aRT_Data_Batiment_C.O_E_ef_prelec_annuel;
        }
    }
}
