/*
 * Turns a simulation's per-step building outputs into monthly and annual building results.
 * Post_Traitement_Horaire runs at each simulated step and adds that step's final energy by energy
 * carrier and use, and its electricity production, into the slot for the current month.
 * Post_Traitement_Final runs once at the end: it divides the monthly sums by the building's
 * reference area, rolls months into annual totals, and derives primary energy, self-consumption
 * rates and BEPOS balances. Both methods write into the same RT_Data_Sortie_Batiment_C object, and
 * the final step only gives meaningful values after every hourly call has been made on that
 * object.
 */
using System.Collections.Generic;
using RE2020.Core.Engine;
using RE2020.Core;

namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Stateless post-processor for one building: all state lives in the RT_Data_Sortie_Batiment_C
    /// passed to its methods, so one instance can serve any building in sequence.
    /// </summary>
    class PostPro_RT_Calcul_Batiment_C : COMETH_Objet
    {
        #region ============================= METHODES PUBLIQUES ==========================

        /// <summary>
        /// Adds the current step's values into the current month's accumulators. It reads the month
        /// and step index from Cadenceur, so it must be called once per step while the clock points
        /// at that step; calling it twice for a step counts that step twice, since every line uses
        /// +=.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C,
            COMETH_Data_Sortie_Batiment aData_Sortie_Batiment)
        {
            // Cadenceur.IMOIS is one-based and the monthly arrays are zero-based, so month 1 maps
            // to index 0 and month 12 to index 11, the same range the final loop walks.
            int wIMOIS = (int) Cadenceur.IMOIS.Valeur - 1;
            // Current step index, used to pick this step's row out of each per-step output array.
            int wT = Cadenceur.T_Simul.Valeur;

            // Fossil and network carriers come from O_Q_Cef, a per-step table indexed by generator
            // function and energy carrier; gas is taken here for heating, cooling and hot water.
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];

            // Same three uses, read for the fuel-oil column of O_Q_Cef.
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];
            
            // Same three uses, read for the wood column of O_Q_Cef.
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Chauffage,E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Refroidissement,E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.ECS,E_Id_En_Gen.Bois];

            // Same three uses, read for the supply-network column of O_Q_Cef.
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Q_Cef[wT][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];

            // Electricity is read from a separate per-post table, O_EF_Poste_Elec_IMP, which also
            // covers lighting, ventilation and distribution auxiliaries, displacement and
            // furniture, eight posts in all.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.Chauffage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.Refroidissement];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.ECS];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.Eclairage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.AuxVentilation];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.AuxDistribution];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.Deplacement];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_IMP[wT][RT_TypesPosteConsommation.Mobilier];
            
            // The _AC_ monthly fields are filled from O_EF_Poste_Elec_AP, post by post, in the
            // same eight posts as the imported electricity above.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.Chauffage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.Refroidissement];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.ECS];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.Eclairage];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.AuxVentilation];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.AuxDistribution];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.Deplacement];
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_EF_Poste_Elec_AP[wT][RT_TypesPosteConsommation.Mobilier];
            
                        
            // Electricity produced by PV and by cogeneration, each with its _AC counterpart; the
            // final step subtracts the _AC figures from production to get the exported share.
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_PV[wT];
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_Coge[wT];
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_PV_AC[wT];
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[wIMOIS].Valeur += aData_Sortie_Batiment.O_Eelec_Prod_Coge_AC[wT];

            
        }

        /// <summary>
        /// Runs once after all hourly calls. It normalises the monthly sums, builds annual totals,
        /// then derives primary energy, per-occupant and self-consumption figures and the BEPOS
        /// balances. Every annual field is updated with +=, so they must start at zero and the
        /// method must not be run twice on the same object.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C,
            COMETH_Data_Sortie_Batiment aData_Sortie_Batiment,
            List<RT_Data_Sortie_Zone_C> aRT_Data_Sortie_Batiment_C_Collection)
        {

            // All monthly and some annual energies are divided by this value, 1000 times the
            // building's O_SREF; for O_SREF = 200 the divisor is 200000. A zero O_SREF makes every
            // double division yield infinity or NaN rather than throw.
            double wSREF_Zone = 1000.0 * aRT_Data_Sortie_Batiment_C.O_SREF;
            PostPro_RT_Calcul_Boucle_Solaire wRT_Calcul_Boucle_Solaire_C = new PostPro_RT_Calcul_Boucle_Solaire();
            PostPro_RT_Calcul_Generateur wRT_Calcul_Generateur_C = new PostPro_RT_Calcul_Generateur();

            // Months are walked 0 to 11, matching the zero-based index written by the hourly
            // method.
            for (int wIMOIS = 0; wIMOIS < 12; wIMOIS++)
            {
                // Normalisation by the divisor above replaces each monthly sum in place, so after
                // this loop the _mois fields no longer hold raw sums.
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois[wIMOIS].Valeur /= wSREF_Zone;

                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois[wIMOIS].Valeur /= wSREF_Zone;

                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_mois[wIMOIS].Valeur /= wSREF_Zone;

                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois[wIMOIS].Valeur /= wSREF_Zone;

                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois[wIMOIS].Valeur /= wSREF_Zone;
           

                // The _AC electricity posts are normalised with the same divisor as the imported
                // ones.
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_mois[wIMOIS].Valeur /= wSREF_Zone;

          
                // Production fields are normalised before the export difference below, so the
                // export is expressed per the same area.
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[wIMOIS].Valeur /= wSREF_Zone;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[wIMOIS].Valeur /= wSREF_Zone;

                // Exported electricity is total production minus its _AC part, per month; with PV
                // 10, cogeneration 2, PV_AC 6 and cogeneration_AC 1, the month exports (10 + 2) -
                // (6 + 1) = 5.
                aRT_Data_Sortie_Batiment_C.O_Eelec_Exportee_ef_mois[wIMOIS].Valeur = (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[wIMOIS].Valeur + aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[wIMOIS].Valeur) -
                    (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[wIMOIS].Valeur + aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[wIMOIS].Valeur);
                
                // Annual totals are running sums over the normalised monthly values, one per
                // carrier and use.
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois[wIMOIS].Valeur;

                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois[wIMOIS].Valeur;

                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_mois[wIMOIS].Valeur;

                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois[wIMOIS].Valeur;


                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_fr_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecs_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_ecl_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxvent_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_auxdist_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_deplacement_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_elec_AC_mobilier_mois[wIMOIS].Valeur;

                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel += aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois[wIMOIS].Valeur;
                                             
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois[wIMOIS].Valeur;

                // Annual export is the sum of the monthly exports, so it does not include anything
                // added to the annual PV figures later in this method.
                aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel += aRT_Data_Sortie_Batiment_C.O_Eelec_Exportee_ef_mois[wIMOIS].Valeur;

                // Reset for each month; each zone below overwrites it with its own area share.
                double wRatio = 1.0;

                // Building needs are built from the building's own zone collection, not from the
                // list parameter.
                foreach (RT_Data_Sortie_Zone_C wZone in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    // Area share of the zone in the building; a 60 zone in a 200 building gives
                    // 0.3, and the shares of zones whose O_SREF sum to the building's add up to 1.
                    wRatio = wZone.O_SREF / aRT_Data_Sortie_Batiment_C.O_SREF;

                    // Each zone's monthly hot water, heating and cooling need is weighted by its
                    // area share and added to the building month, giving an area-weighted mean.
                    aRT_Data_Sortie_Batiment_C.O_B_Ecs_mois[wIMOIS].Valeur += wZone.O_B_Ecs_mois[wIMOIS].Valeur * wRatio;
                    aRT_Data_Sortie_Batiment_C.O_B_Ch_mois[wIMOIS].Valeur += wZone.O_B_Ch_mois[wIMOIS].Valeur * wRatio;
                    aRT_Data_Sortie_Batiment_C.O_B_Fr_mois[wIMOIS].Valeur += wZone.O_B_Fr_mois[wIMOIS].Valeur * wRatio;
                }
                // Annual needs accumulate the building's monthly needs once the zone loop for that
                // month is done.
                aRT_Data_Sortie_Batiment_C.O_B_Ecs_annuel += aRT_Data_Sortie_Batiment_C.O_B_Ecs_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_B_Ch_annuel += aRT_Data_Sortie_Batiment_C.O_B_Ch_mois[wIMOIS].Valeur;
                aRT_Data_Sortie_Batiment_C.O_B_Fr_annuel += aRT_Data_Sortie_Batiment_C.O_B_Fr_mois[wIMOIS].Valeur;
            }



            // Annual consumption per use across all five carriers, for heating, cooling and hot
            // water.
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

            // Lighting, auxiliaries, displacement and furniture are only fed by electricity, so
            // their per-use totals are the electric totals alone.
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_ecl_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_auxvent_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_auxdist_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_deplacement_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_mobilier_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_mobilier_annuel;
            
            // Annual consumption per carrier across the three uses served by O_Q_Cef.
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel +
                                                                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel +
                                                                aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel;

            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel +
                                                                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel +
                                                                aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel;

            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ch_annuel +
                                                                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_fr_annuel +
                                                                aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel;

            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel +
                                                                 aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel +
                                                                 aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel;

            // Electric total over heating, cooling, hot water, lighting, ventilation and
            // distribution auxiliaries and displacement.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_annuel +
                                                               aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel +
                                                               aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel +
                                                               aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel +
                                                               aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel +
                                                               aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel +
                                                               aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel;


            // The fictive-air-conditioning flat amount is added after the per-use and per-carrier
            // totals were built, so each of the three totals that should carry it gets it once; it
            // is not divided by the area divisor here.
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive;
            aRT_Data_Sortie_Batiment_C.O_Cef_imp_fr_annuel += aRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive;
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel += aRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive;
            
            // Final energy total is the sum of the five carrier totals, so it includes the flat
            // cooling amount through the electric total.
            aRT_Data_Sortie_Batiment_C.O_Cef_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel +
                                                            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel +
                                                            aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel +
                                                            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_annuel +
                                                            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel;

            // Primary energy weights each carrier's annual final energy by its coefficient from
            // RT_Coefficients_EP.m_Coef_EP; with gas 50 at coefficient 1 and electricity 20 at
            // coefficient 2.3, the result is 50 + 46 = 96.
            aRT_Data_Sortie_Batiment_C.O_Cep_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Gaz) +
                                                       aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Fioul) +
                                                       aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Bois) +
                                                       aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture) +
                                                       aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);

            // Occupant count summed over all zones of the building.
            double wTot_occ = 0;

            foreach (RT_Data_Sortie_Zone_C wZone in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                wTot_occ += wZone.Nocc;

            }
            // With no occupants the per-occupant figure is forced to 0 instead of dividing by
            // zero.
            if (wTot_occ != 0)
            {
                // Per-occupant value scales the per-area Cep back by O_SREF; Cep 100 with O_SREF
                // 200 and 8 occupants gives 100 * 200 / 8 = 2500.
                aRT_Data_Sortie_Batiment_C.O_Cep_annuel_occ = aRT_Data_Sortie_Batiment_C.O_Cep_annuel * aRT_Data_Sortie_Batiment_C.O_SREF / wTot_occ;
            }
            else
            {
                aRT_Data_Sortie_Batiment_C.O_Cep_annuel_occ = 0;
            }

             // Non-renewable primary energy uses m_Coef_EP_nr for gas, fuel oil, wood and
             // electricity. Network heating and hot water are reduced by the factor (1 -
             // O_RatENR_rdch), so a ratio of 0.4 keeps 60 percent, and use m_Coef_EP; network
             // cooling uses m_Coef_EP without that factor.
             aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel = aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Gaz) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Fioul) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Bois) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel * (1.0 - aRT_Data_Sortie_Batiment_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel * (1.0 - aRT_Data_Sortie_Batiment_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture) +
                                                         aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Electricite) ;

            // O_Eef_Prod_Twido_annual is normalised with the same divisor as the monthly figures
            // before being merged.
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel /= wSREF_Zone;

            // Adding it to both PV production and PV_AC counts it as fully self-consumed PV; since
            // the export total was fixed in the monthly loop, it leaves the export unchanged.
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel;
            aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel += aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel;

            // Total production includes the merged Twido amount through the PV annual figure.
            double wTotalEelec = aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel + aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel;
            // When there is no production the rate is not written and keeps whatever value the
            // object already held.
            if (wTotalEelec > 0)
            {
                // Self-consumption rate in percent: production 12 with export 3 gives 100 * (1 - 3
                // / 12) = 75.
                aRT_Data_Sortie_Batiment_C.O_TAC_elec_annuel = (100 * (1 - aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel / wTotalEelec));
            }

            if (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel > 0)
            {
                // PV self-consumption in percent, after the Twido merge; PV 10 with PV_AC 6 gives
                // 60.
                aRT_Data_Sortie_Batiment_C.O_TAC_elec_PV_annuel = 100 * ((aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel) / (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_annuel));
            }

            // Cogeneration rate in percent, computed only when cogeneration produced something.
            if (aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel > 0)
            {
                aRT_Data_Sortie_Batiment_C.O_TAC_elec_Coge_annuel = 100 * aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel / aRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_annuel;
            }
            else
            {
                // With no cogeneration production, O_TAC_Global_coge_annuel is set to 0 and
                // O_TAC_elec_Coge_annuel is left untouched.
                aRT_Data_Sortie_Batiment_C.O_TAC_Global_coge_annuel = 0;
            }

            // Both BEPOS balances use the same formula: non-renewable primary energy minus the
            // annual exported electricity.
            aRT_Data_Sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_1_2 = aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel - aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel;
            aRT_Data_Sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_3_4 = aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel - aRT_Data_Sortie_Batiment_C.O_Eef_Elec_Exportee_annuel;

            #region Calcul des bilans BEPOS max de chaque génération

                // One accumulator slot per BEPOS max level, 1 to 4, summed over zones as value
                // times area.
                double[] wBEPOS_max_zone = new double[4];

                foreach (var Zone in aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    // Fresh per-zone accumulator, so group sums do not leak from one zone into the
                    // next.
                    double[] wBEPOS_max_groupe = new double[4];

                    foreach (var Groupe in Zone.Data_Sortie_Groupe_C_Collection)
                    {
                        // Furniture electricity for the zone, converted with the electricity
                        // primary-energy coefficient; every group of the zone gets the same
                        // amount.
                        double elec_mobilier = Zone.O_Cef_elec_cons_mobilier_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);

                        // Levels 1 to 3 add the furniture term to the group's intermediate value;
                        // level 4 takes the intermediate value alone.
                        Groupe.O_BilanBEPOS_max_1 = Groupe.m_BilanBEPOS_max_1_intermediaire + elec_mobilier;
                        Groupe.O_BilanBEPOS_max_2 = Groupe.m_BilanBEPOS_max_2_intermediaire + elec_mobilier;
                        Groupe.O_BilanBEPOS_max_3 = Groupe.m_BilanBEPOS_max_3_intermediaire + elec_mobilier;
                        Groupe.O_BilanBEPOS_max_4 = Groupe.m_BilanBEPOS_max_4_intermediaire;


                        // Group values are weighted by group area so the zone figure below becomes
                        // an area-weighted mean.
                        wBEPOS_max_groupe[0] += Groupe.O_BilanBEPOS_max_1 * Groupe.O_SREF;
                        wBEPOS_max_groupe[1] += Groupe.O_BilanBEPOS_max_2 * Groupe.O_SREF;
                        wBEPOS_max_groupe[2] += Groupe.O_BilanBEPOS_max_3 * Groupe.O_SREF;
                        wBEPOS_max_groupe[3] += Groupe.O_BilanBEPOS_max_4 * Groupe.O_SREF;
                    }

                    // Dividing by the zone area gives the weighted mean when the groups' areas add
                    // up to the zone's; groups 50 at 40 and 150 at 80 in a 200 zone give (2000 +
                    // 12000) / 200 = 70.
                    Zone.O_BilanBEPOS_max_1 = wBEPOS_max_groupe[0] / Zone.O_SREF;
                    Zone.O_BilanBEPOS_max_2 = wBEPOS_max_groupe[1] / Zone.O_SREF;
                    Zone.O_BilanBEPOS_max_3 = wBEPOS_max_groupe[2] / Zone.O_SREF;
                    Zone.O_BilanBEPOS_max_4 = wBEPOS_max_groupe[3] / Zone.O_SREF;

                    // Multiplying back by the zone area restores the zone's weighted sum, which
                    // feeds the building-level mean.
                    wBEPOS_max_zone[0] += Zone.O_BilanBEPOS_max_1 * Zone.O_SREF;
                    wBEPOS_max_zone[1] += Zone.O_BilanBEPOS_max_2 * Zone.O_SREF;
                    wBEPOS_max_zone[2] += Zone.O_BilanBEPOS_max_3 * Zone.O_SREF;
                    wBEPOS_max_zone[3] += Zone.O_BilanBEPOS_max_4 * Zone.O_SREF;
                }

                // Building BEPOS max per level is the area-weighted mean of its zones, divided by
                // the building's O_SREF.
                aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_1 = wBEPOS_max_zone[0] / aRT_Data_Sortie_Batiment_C.O_SREF;
                aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_2 = wBEPOS_max_zone[1] / aRT_Data_Sortie_Batiment_C.O_SREF;
                aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_3 = wBEPOS_max_zone[2] / aRT_Data_Sortie_Batiment_C.O_SREF;
                aRT_Data_Sortie_Batiment_C.O_BilanBEPOS_max_4 = wBEPOS_max_zone[3] / aRT_Data_Sortie_Batiment_C.O_SREF;
            #endregion Calcul des bilans BEPOS max de chaque génération

        }
        #endregion ========================= METHODES PUBLIQUES ============================


    }
}
