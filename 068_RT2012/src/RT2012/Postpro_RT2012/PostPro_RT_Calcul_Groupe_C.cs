/*
 * Turns a group's hourly simulation outputs into monthly and annual energy indicators.
 * Post_Traitement_Horaire runs once per simulated hour: it reads the current month and hour from
 * the shared COMETH_Cadenceur singleton and adds that hour's lighting, hot-water, auxiliary and
 * per-function/per-energy values from COMETH_Data_Sortie_Groupe into the counters of
 * RT_Data_Sortie_Groupe_C. Post_Traitement_Final runs once after the last hour: it divides the raw
 * sums by 1000 × O_Shon_RT, derives primary energy for lighting and auxiliaries from the
 * electricity coefficient, and builds annual and per-energy totals. All annual fields are filled
 * with += and are never reset here, so they must start at zero and the final step must run only
 * once.
 */
using System;

using COMETH.Moteur.Cadenceur;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Sortie.RT_Data_Sortie_C;
using COMETH;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Holds no state of its own; the hourly and final calls for one group must all receive the
    /// same RT_Data_Sortie_Groupe_C instance, because the final step reads the sums that the hourly
    /// calls left in it.
    /// </summary>
    static class PostPro_RT_Calcul_Groupe_C
    {
        /// <summary>
        /// Ajout du post traitring horaire : sauvegade des résultats sur l'echange horaire
        /// </summary>
        public static void Post_Traitement_Horaire (RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // Mois ramené à 0 au lieu de 1 dans le code bloc
            int lIcalcPeriode = (int)COMETH_Cadenceur.get_Cadenceur().IMOIS.Valeur - 1;
            // Index de l'heure
            int lHeure = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;
            
            // Eclairage
            aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_B_Ecl_Horaire[lHeure];
            // ECS
            aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_B_Qw_bruts_Horaire[lHeure]/(aRT_Data_Sortie_Groupe_C.O_Shon_RT*1000.0);

            // Auxiliaires 
            aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cef_aux_ventilateur[lHeure];
            // These auxiliary sums stay raw here; Post_Traitement_Final divides them by the area
            // and converts them to primary energy with the electricity coefficient.
            aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cef_aux_distribution[lHeure];
            
            // Comme C soit Cef
            // Energie Primaire
            // Chauffage
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_gaz_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
            // Cooling and hot-water gas entries follow the same pattern: raw hourly O_Q_Cep values
            // summed over the whole year, with no month index, and left unnormalised until
            // Post_Traitement_Final divides them by 1000 × O_Shon_RT.
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_gaz_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];

            // The same three functions are repeated for each energy, one field per function/energy
            // pair, with the hour index selecting the matrix and the enum pair selecting the cell.
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_fioul_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_fioul_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_charbon_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_charbon_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_bois_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_bois_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_bois_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];

            // These electricity fields cover only heating, cooling and hot water; lighting and
            // auxiliary primary energy is kept in separate fields built in the final step.
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_elec_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_elec_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_elec_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];

            // The Reseau_de_fourniture column of the matrix feeds the fields named reseau_chaleur.
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];

            // Energie finale
            foreach (E_Id_En_Gen lIdEnerg in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // Loops over every value of E_Id_En_Gen, so each monthly final-energy counter is
                // the sum over all energies for its function. For example, an hour with 2 for gas
                // and 1 for electricity in heating adds 3 to O_Cef_ch_mois for the current month.
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.Chauffage, lIdEnerg];
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.Refroidissement, lIdEnerg];
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, lIdEnerg];

                // Monthly primary energy is summed over the full enum in the same way, while the
                // named annual fields above read only six explicit columns.
                aRT_Data_Sortie_Groupe_C.O_Cep_ch_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Chauffage, lIdEnerg];
                aRT_Data_Sortie_Groupe_C.O_Cep_fr_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.Refroidissement, lIdEnerg];
                aRT_Data_Sortie_Groupe_C.O_Cep_ecs_mois[lIcalcPeriode].Valeur += aData_Sortie_Groupe.O_Q_Cep[lHeure][E_Fonction_Generateur.ECS, lIdEnerg];
            }

            // Pour Cef annuel par énergie
            foreach (E_Fonction_Generateur lIdFonc in Enum.GetValues(typeof(E_Fonction_Generateur)))
            {
                // Loops over every E_Fonction_Generateur value, so each annual per-energy final
                // counter adds up all functions of the matrix for that energy. Lighting and
                // auxiliary series are not in this matrix; they reach the electricity total only
                // through CefTotal in the final step.
                aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lIdFonc, E_Id_En_Gen.Gaz];
                aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lIdFonc, E_Id_En_Gen.Fioul];
                aRT_Data_Sortie_Groupe_C.O_Cef_charbon_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lIdFonc, E_Id_En_Gen.Charbon];
                aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lIdFonc, E_Id_En_Gen.Bois];
                aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lIdFonc, E_Id_En_Gen.Electricite];
                aRT_Data_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lIdFonc, E_Id_En_Gen.Reseau_de_fourniture];
            }
        }

        /// <summary>
        /// Post traitement à faire en groupe C à la fin après avoir boucler sur l'ensemble des heures
        /// </summary>
        public static void Post_Traitement_Final(RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {                    
            // Passage en kwhef/m2.an
            double lShonRT = aRT_Data_Sortie_Groupe_C.O_Shon_RT;
            // Every raw hourly sum is divided by this value. For example, with O_Shon_RT = 250 the
            // divisor is 250000, and a monthly sum of 500000 becomes 2. A zero area gives an
            // infinite or NaN result rather than an exception, because the division is done on
            // double values.
            double lShonRTConvertie = 1000.0 * lShonRT;
            // Variable lue à chaque post-traitement pour le calcul des conso électriques
            double CefTotal = 0.0;

            // Indices 0 to 11 match the month − 1 index used by the hourly step, so every month
            // filled there is normalised here.
            for (int i = 0; i < 12; i++)
            {
                // Cef mensuelles
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[i].Valeur /= lShonRTConvertie;
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[i].Valeur /= lShonRTConvertie;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[i].Valeur /= lShonRTConvertie;
                // Lighting and auxiliary monthly sums are normalised here, but O_B_Ecs_mois is
                // not, because the hourly step already divided each hot-water value by 1000 ×
                // O_Shon_RT.
                aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[i].Valeur /= lShonRTConvertie;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[i].Valeur /= lShonRTConvertie;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[i].Valeur /= lShonRTConvertie;

                // Cfp mensuelles
                aRT_Data_Sortie_Groupe_C.O_Cep_ch_mois[i].Valeur /= lShonRTConvertie;
                // Monthly primary energy for heating, cooling and hot water comes from the O_Q_Cep
                // matrix, so it only needs dividing by the area and no coefficient is applied.
                aRT_Data_Sortie_Groupe_C.O_Cep_fr_mois[i].Valeur /= lShonRTConvertie;
                aRT_Data_Sortie_Groupe_C.O_Cep_ecs_mois[i].Valeur /= lShonRTConvertie;

                // Lighting and auxiliaries have no primary-energy matrix, so their primary energy
                // is their already normalised final energy times the electricity coefficient. This
                // must follow the divisions above; run before them, it would multiply raw sums.
                // For example, a normalised 1.5 with coefficient c gives 1.5 × c.
                aRT_Data_Sortie_Groupe_C.O_Cep_ecl_mois[i].Valeur = aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[i].Valeur * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_mois[i].Valeur = aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[i].Valeur * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_mois[i].Valeur = aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[i].Valeur * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);

                // Les annuelles pour faire ensuite les réactifs
                CefTotal += aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[i].Valeur + aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[i].Valeur + aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[i].Valeur;

                // Annual totals are built from the already normalised monthly values, so they need
                // no further division.
                aRT_Data_Sortie_Groupe_C.O_Cep_ch_annuel +=  aRT_Data_Sortie_Groupe_C.O_Cep_ch_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_fr_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_fr_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_ecs_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_ecs_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_ecl_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_ecl_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_mois[i].Valeur;

                // Annual final energy by use is summed from the monthly values in the same way.
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[i].Valeur;

                // Les besoins ECS mensuels sont déjà ramenés à la Shon dans les compteurs horaires
                aRT_Data_Sortie_Groupe_C.O_B_Ecs_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[i].Valeur;
            }

            // Conso électrique des auxiliaires / ventilation
            aRT_Data_Sortie_Groupe_C.O_Cep_ecl_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecl_annuel;
            // Lighting and auxiliaries are counted as electricity only, so their annual primary
            // energy is copied unchanged into the electricity breakdown fields.
            aRT_Data_Sortie_Groupe_C.O_Cep_auxv_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel;
            aRT_Data_Sortie_Groupe_C.O_Cep_auxs_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_annuel;

            // Energie finale
            aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel /= lShonRTConvertie;
            // Each annual per-energy final sum collected hour by hour is divided by the area here,
            // at the same scale as the monthly values.
            aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel /= lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cef_charbon_annuel /= lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel /= lShonRTConvertie;
            // CefTotal is added after the division because it is already per unit of area. For
            // example, a raw sum of 250000 with divisor 250000 gives 1, and a CefTotal of 3 makes
            // the result 4.
            aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel / lShonRTConvertie + CefTotal;
            aRT_Data_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel /= lShonRTConvertie;

            // The per-function/per-energy primary sums built in the hourly step are normalised
            // here, just like the final-energy sums above.
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_gaz_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_gaz_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel / lShonRTConvertie;

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_fioul_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_fioul_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel / lShonRTConvertie;

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_charbon_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_charbon_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel / lShonRTConvertie;

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_bois_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_bois_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_bois_annuel / lShonRTConvertie;

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_elec_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_elec_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_elec_annuel / lShonRTConvertie;

            aRT_Data_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel / lShonRTConvertie;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel / lShonRTConvertie;
            
            // Energie primaire
            
            aRT_Data_Sortie_Groupe_C.O_Cep_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Gaz);
            // Annual primary energy per energy is recomputed from the normalised final energy
            // times that energy's coefficient, not from the O_Q_Cep fields above, so it depends on
            // the divisions just done.
            aRT_Data_Sortie_Groupe_C.O_Cep_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Fioul);
            aRT_Data_Sortie_Groupe_C.O_Cep_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_charbon_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Charbon);
            aRT_Data_Sortie_Groupe_C.O_Cep_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Bois);
            // Because O_Cef_elec_annuel already includes CefTotal, this value covers lighting and
            // auxiliaries as well as the matrix uses.
            aRT_Data_Sortie_Groupe_C.O_Cep_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
            aRT_Data_Sortie_Groupe_C.O_Cep_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture);
            // Total primary energy is built from the per-use annual sums, not from the per-energy
            // values computed just above.
            aRT_Data_Sortie_Groupe_C.O_Cep_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cep_fr_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cep_ecs_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cep_ecl_annuel;

            // Total final energy is built from the per-use annual sums in the same way as the
            // primary-energy total.
            aRT_Data_Sortie_Groupe_C.O_Cef_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel
                                                    + aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel;
        }
    }
}
