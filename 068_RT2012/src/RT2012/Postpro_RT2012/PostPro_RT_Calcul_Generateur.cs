/*
 * Turns a generator's step-by-step simulation outputs into yearly consumption results per floor
 * area, split by month, use, energy type and building. The first Post_Traitement_Horaire overload
 * and the per-building overload read the current step index from the shared COMETH_Cadenceur
 * singleton. Each call adds that step's values to the running sums in an
 * RT_Data_Sortie_Generateur. Post_Traitement_Final then divides those sums in place by floor area
 * and derives primary energies and yearly efficiencies. Aepenr_Generateur reads those
 * efficiencies, so it must run after Post_Traitement_Final. Calcul_Production_Electrique_Batiment
 * uses the per-building sums filled by the overload that takes ratios.
 */
using System;
using System.Linq;

using COMETH.Moteur.Gen;
using COMETH.Moteur.Constantes;
using COMETH.Moteur.Cadenceur;

using COMETH.Data.Sortie.Gen.Data_Generateur;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Gen;


namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Stateless helpers: every result is written into the RT_Data_Sortie_* objects passed in, and
    /// the current step comes from the clock singleton.
    /// </summary>
    static class PostPro_RT_Calcul_Generateur
    {
        /// <summary>
        /// Business : Cumul des compteurs horaire dans les variable de type données de résultats annuel pour chaque générateurs
        /// </summary>
        public static void Post_Traitement_Horaire(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            // IMOIS is 1-based, so subtracting 1 gives a 0..11 index into the 12-slot monthly
            // arrays that Post_Traitement_Final loops over. For example, month 3 goes to slot 2.
            Int32 ImoisCadenceur = (Int32)COMETH_Cadenceur.get_Cadenceur().IMOIS.Valeur - 1;

            // Current step index, used to pick this step's value out of every per-step output
            // array below.
            var TIndex = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;

            //Energie finale et primaire par générateur
            foreach (E_Id_En_Gen Type_Eng in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // Sums over every energy type, so each monthly slot holds the total for one use
                // (heating, cooling, hot water), whatever the fuel. O_Q_Cef feeds the final-energy
                // totals and O_Q_Cep the primary-energy totals.
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Q_Cef[TIndex][E_Fonction_Generateur.Chauffage, Type_Eng];
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Q_Cef[TIndex][E_Fonction_Generateur.Refroidissement, Type_Eng];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Q_Cef[TIndex][E_Fonction_Generateur.ECS, Type_Eng];

                aRT_Data_Sortie_Generateur.O_Cep_ch_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Q_Cep[TIndex][E_Fonction_Generateur.Chauffage, Type_Eng];
                aRT_Data_Sortie_Generateur.O_Cep_fr_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Q_Cep[TIndex][E_Fonction_Generateur.Refroidissement, Type_Eng];
                aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Q_Cep[TIndex][E_Fonction_Generateur.ECS, Type_Eng];
            }

            //Energie finale par type d'énergie
            foreach (E_Fonction_Generateur Fonc in Enum.GetValues(typeof(E_Fonction_Generateur)))
            {
                // Here the sum runs over every use instead, giving one running total per energy
                // type; these totals are kept for the year, not per month.
                aRT_Data_Sortie_Generateur.O_Cef_gaz += aData_Sortie_Generateur.O_Q_Cef[TIndex][Fonc, E_Id_En_Gen.Gaz];
                aRT_Data_Sortie_Generateur.O_Cef_fod += aData_Sortie_Generateur.O_Q_Cef[TIndex][Fonc, E_Id_En_Gen.Fioul];
                aRT_Data_Sortie_Generateur.O_Cef_cha += aData_Sortie_Generateur.O_Q_Cef[TIndex][Fonc, E_Id_En_Gen.Charbon];
                aRT_Data_Sortie_Generateur.O_Cef_boi += aData_Sortie_Generateur.O_Q_Cef[TIndex][Fonc, E_Id_En_Gen.Bois];
                aRT_Data_Sortie_Generateur.O_Cef_ele += aData_Sortie_Generateur.O_Q_Cef[TIndex][Fonc, E_Id_En_Gen.Electricite];
                aRT_Data_Sortie_Generateur.O_Cef_rdc += aData_Sortie_Generateur.O_Q_Cef[TIndex][Fonc, E_Id_En_Gen.Reseau_de_fourniture];

            }

            //Connsommation Auxilliaire
            aRT_Data_Sortie_Generateur.O_Cef_aux_mois[ImoisCadenceur] += aData_Sortie_Generateur.O_Waux_Pro[TIndex];

            //Energie finale de e-prélèvement
            aRT_Data_Sortie_Generateur.O_Eef_prelec += aData_Sortie_Generateur.O_Qprelec[TIndex];

            //Energie finale de fournie 
            aRT_Data_Sortie_Generateur.O_Eef_fou_ch += aData_Sortie_Generateur.O_Q_fou_Ch[TIndex];
            // Delivered energy per use is summed as-is here and divided by area only in
            // Post_Traitement_Final, after Q_fou_3_postes has been taken from the raw sums.
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr += aData_Sortie_Generateur.O_Q_fou_Fr[TIndex];
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs += aData_Sortie_Generateur.O_Q_fou_Ecs[TIndex];

            //Cumul des heures par tranche de charge du générateur chauffage/froid/ecs

            double[] Cumul_Nb_Heure_Tranche_Charge = new double[9];
            // A zero authorisation flag counts the step as an off hour and skips the load-rate
            // bins entirely for heating.
            if (aData_Sortie_Generateur.O_Autorisation_Gen_Ch[TIndex] == 0)
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_ch++;
            else
            {
                // An exactly zero rate gets its own counter because every bin below has a strict
                // lower bound (> i*0.1), so 0 would land in no bin.
                if (aData_Sortie_Generateur.O_Taux_Charge_Ch[TIndex] == 0.0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_ch++;
                // Each bin i covers (i*0.1, (i+1)*0.1], and both limits come from the same
                // multiplication, so at most one bin is hit. For example, a rate of 0.25 hits only
                // i=2, which is added to Nbhcharge_20_30_ch. A negative rate hits no bin and no
                // counter.
                for (int i = 0; i <= 8; i++)
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ch[TIndex] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ch[TIndex] <= (i + 1) * 0.1)
                        Cumul_Nb_Heure_Tranche_Charge[i]++;

                aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ch += Cumul_Nb_Heure_Tranche_Charge[0];
                aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ch += Cumul_Nb_Heure_Tranche_Charge[1];
                aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ch += Cumul_Nb_Heure_Tranche_Charge[2];
                aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ch += Cumul_Nb_Heure_Tranche_Charge[3];
                aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ch += Cumul_Nb_Heure_Tranche_Charge[4];
                aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ch += Cumul_Nb_Heure_Tranche_Charge[5];
                aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ch += Cumul_Nb_Heure_Tranche_Charge[6];
                aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ch += Cumul_Nb_Heure_Tranche_Charge[7];
                aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ch += Cumul_Nb_Heure_Tranche_Charge[8];
                // Rates above 0.9, including any above 1.0, all go to the top counter, because the
                // loop stops at the 0.8–0.9 bin.
                if (aData_Sortie_Generateur.O_Taux_Charge_Ch[TIndex] > 0.9)
                    aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ch++;
            }
            // The scratch array is shared by the three uses, so it is zeroed here; otherwise
            // heating counts would be added again to the cooling counters.
            System.Array.Clear(Cumul_Nb_Heure_Tranche_Charge, 0, 9);

            // Same binning as heating, gated on the cooling authorisation flag.
            if (aData_Sortie_Generateur.O_Autorisation_Gen_Fr[TIndex] == 0)
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_fr++;
            else
            {
                if (aData_Sortie_Generateur.O_Taux_Charge_Fr[TIndex] == 0.0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_fr++;
                for (int i = 0; i <= 8; i++)
                    if (aData_Sortie_Generateur.O_Taux_Charge_Fr[TIndex] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Fr[TIndex] <= (i + 1) * 0.1)
                        Cumul_Nb_Heure_Tranche_Charge[i]++;

                aRT_Data_Sortie_Generateur.Nbhcharge_0_10_fr += Cumul_Nb_Heure_Tranche_Charge[0];
                aRT_Data_Sortie_Generateur.Nbhcharge_10_20_fr += Cumul_Nb_Heure_Tranche_Charge[1];
                aRT_Data_Sortie_Generateur.Nbhcharge_20_30_fr += Cumul_Nb_Heure_Tranche_Charge[2];
                aRT_Data_Sortie_Generateur.Nbhcharge_30_40_fr += Cumul_Nb_Heure_Tranche_Charge[3];
                aRT_Data_Sortie_Generateur.Nbhcharge_40_50_fr += Cumul_Nb_Heure_Tranche_Charge[4];
                aRT_Data_Sortie_Generateur.Nbhcharge_50_60_fr += Cumul_Nb_Heure_Tranche_Charge[5];
                aRT_Data_Sortie_Generateur.Nbhcharge_60_70_fr += Cumul_Nb_Heure_Tranche_Charge[6];
                aRT_Data_Sortie_Generateur.Nbhcharge_70_80_fr += Cumul_Nb_Heure_Tranche_Charge[7];
                aRT_Data_Sortie_Generateur.Nbhcharge_80_90_fr += Cumul_Nb_Heure_Tranche_Charge[8];
                if (aData_Sortie_Generateur.O_Taux_Charge_Fr[TIndex] > 0.9)
                    aRT_Data_Sortie_Generateur.Nbhcharge_90_100_fr++;
            }
            // Zeroed again before the hot-water pass reuses it.
            System.Array.Clear(Cumul_Nb_Heure_Tranche_Charge, 0, 9);

            // Hot water is gated on O_Id_encl_e instead of an authorisation array; a zero value
            // counts as an off hour.
            if (aData_Sortie_Generateur.O_Id_encl_e[TIndex] == 0)
                aRT_Data_Sortie_Generateur.Nbhcharge_HF_ECS++;
            else
            {
                if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[TIndex] == 0.0)
                    aRT_Data_Sortie_Generateur.Nbhcharge_0_ECS++;
                for (int i = 0; i <= 8; i++)
                    if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[TIndex] > i * 0.1 && aData_Sortie_Generateur.O_Taux_Charge_Ecs[TIndex] <= (i + 1) * 0.1)
                        Cumul_Nb_Heure_Tranche_Charge[i]++;

                aRT_Data_Sortie_Generateur.Nbhcharge_0_10_ECS += Cumul_Nb_Heure_Tranche_Charge[0];
                aRT_Data_Sortie_Generateur.Nbhcharge_10_20_ECS += Cumul_Nb_Heure_Tranche_Charge[1];
                aRT_Data_Sortie_Generateur.Nbhcharge_20_30_ECS += Cumul_Nb_Heure_Tranche_Charge[2];
                aRT_Data_Sortie_Generateur.Nbhcharge_30_40_ECS += Cumul_Nb_Heure_Tranche_Charge[3];
                aRT_Data_Sortie_Generateur.Nbhcharge_40_50_ECS += Cumul_Nb_Heure_Tranche_Charge[4];
                aRT_Data_Sortie_Generateur.Nbhcharge_50_60_ECS += Cumul_Nb_Heure_Tranche_Charge[5];
                aRT_Data_Sortie_Generateur.Nbhcharge_60_70_ECS += Cumul_Nb_Heure_Tranche_Charge[6];
                aRT_Data_Sortie_Generateur.Nbhcharge_70_80_ECS += Cumul_Nb_Heure_Tranche_Charge[7];
                aRT_Data_Sortie_Generateur.Nbhcharge_80_90_ECS += Cumul_Nb_Heure_Tranche_Charge[8];
                if (aData_Sortie_Generateur.O_Taux_Charge_Ecs[TIndex] > 0.9)
                    aRT_Data_Sortie_Generateur.Nbhcharge_90_100_ECS++;
            }
        }

        /// <summary>
        /// Business : Cumul des compteurs horaire dans les variable de type données de résultats annuel pour chaque générateurs
        /// </summary>
        /// <param name="aRT_Data_Sortie_Generateur">Résultats</param>
        /// <param name="aData_Sortie_Generateur">Résultats Horaire</param>
        /// <param name="aBatId">Id du Batiment</param>
        /// <param name="aRatCh">Ratio de Chauffage</param>
        /// <param name="aRatFr">Ratio de Climatisation</param>
        /// <param name="aRatECS">Ratio d'ECS</param>
        public static void Post_Traitement_Horaire(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, Int32 aBatId, double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            // This overload adds no monthly values or load bins. It spreads this step's energy to
            // one building by multiplying each use by that building's share ratio.
            var TIndex = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;


            //Energie finale et primaire par générateur
            foreach (E_Id_En_Gen Type_gene in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                    // The building is credited only if its key already exists in the final-energy
                    // dictionary for that use; an absent key is skipped silently. The
                    // primary-energy dictionary is then read with the same key.
                    if (aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(aBatId))
                    {
                        aRT_Data_Sortie_Generateur.O_Cef_ch_bat[aBatId] += (aData_Sortie_Generateur.O_Q_Cef[TIndex][E_Fonction_Generateur.Chauffage, Type_gene] * aRatCh);
                        aRT_Data_Sortie_Generateur.O_Cep_ch_bat[aBatId] += (aData_Sortie_Generateur.O_Q_Cep[TIndex][E_Fonction_Generateur.Chauffage, Type_gene] * aRatCh);
                    }
                    if (aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(aBatId))
                    {
                        aRT_Data_Sortie_Generateur.O_Cef_fr_bat[aBatId] += (aData_Sortie_Generateur.O_Q_Cef[TIndex][E_Fonction_Generateur.Refroidissement, Type_gene] * aRatFr);
                        aRT_Data_Sortie_Generateur.O_Cep_fr_bat[aBatId] += (aData_Sortie_Generateur.O_Q_Cep[TIndex][E_Fonction_Generateur.Refroidissement, Type_gene] * aRatFr);
                    }
                    if (aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(aBatId))
                    {
                        aRT_Data_Sortie_Generateur.O_Cef_ecs_bat[aBatId] += (aData_Sortie_Generateur.O_Q_Cef[TIndex][E_Fonction_Generateur.ECS, Type_gene] * aRatECS);
                        aRT_Data_Sortie_Generateur.O_Cep_ecs_bat[aBatId] += (aData_Sortie_Generateur.O_Q_Cep[TIndex][E_Fonction_Generateur.ECS, Type_gene] * aRatECS);
                    }
            }

            //Energie finale de e-prélèvement
            if (aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.ContainsKey(aBatId))
                aRT_Data_Sortie_Generateur.O_Ef_prelec_bat[aBatId] += aData_Sortie_Generateur.O_Qprelec[TIndex] * aRatChECS;
        }

        /// <summary>
        /// Must run once, after all steps are summed: every division below works in place, so a
        /// second call would divide the results again. Dividing by Shon_Totale*1000 expresses the
        /// sums per unit of area. For example, Shon_Totale = 2 divides every sum by 2000.
        /// </summary>
        public static void Post_Traitement_Final(RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur, double Shon_Totale)
        {
            // A zero Shon_Totale turns every divided result into infinity or NaN.
            double shont = Shon_Totale * 1000.0;
            aRT_Data_Sortie_Generateur.O_Shon_RT = Shon_Totale;

            for (int i = 0; i < 12; i++)
            {
                // Each monthly value is divided before being added to its yearly field, so yearly
                // totals are already per area. The yearly fields must start at zero because they
                // are only ever added to.
                aRT_Data_Sortie_Generateur.O_Cep_ch_mois[i] /= shont;
                aRT_Data_Sortie_Generateur.O_Cep_fr_mois[i] /= shont;
                aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[i] /= shont;
                aRT_Data_Sortie_Generateur.O_Cef_ch_mois[i] /= shont;
                aRT_Data_Sortie_Generateur.O_Cef_fr_mois[i] /= shont;
                aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[i] /= shont;
                aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i] /= shont;

                aRT_Data_Sortie_Generateur.O_Cep_ch_annuel += aRT_Data_Sortie_Generateur.O_Cep_ch_mois[i];
                aRT_Data_Sortie_Generateur.O_Cep_fr_annuel += aRT_Data_Sortie_Generateur.O_Cep_fr_mois[i];
                aRT_Data_Sortie_Generateur.O_Cep_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cep_ecs_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_ch_annuel += aRT_Data_Sortie_Generateur.O_Cef_ch_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_fr_annuel += aRT_Data_Sortie_Generateur.O_Cef_fr_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel += aRT_Data_Sortie_Generateur.O_Cef_ecs_mois[i];
                aRT_Data_Sortie_Generateur.O_Cef_aux_annuel += aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i];

                // Auxiliary consumption has no per-step primary value, so its primary energy is
                // derived here from the per-area final value times the electricity coefficient.
                aRT_Data_Sortie_Generateur.O_Cep_aux_mois[i] = aRT_Data_Sortie_Generateur.O_Cef_aux_mois[i] * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Generateur.O_Cep_aux_annuel += aRT_Data_Sortie_Generateur.O_Cep_aux_mois[i];
            }

            //Energie finale par type d'énergie
            aRT_Data_Sortie_Generateur.O_Cef_gaz /= shont;
            // Yearly totals per energy type get the same per-area scaling as the monthly values.
            aRT_Data_Sortie_Generateur.O_Cef_fod /= shont;
            aRT_Data_Sortie_Generateur.O_Cef_cha /= shont;
            aRT_Data_Sortie_Generateur.O_Cef_boi /= shont;
            aRT_Data_Sortie_Generateur.O_Cef_ele /= shont;
            aRT_Data_Sortie_Generateur.O_Cef_rdc /= shont;

            // Primary energy per type is the per-area final energy times that type's conversion
            // coefficient from COMETH_Constantes.
            aRT_Data_Sortie_Generateur.O_Cep_gaz = aRT_Data_Sortie_Generateur.O_Cef_gaz * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Gaz);
            aRT_Data_Sortie_Generateur.O_Cep_fod = aRT_Data_Sortie_Generateur.O_Cef_fod * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Fioul);
            aRT_Data_Sortie_Generateur.O_Cep_cha = aRT_Data_Sortie_Generateur.O_Cef_cha * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Charbon);
            aRT_Data_Sortie_Generateur.O_Cep_boi = aRT_Data_Sortie_Generateur.O_Cef_boi * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Bois);
            aRT_Data_Sortie_Generateur.O_Cep_ele = aRT_Data_Sortie_Generateur.O_Cef_ele * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
            aRT_Data_Sortie_Generateur.O_Cep_rdc = aRT_Data_Sortie_Generateur.O_Cef_rdc * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture);

            //Energie finale de e-prélèvement
            aRT_Data_Sortie_Generateur.O_Eef_prelec /= shont;
            // Unlike the per-type values above, this adds to O_Eep_prelec instead of assigning it.
            aRT_Data_Sortie_Generateur.O_Eep_prelec += aRT_Data_Sortie_Generateur.O_Eef_prelec * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);

            // Taken before the division below, so it stays in raw summed units divided only by
            // 1000, not per area.
            aRT_Data_Sortie_Generateur.Q_fou_3_postes = (aRT_Data_Sortie_Generateur.O_Eef_fou_ch + aRT_Data_Sortie_Generateur.O_Eef_fou_fr + aRT_Data_Sortie_Generateur.O_Eef_fou_ecs) / 1000.0;

            aRT_Data_Sortie_Generateur.O_Eef_fou_ch /= shont;
            aRT_Data_Sortie_Generateur.O_Eef_fou_fr /= shont;
            aRT_Data_Sortie_Generateur.O_Eef_fou_ecs /= shont;

            // Both values are divided by the same area, so the ratio is area-independent; for
            // example, 300 delivered over 100 consumed gives 3.0. With zero consumption the
            // efficiency field keeps whatever value it already had.
            if (aRT_Data_Sortie_Generateur.O_Cef_ch_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_ch_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ch / aRT_Data_Sortie_Generateur.O_Cef_ch_annuel;
            if (aRT_Data_Sortie_Generateur.O_Cef_fr_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_fr_an = aRT_Data_Sortie_Generateur.O_Eef_fou_fr / aRT_Data_Sortie_Generateur.O_Cef_fr_annuel;
            if (aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel != 0)
                aRT_Data_Sortie_Generateur.O_n_eff_ecs_an = aRT_Data_Sortie_Generateur.O_Eef_fou_ecs / aRT_Data_Sortie_Generateur.O_Cef_ecs_annuel;
        }

        /// <summary>
        /// Sums, over this building's thermodynamic generators outside a solar loop, the primary
        /// energy the generator delivers beyond its input. It adds a renewable share of the network
        /// primary energy. It needs the n_eff values and per-area O_Cep_rdc set by
        /// Post_Traitement_Final.
        /// </summary>
        public static double Aepenr_Generateur(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, RT_Data_Sortie_Generateur_Collection aRT_aData_Sortie_Generateur_Collection)
        {
            var aBatId = aRT_Data_Batiment_C.Index;
            double Cep_aux_sortie_Ch = 0, Cep_aux_sortie_Fr = 0, Cep_aux_sortie_ECS = 0;
            double PCEP_Conso_Aux = 0;

            // The per-building sums from the ratio overload are never divided by area in
            // Post_Traitement_Final, so they are divided by this at the return. O_Cep_rdc is
            // already per area and is added without it.
            var shont = aRT_Data_Batiment_C.O_Shon_RT * 1000.0;

            foreach (var ARTDSG in aRT_aData_Sortie_Generateur_Collection)
            {
                // Each term below is Cep_bat*(n_eff/coef - 1), clamped at zero. For example, 1000
                // with n_eff = 3 and coef = 2 gives 500; any n_eff below coef gives 0.
                if (!ARTDSG.IsBoucleSolaire && ARTDSG.O_IsGen_Thermo)
                {
                    //Pour le chef generateur on prend uniquement le cep_aux_ch si il est le generateur de chauffage
                    if (ARTDSG.O_Cep_ch_bat.ContainsKey(aBatId))
                        Cep_aux_sortie_Ch += Math.Max(0.0, ARTDSG.O_Cep_ch_bat[aBatId] * (ARTDSG.O_n_eff_ch_an / COMETH_Constantes.m_Coef_EP((Int32)ARTDSG.O_Id_En_Gen) - 1.0));
                    //Pour le chef generateur on prend uniquement le cep_aux_fr si il est le generateur de froid
                    if (ARTDSG.O_Cep_fr_bat.ContainsKey(aBatId))
                        Cep_aux_sortie_Fr += Math.Max(0.0, ARTDSG.O_Cep_fr_bat[aBatId] * (ARTDSG.O_n_eff_fr_an / COMETH_Constantes.m_Coef_EP((Int32)ARTDSG.O_Id_En_Gen) - 1.0));
                    //Pour le chef generateur on prend uniquement le cep_aux_ecs si il est le generateur d'ecs
                    if (ARTDSG.O_Cep_ecs_bat.ContainsKey(aBatId))
                        Cep_aux_sortie_ECS += Math.Max(0.0, ARTDSG.O_Cep_ecs_bat[aBatId] * (ARTDSG.O_n_eff_ecs_an / COMETH_Constantes.m_Coef_EP((Int32)ARTDSG.O_Id_En_Gen) - 1.0));

                    // A generator that serves this building for any use adds O_Cep_rdc once. It is
                    // weighted by the building's heating network ratio if O_IsRd_Chaleur is true,
                    // otherwise by its cooling network ratio.
                    if (ARTDSG.O_Cep_ch_bat.ContainsKey(aBatId) || ARTDSG.O_Cep_ecs_bat.ContainsKey(aBatId) || ARTDSG.O_Cep_fr_bat.ContainsKey(aBatId))
                        if (ARTDSG.O_IsRd_Chaleur)
                            PCEP_Conso_Aux = PCEP_Conso_Aux + aRT_Data_Batiment_C.O_RatENR_rdch * ARTDSG.O_Cep_rdc;
                        else
                            PCEP_Conso_Aux = PCEP_Conso_Aux + aRT_Data_Batiment_C.O_RatENR_rdfr * ARTDSG.O_Cep_rdc;
                }
            }
            // Only the summed terms are divided here, for the reason given where shont is set.
            return PCEP_Conso_Aux + (Cep_aux_sortie_Ch + Cep_aux_sortie_Fr + Cep_aux_sortie_ECS) / shont;
        }

        /// <summary>
        /// Calcul de la consommation electrique du batiment
        /// </summary>
		public static void Calcul_Production_Electrique_Batiment(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, RT_Data_Sortie_Generateur_Collection aRT_aData_Sortie_Generateur_Collection)
		{
            // Works on one building: the generators' per-building sums are looked up by this
            // index.
            Int32 a_batiment_Index = aRT_Data_Batiment_C.Index;

			// Running sum of the ratio-weighted values accumulated per step by the per-building
			// overload.
			double SYST_Ef_prelec = 0;

			// Same per-area scaling as in Post_Traitement_Final; a zero area yields infinity or
			// NaN.
			double Shon_BA = 1000.0 * aRT_Data_Batiment_C.O_Shon_RT;

            // Generators with no entry for this building contribute nothing.
            foreach (var ARTDSG in aRT_aData_Sortie_Generateur_Collection)
            {
                if (ARTDSG.O_Ef_prelec_bat.ContainsKey(a_batiment_Index))
                {
                    SYST_Ef_prelec += ARTDSG.O_Ef_prelec_bat[a_batiment_Index];
                }
            }

			// Yearly final energy per area for this building, summed over all its generators.
			aRT_Data_Batiment_C.O_E_ef_prelec_annuel = SYST_Ef_prelec / Shon_BA;
			// Primary value derived from the final value with the electricity coefficient.
			aRT_Data_Batiment_C.O_E_ep_prelec_annuel = aRT_Data_Batiment_C.O_E_ef_prelec_annuel * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);

			for (int i = 0; i < 12; i++)
			{
				// Monthly PV production is divided in place, so this method must run once per
				// building. The primary value on the next line is derived from the already divided
				// figure.
				aRT_Data_Batiment_C.O_ef_Pro_PV_mois[i].Valeur = aRT_Data_Batiment_C.O_ef_Pro_PV_mois[i].Valeur / Shon_BA;
				aRT_Data_Batiment_C.O_ep_Pro_PV_mois[i].Valeur = aRT_Data_Batiment_C.O_ef_Pro_PV_mois[i].Valeur * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
				aRT_Data_Batiment_C.O_ef_Pro_PV_annuel += aRT_Data_Batiment_C.O_ef_Pro_PV_mois[i].Valeur;
				aRT_Data_Batiment_C.O_ep_Pro_PV_annuel += aRT_Data_Batiment_C.O_ep_Pro_PV_mois[i].Valeur;
			}

			// Net consumption is the specific consumption minus PV production and minus the summed
			// O_Ef_prelec_bat values. It needs O_Cep_spe_annuel and O_Cef_spe_annuel filled
			// beforehand.
			aRT_Data_Batiment_C.O_Cep_annuel = aRT_Data_Batiment_C.O_Cep_spe_annuel - aRT_Data_Batiment_C.O_ep_Pro_PV_annuel - aRT_Data_Batiment_C.O_E_ep_prelec_annuel;
			aRT_Data_Batiment_C.O_Cef_annuel = aRT_Data_Batiment_C.O_Cef_spe_annuel - aRT_Data_Batiment_C.O_ef_Pro_PV_annuel - aRT_Data_Batiment_C.O_E_ef_prelec_annuel;
		}
    }
}
