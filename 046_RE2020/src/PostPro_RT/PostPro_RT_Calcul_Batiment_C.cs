/*
 * Turns the engine's per-step building outputs into monthly and annual energy figures.
 * Post_Traitement_Horaire runs once per simulated step: it reads the current month and step from
 * the inherited Cadenceur and adds that step's final energy (by carrier and end use) and its
 * produced electricity into monthly slots of the building output object. Post_Traitement_Final
 * runs afterwards: it converts the monthly sums in place, derives exported electricity, rolls
 * months into annual totals, adds area-weighted zone needs, then builds per-use and per-carrier
 * totals, primary energy figures, self-consumption ratios and BEPOS balances, and aggregates group
 * BEPOS posts up to zones and the building. Monthly and annual fields are updated with += or /= in
 * place, so they must start at zero and the final method must run exactly once per output object;
 * a second call would divide the monthly values again and double the annual sums.
 */
using static RE2020.Sortie.RT_Data_Sortie_C;
using COMETH.Data.Sortie.Bat.Data_Batiment;

namespace RE2020.PostPro_RT
{
    using System.Collections.Generic;

    /// <summary>
    /// Inherits from COMETH_Objet, which supplies the Cadenceur that the hourly method reads for
    /// the current month and step.
    /// </summary>
    class PostPro_RT_Calcul_Batiment_C : COMETH.Moteur.COMETH_Objet
    {
        /// <summary>
        /// Répartition des sorties Data_Batiment en fonction des sorties souhaitées par les utilisateurs.
        /// </summary>
        /// <param name="aRT_Data_Sortie_Batiment_C">Sorties de la simulation RT.</param>
        /// <param name="aData_Sortie_Batiment">Sorties du moteur COMETH.</param>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment)
        {
            // The subtraction assumes IMOIS counts months from 1. Month 1 writes slot 0 and month
            // 12 writes slot 11, matching the 12 slots that the final method's loop reads back.
            int l_mois = (int)this.Cadenceur.IMOIS.Valeur - 1;
            // Index of the current step, used to pick this step's row in each of the engine's
            // per-step output arrays read below.
            int l_T_Simul = this.Cadenceur.T_Simul.Valeur;
            // O_Q_Cef holds one table per step, indexed by generator function and energy carrier.
            // Each line adds with +=, so a monthly slot ends up holding the sum over every step of
            // that month. Gas, oil, wood and network are each read for heating, cooling and hot
            // water.
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Chauffage, Extensions.E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Froid, Extensions.E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.ECS, Extensions.E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Chauffage, Extensions.E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Froid, Extensions.E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.ECS, Extensions.E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Chauffage, Extensions.E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Froid, Extensions.E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.ECS, Extensions.E_Id_En_Gen.Bois];
            // The network carrier is read with the Reseau_Chaleur id for all three functions,
            // including the cooling column.
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Chauffage, Extensions.E_Id_En_Gen.Reseau_Chaleur];
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.Froid, Extensions.E_Id_En_Gen.Reseau_Chaleur];
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Q_Cef[l_T_Simul][Extensions.E_Fonction_Generateur.ECS, Extensions.E_Id_En_Gen.Reseau_Chaleur];
            // Electricity comes from a different table, O_EF_Poste_Elec_IMP, indexed by
            // consumption post instead of by generator function. This is how lighting, ventilation
            // and distribution auxiliaries, mobility and furniture get values even though they
            // have no generator function. The cooling field maps to the Climatisation post.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Chauffage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Climatisation];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.ECS];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Eclairage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.AuxiliairesVentilation];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.AuxiliairesDistribution];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.ConsommationsMobilite];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Mobilier];
            // The _AC_ fields mirror the eight electricity posts above, but they are read from
            // O_EF_Poste_Elec_AP. They are kept as a separate set and are never added into the
            // imported totals in this file.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Chauffage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Climatisation];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.ECS];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Eclairage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.AuxiliairesVentilation];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.AuxiliairesDistribution];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.ConsommationsMobilite];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_mois[l_mois].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[l_T_Simul][RE2020.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation.Mobilier];
            // Total PV and cogeneration production, followed by their _AC parts. The final method
            // subtracts the _AC parts from the totals to obtain exported electricity, so both
            // pairs must be accumulated over the same steps.
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_PV[l_T_Simul];
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_Coge[l_T_Simul];
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_PV_AC[l_T_Simul];
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[l_mois].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_Coge_AC[l_T_Simul];
        }
        /// <summary>
        /// Répartition des sorties Data_Batiment en fonction des sorties souhaitées par les utilisateurs.
        /// </summary>
        /// <param name="aRT_Data_Sortie_Batiment_C">Sorties de la simulation RT.</param>
        /// <param name="aData_Sortie_Batiment">Sorties du moteur COMETH.</param>
        public void Post_Traitement_Final(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment, List<RT_Data_Sortie_Zone_C> aRT_Data_Sortie_Batiment_C_Collection)
        {

            // Single divisor applied to every monthly sum and to the Twido production. For
            // example, with O_SREF 100 the factor is 100000, so a monthly sum of 250000 becomes
            // 2.5. If O_SREF is zero, the factor is zero and the double divisions give infinity or
            // NaN without throwing.
            double l_Facteur_mois_vers_h = 1000 * aRT_Data_Sortie_Batiment_C.O_SREF;

            PostPro_RT_Calcul_Boucle_Solaire l_Boucle_Solaire = new PostPro_RT_Calcul_Boucle_Solaire();
            PostPro_RT_Calcul_Generateur l_GENERATEUR = new PostPro_RT_Calcul_Generateur();

            // Each pass first rescales the month's accumulated values in place. Every later use of
            // a _mois field in this method therefore sees the scaled value, not the raw step sum.
            for (int l_mois = 0; l_mois < 12; l_mois++)
            {
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[l_mois].Valeur /= l_Facteur_mois_vers_h;
                // Exported electricity is computed after scaling, so all four terms are in the
                // same unit. For example, PV 3, cogeneration 1, PV_AC 2 and cogeneration_AC 0.5
                // give 4 − 2.5 = 1.5.
                aRT_Data_Sortie_Batiment_C.O_Eelec_Exportee_ef_mois[l_mois].Valeur = aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[l_mois].Valeur + aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[l_mois].Valeur - (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[l_mois].Valeur + aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[l_mois].Valeur);

                // Annual fields grow by += each month with no reset here, so they are only correct
                // if they start at zero.
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_mois[l_mois].Valeur;

                // Network annual totals are accumulated like the others, only placed after the
                // electricity group.
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois[l_mois].Valeur;

                // These are the scaled monthly production sums. PV and PV_AC annual totals get the
                // Twido production added later, after the annual export has already been fixed.
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[l_mois].Valeur;

                // Annual export is the sum of the monthly exports, so it excludes the Twido
                // production added further down.
                aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel += aRT_Data_Sortie_Batiment_C.O_Eelec_Exportee_ef_mois[l_mois].Valeur;

                // The initial value of 1 is overwritten for every zone. It only survives if the
                // building has no zones, and then it is unused.
                double l_Sref_Zone_RSref = 1;

                // Iterates the zones held by the building object itself. The list passed as the
                // third parameter is not read anywhere in this method.
                foreach (RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    // Weight equals zone area over building area. For example, zones of 60 and 40
                    // in a building of 100 with needs of 10 and 20 give 0.6 × 10 + 0.4 × 20 = 14
                    // for the building month.
                    l_Sref_Zone_RSref = aRT_Data_Sortie_Zone_C.O_SREF / aRT_Data_Sortie_Batiment_C.O_SREF;
                    // Building monthly needs are built with += from the zones, so these slots must
                    // also start at zero.
                    aRT_Data_Sortie_Batiment_C.O_B_Ecs_mois[l_mois].Valeur += aRT_Data_Sortie_Zone_C.O_B_Ecs_mois[l_mois].Valeur * l_Sref_Zone_RSref;
                    aRT_Data_Sortie_Batiment_C.O_B_Ch_mois[l_mois].Valeur += aRT_Data_Sortie_Zone_C.O_B_Ch_mois[l_mois].Valeur * l_Sref_Zone_RSref;
                    aRT_Data_Sortie_Batiment_C.O_B_Fr_mois[l_mois].Valeur += aRT_Data_Sortie_Zone_C.O_B_Fr_mois[l_mois].Valeur * l_Sref_Zone_RSref;
                }

                // Runs after the zone loop, so each annual need gets the month's fully weighted
                // building value.
                aRT_Data_Sortie_Batiment_C.O_B_Ecs_annuel += aRT_Data_Sortie_Batiment_C.O_B_Ecs_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_B_Ch_annuel += aRT_Data_Sortie_Batiment_C.O_B_Ch_mois[l_mois].Valeur;
                aRT_Data_Sortie_Batiment_C.O_B_Fr_annuel += aRT_Data_Sortie_Batiment_C.O_B_Fr_mois[l_mois].Valeur;
            }

            // Per-use annual final energy for heating, the sum of the five carriers. The cooling
            // total does not include the fictive air-conditioning allowance yet; it is added
            // further down.
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_ch_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_fr_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel +
                                                             aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_ecs_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel +
                                                              aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel +
                                                              aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel +
                                                              aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel +
                                                              aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel;
            // Lighting, auxiliaries, mobility and furniture have only an electricity field, so the
            // per-use total is that field alone.
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_ecl_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_auxvent_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_auxdist_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_deplacement_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_mobilier_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_annuel;

            // Per-carrier annual totals for the fuels and network are the sum of their heating,
            // cooling and hot-water parts.
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel;
            // Electricity total sums heating, cooling, hot water, lighting, both auxiliaries and
            // mobility. The furniture post is not part of it, nor are any _AC_ fields. It is
            // computed before the allowance is added to the cooling field.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel;
            //forfait de climatisation fictive
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive;

            // Because the electricity and cooling totals were already summed, the allowance has to
            // be added to each of them separately. O_Cef_annuel below is computed afterwards and
            // so includes it once, through the electricity total.
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive;
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel += aRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive;


            // Overall final energy is the sum of the five carrier totals, including the allowance
            // carried in electricity.
            aRT_Data_Sortie_Batiment_C.O_Cef_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_annuel + aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel;

            // Primary energy weights each carrier total by RT_Coefficients_EP.m_Coef_EP for that
            // carrier, using the post-allowance electricity total.
            aRT_Data_Sortie_Batiment_C.O_Cep_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Gaz) +
                                                      aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Fioul) +
                                                      aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Bois) +
                                                      aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_annuel * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Reseau_Chaleur) +
                                                      aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Electricite);

            // Occupants are summed over the building's zones.
            double Nocc = 0;
            foreach (RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                Nocc += aRT_Data_Sortie_Zone_C.Nocc;
            }

            // The guard avoids dividing by zero occupants; a building with no occupants reports 0
            // per occupant.
            if (Nocc != 0)
            {
                // Multiplies back by the building area before dividing by occupants. For example,
                // a Cep of 50 with SREF 200 and 8 occupants gives 50 × 200 / 8 = 1250.
                aRT_Data_Sortie_Batiment_C.O_Cep_annuel_occ = aRT_Data_Sortie_Batiment_C.O_Cep_annuel * aRT_Data_Sortie_Batiment_C.O_SREF / Nocc;
            }
            else
            {
                aRT_Data_Sortie_Batiment_C.O_Cep_annuel_occ = 0;
            }

            // Gas, oil, wood and electricity use the non-renewable coefficient m_Coef_EP_nr.
            // Network heating and hot water instead use m_Coef_EP scaled by (1 − O_RatENR_rdch),
            // while network cooling uses m_Coef_EP unscaled. For example, with a ratio of 0.6, a
            // network heating total of 10 contributes 10 × 0.4 × coef.
            aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(Extensions.E_Id_En_Gen.Gaz) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(Extensions.E_Id_En_Gen.Fioul) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(Extensions.E_Id_En_Gen.Bois) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel * (1 - aRT_Data_Sortie_Batiment_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Reseau_Chaleur) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel * (1 - aRT_Data_Sortie_Batiment_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Reseau_Chaleur) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel * RT_Coefficients_EP.m_Coef_EP(Extensions.E_Id_En_Gen.Reseau_Chaleur) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(Extensions.E_Id_En_Gen.Electricite);

            // Twido production is not part of the monthly loop, so it is converted here with the
            // same divisor. It is then added to both PV and PV_AC, meaning it counts as fully
            // self-consumed and leaves the annual export unchanged.
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel /= l_Facteur_mois_vers_h;
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel;
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel;

            // Total production here includes the Twido share, while the export does not.
            double l_prod = (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel +
                                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel);
            // The ratio is only computed when production is positive; otherwise the field keeps
            // whatever value it had. For example, a production of 10 with an export of 2.5 gives
            // 100 × (1 − 0.25) = 75.
            if (l_prod > 0) aRT_Data_Sortie_Batiment_C.O_TAC_elec_annuel = 100 * (1 - aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel / (l_prod));
            // Share of PV production that is counted as self-consumed, in percent. The Twido
            // addition raises both terms.
            if (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel > 0) aRT_Data_Sortie_Batiment_C.O_TAC_elec_PV_annuel = 100 * (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel / aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel);
            if (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel > 0) aRT_Data_Sortie_Batiment_C.O_TAC_elec_Coge_annuel = 100 * aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel / aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel;
            else aRT_Data_Sortie_Batiment_C.O_TAC_Global_coge_annuel = 0;

            // Both BEPOS levels get the same value: non-renewable primary energy minus the annual
            // export.
            aRT_Data_Sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_1_2 = aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel - aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel;
            aRT_Data_Sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_3_4 = aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel - aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel;

            #region Poste BilanBEPOS des groupes, des zones et du batiment
            //poste mobilier
            double[] l_PosteBilanBepos_Bat = new double[4];

            // BEPOS posts are aggregated bottom-up: each group's four levels are area-weighted
            // into its zone, and each zone into the building.
            foreach (RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                // A fresh four-slot sum for each zone, one slot per BEPOS level.
                double[] PosteBilanBepos_Zone = new double[4];
                
                foreach (RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C in aRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                {

                    // The furniture term depends only on the zone, so every group in a zone gets
                    // the same addition. Its coefficient comes from COMETH_Constantes.m_Coef_EP,
                    // called with the carrier cast to int, rather than from RT_Coefficients_EP
                    // used above.
                    double l_Mobilier = aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_mobilier_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP((int)Extensions.E_Id_En_Gen.Electricite);
                    aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_1 = aRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_1_intermediaire + l_Mobilier;
                    aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_2 = aRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_2_intermediaire + l_Mobilier;
                    aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_3 = aRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_3_intermediaire + l_Mobilier;
                    // Level 4 takes the intermediate value without the furniture term, unlike
                    // levels 1 to 3.
                    aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_4 = aRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_4_intermediaire;

                    // Group values are weighted by group area so the zone result is an area
                    // average.
                    PosteBilanBepos_Zone[0] += aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_1 * aRT_Data_Sortie_Groupe_C.O_SREF;
                    PosteBilanBepos_Zone[1] += aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_2 * aRT_Data_Sortie_Groupe_C.O_SREF;
                    PosteBilanBepos_Zone[2] += aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_3 * aRT_Data_Sortie_Groupe_C.O_SREF;
                    PosteBilanBepos_Zone[3] += aRT_Data_Sortie_Groupe_C.O_BilanBEPOS_max_4 * aRT_Data_Sortie_Groupe_C.O_SREF;
                }

                // Dividing by zone area gives the zone average. For example, groups of 30 and 70
                // with values 5 and 10 in a zone of 100 give (150 + 700) / 100 = 8.5. A zone with
                // zero area yields infinity or NaN here.
                aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_1 = PosteBilanBepos_Zone[0] / aRT_Data_Sortie_Zone_C.O_SREF;
                aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_2 = PosteBilanBepos_Zone[1] / aRT_Data_Sortie_Zone_C.O_SREF;
                aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_3 = PosteBilanBepos_Zone[2] / aRT_Data_Sortie_Zone_C.O_SREF;
                aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_4 = PosteBilanBepos_Zone[3] / aRT_Data_Sortie_Zone_C.O_SREF;

                // Multiplying back by zone area restores the area-weighted sum, which is then
                // divided by the building area below.
                l_PosteBilanBepos_Bat[0] += aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_1 * aRT_Data_Sortie_Zone_C.O_SREF;
                l_PosteBilanBepos_Bat[1] += aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_2 * aRT_Data_Sortie_Zone_C.O_SREF;
                l_PosteBilanBepos_Bat[2] += aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_3 * aRT_Data_Sortie_Zone_C.O_SREF;
                l_PosteBilanBepos_Bat[3] += aRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_4 * aRT_Data_Sortie_Zone_C.O_SREF;
            }

            // Building level is the area average over zones. It matches a direct group average
            // only when zone areas equal the sum of their groups' areas.
            aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_1 = l_PosteBilanBepos_Bat[0] / aRT_Data_Sortie_Batiment_C.O_SREF;
            aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_2 = l_PosteBilanBepos_Bat[1] / aRT_Data_Sortie_Batiment_C.O_SREF;
            aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_3 = l_PosteBilanBepos_Bat[2] / aRT_Data_Sortie_Batiment_C.O_SREF;
            aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_4 = l_PosteBilanBepos_Bat[3] / aRT_Data_Sortie_Batiment_C.O_SREF;
            #endregion
        }
    }
}
