/*
 * Turns the hourly outputs of a group simulation into monthly and annual final-energy consumption
 * and needs, then into per-surface annual totals and a primary-energy figure.
 * Post_Traitement_Horaire is run for one simulated hour at a time: it reads the current hour and
 * month from Cadenceur and adds that hour's values from the COMETH group output into accumulators
 * on the RT group output. Post_Traitement_Final runs after the last hour: it divides every
 * accumulator by 1000 times O_SREF, rolls the months into yearly sums, adds the fictitious cooling
 * lump sum and weights the five energies by their primary-energy coefficients. The two methods
 * share state only through the RT output object, and every accumulator there is added to with +=,
 * so anything it holds before the first hour is carried into the results.
 */
using System;
using COMETH;
using COMETH.Data.Data_Util;
using RE2020.Sortie;
using RE2020.Extensions;
using RE2020.Extensions.Interfaces_Extension.Enums;
using RE2020.Interfaces;

namespace RE2020.PostPro_RT
{
    internal class PostPro_RT_Calcul_Groupe_C : COMETH.Moteur.COMETH_Objet
    {
        /// <summary>
        /// cumule les données horaires dans les valeurs mensuelles et annuelles.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_C.RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C, COMETH.Data.Sortie.Bat.Data_Groupe.COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // Mensuel Chauffage, Froid, ECS
            int lMois = (int)Cadenceur.IMOIS.Valeur - 1;
            // T_Simul is used directly as the index into every hourly series read below, so it
            // must fall within the range of those arrays.
            int lHeure = Cadenceur.T_Simul.Valeur;

            // Every energy carrier in E_Id_En_Gen is summed, so the monthly heating, cooling and
            // hot-water totals are not split by energy; a carrier added to the enum is included
            // here without further change.
            foreach (E_Id_En_Gen lId_En in Enum.GetValues(typeof(E_Id_En_Gen)))
            {
                // For one hour, O_Q_Cef is indexed by generator function first and energy carrier
                // second.
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[lMois].Valeur += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.CH,lId_En];
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[lMois].Valeur += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.FR, lId_En];
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[lMois].Valeur += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, lId_En];
            }

            //eclairage
            aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[lMois].Valeur += aData_Sortie_Groupe.O_Welec_Cons[lHeure][RT_TypesPosteConsommation.ECLAIRAGE];
            // The fan and distribution auxiliaries come from the AUX_GENERATION and
            // AUX_DISTRIBUTION electricity posts respectively.
            aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[lMois].Valeur += aData_Sortie_Groupe.O_Welec_Cons[lHeure][RT_TypesPosteConsommation.AUX_GENERATION];
            aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[lMois].Valeur += aData_Sortie_Groupe.O_Welec_Cons[lHeure][RT_TypesPosteConsommation.AUX_DISTRIBUTION];


            //Annuel Gaz
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.CH, E_Id_En_Gen.GAZ];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.FR, E_Id_En_Gen.GAZ];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.GAZ];

            //Annuel Fioul
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.CH, E_Id_En_Gen.FIOUL];
            // For fuel oil, and for log wood below, only heating and hot water are accumulated;
            // unlike gas, electricity and network, these carriers have no cooling annual.
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.FIOUL];

            //Annuel Bois
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.CH, E_Id_En_Gen.BOIS_BUCHE];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.BOIS_BUCHE];

            //Annuel Electrique
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.CH, E_Id_En_Gen.ELECTRICITE];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.FR, E_Id_En_Gen.ELECTRICITE];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.ELECTRICITE];

            //Annuel Réseau
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.CH, E_Id_En_Gen.RESEAU];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.FR, E_Id_En_Gen.RESEAU];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][E_Fonction_Generateur.ECS, E_Id_En_Gen.RESEAU];


            //annuel pour vérif :
            foreach (E_Fonction_Generateur lFonctionActuelle in Enum.GetValues(typeof(E_Fonction_Generateur)))
            {
                // These per-energy totals loop over every value of E_Fonction_Generateur, not only
                // the three functions used in the per-use annuals above.
                aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lFonctionActuelle,E_Id_En_Gen.GAZ];
                aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lFonctionActuelle, E_Id_En_Gen.FIOUL];
                aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lFonctionActuelle, E_Id_En_Gen.BOIS_BUCHE];
                aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lFonctionActuelle, E_Id_En_Gen.ELECTRICITE];
                aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel += aData_Sortie_Groupe.O_Q_Cef[lHeure][lFonctionActuelle, E_Id_En_Gen.RESEAU];
            }
            // Lighting and both auxiliaries are electric, so they are added to the electricity
            // total only; the global consumption later sums the energy totals and reaches them
            // through this addition.
            aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aData_Sortie_Groupe.O_Welec_Cons[lHeure][RT_TypesPosteConsommation.ECLAIRAGE] 
                + aData_Sortie_Groupe.O_Welec_Cons[lHeure][RT_TypesPosteConsommation.AUX_GENERATION] 
                + aData_Sortie_Groupe.O_Welec_Cons[lHeure][RT_TypesPosteConsommation.AUX_DISTRIBUTION];

            //on stocke les besoins en mois (c'est les besoins qui ont servi pour calculer les conso)
            aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[lMois].Valeur += aData_Sortie_Groupe.O_B_Ch_Horaire[lHeure];
            aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[lMois].Valeur += aData_Sortie_Groupe.O_B_Fr_Horaire[lHeure];
            aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[lMois].Valeur += aData_Sortie_Groupe.O_W_Ecl_Horaire[lHeure];
            aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[lMois].Valeur += aData_Sortie_Groupe.O_B_Qw_bruts_Horaire[lHeure]; //on met les besoins bruts car il n'y a pas d'émission en DH à la RT

        }

        /// <summary>
        /// Must be called once, after the last hourly call: the monthly arrays are divided in place
        /// and the annual sums are built with +=, so a second call would divide the months again
        /// and add them to the annuals a second time.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_C.RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C, COMETH.Data.Sortie.Bat.Data_Groupe.COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {

            // somme des valeur mensuelles pour faire les valeurs annuelles

            double lSREF = aRT_Data_Sortie_Groupe_C.O_SREF;
            // Every output is divided by 1000 × O_SREF; for example a monthly heating sum of
            // 250000 with O_SREF of 50 becomes 250000 / 50000 = 5. With O_SREF of zero the double
            // division gives infinity or NaN rather than an exception.
            double lSREF_Divi = 1000 * lSREF;
            double lEcl_Aux_mois = 0.0;

            // Each month is normalised before it is added to the yearly sums in the same pass, so
            // the per-use annuals built here come out already divided and are not divided again
            // after the loop.
            for(int lIMois = 0; lIMois < 12; lIMois++)
            {
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[lIMois].Valeur /= lSREF_Divi;

                aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[lIMois].Valeur /= lSREF_Divi;

                aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[lIMois].Valeur /= lSREF_Divi;
                aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[lIMois].Valeur /= lSREF_Divi;

                lEcl_Aux_mois += aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[lIMois].Valeur + aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[lIMois].Valeur + aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[lIMois].Valeur;

                aRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[lIMois].Valeur;

                aRT_Data_Sortie_Groupe_C.O_B_Ecs_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_B_Ch_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_B_Fr_annuel += aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[lIMois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_B_Ecl_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[lIMois].Valeur;

            }

            // The electric lighting and auxiliary annuals are plain copies of the totals just
            // built from the months, since these uses draw only on electricity.
            aRT_Data_Sortie_Groupe_C.O_Cef_ecl_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel;
            aRT_Data_Sortie_Groupe_C.O_Cef_auxv_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel;
            aRT_Data_Sortie_Groupe_C.O_Cef_auxs_elec_annuel= aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel;

            //valeur globales pour les verif diverses
            aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel /= lSREF_Divi;
            // The per-energy totals were summed raw hour by hour in the hourly method, so, unlike
            // the per-use annuals, they are divided here after the loop.
            aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel /= lSREF_Divi;
            aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel /= lSREF_Divi;
            // Same division as its neighbours, written out in full; this total already holds the
            // lighting and auxiliary electricity added each hour.
            aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel / lSREF_Divi;
            aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel /= lSREF_Divi;

            // The per-energy, per-use annuals were also summed raw and get the same single
            // division; each accumulator filled by the hourly method is divided exactly once in
            // this method.
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_gaz_annuel /= lSREF_Divi;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_gaz_annuel /= lSREF_Divi;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ch_fioul_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ch_bois_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_bois_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ch_elec_annuel /= lSREF_Divi;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel /= lSREF_Divi;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_elec_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ch_reseau_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_fr_reseau_annuel /= lSREF_Divi;

            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_reseau_annuel /= lSREF_Divi;

            //On ajoute le froid fictif
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel += aRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive;
            // The lump sum is added after all divisions, so it is taken as already per surface and
            // is not scaled; it goes into the cooling-electric, electricity and cooling annuals
            // but into no monthly value, so when it is nonzero the twelve monthly cooling figures
            // no longer add up to O_Cef_fr_annuel.
            aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel += aRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive;

            // Final consumption is the plain sum of the five energy totals, each already per
            // surface, with lighting, auxiliaries and the cooling lump sum reaching it through
            // electricity.
            aRT_Data_Sortie_Groupe_C.O_Cef_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel + aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel + aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel + aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel + aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel;

            // Primary energy weights each energy total by the coefficient m_Coef_EP returns for
            // that carrier; for example, with 10 of gas at a coefficient of 1, 5 of electricity at
            // a coefficient of 2 and the rest zero, the result is 10 × 1 + 5 × 2 = 20.
            aRT_Data_Sortie_Groupe_C.O_Cep_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.GAZ) + aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.FIOUL) + aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.BOIS_BUCHE) + aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.ELECTRICITE) + aRT_Data_Sortie_Groupe_C.O_Cef_reseau_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.RESEAU); //On split le Cep en énergie grâce aux coefficients EP
        }
    }
}
