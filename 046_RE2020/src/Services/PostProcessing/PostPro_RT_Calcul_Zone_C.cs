/*
 * Builds a zone's monthly and annual energy results in two phases. Post_Traitement_Horaire adds
 * one step's final-energy imports, consumptions and production into a month slot. It reads them
 * from the COMETH zone output at the step index Cadenceur.T_Simul, and picks the slot from
 * Cadenceur.IMOIS. Post_Traitement_Final then runs once. It divides the monthly sums by the zone
 * reference area, rolls them into annual totals per usage and per carrier, and weights those with
 * the RT_Coefficients_EP factors. It then computes the TAC percentages, adds the group's B series
 * scaled to the zone area, and averages each ventilation output's Taux_AN series.
 */
using System.Linq;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PostProcessing;

internal class PostPro_RT_Calcul_Zone_C : COMETH_Objet
{
    /// <summary>
    /// Each call adds exactly one step to running sums that are not yet scaled. Calling it twice
    /// for the same step counts that step twice. It must run for every step before
    /// Post_Traitement_Final. Exported electricity is not accumulated here; the final phase derives
    /// it.
    /// </summary>
    public void Post_Traitement_Horaire(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C, COMETH_Data_Sortie_Zone aData_Sortie_Zone)
    {
        // IMOIS counts months from 1, so month 3 adds into slot 2; Post_Traitement_Final walks
        // slots 0 to 11.
        int i = (int)Cadenceur.IMOIS.Valeur - 1;
        {
            var withBlock = aRT_Data_Sortie_Zone_C;
            // T_Simul's Valeur is the current step index. It picks this step's row in every
            // per-step array of the zone output.
            var withBlock1 = Cadenceur.T_Simul;
            var withBlock2 = aData_Sortie_Zone;
            // O_Q_Cef is indexed first by step, then by (usage, energy carrier). These ten lines
            // cover gas, fuel oil, wood and the supply network. Fuel oil and wood have no cooling
            // slot.
            withBlock.O_Cef_gaz_imp_ch_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
            withBlock.O_Cef_gaz_imp_fr_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
            withBlock.O_Cef_gaz_imp_ecs_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
            withBlock.O_Cef_fioul_imp_ch_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
            withBlock.O_Cef_fioul_imp_ecs_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];
            withBlock.O_Cef_bois_imp_ch_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
            withBlock.O_Cef_bois_imp_ecs_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
            withBlock.O_Cef_reseau_imp_ch_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];
            withBlock.O_Cef_reseau_imp_fr_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];
            withBlock.O_Cef_reseau_imp_ecs_mois[i].Valeur += withBlock2.O_Q_Cef[withBlock1.Valeur][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];
            // Electric imports come from O_W_elec_imp, keyed by consumption post rather than by
            // carrier. Each of the eight posts, including Deplacement and Mobilier, gets its own
            // monthly sum.
            withBlock.O_Cef_elec_imp_ch_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.Chauffage];
            withBlock.O_Cef_elec_imp_fr_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.Refroidissement];
            withBlock.O_Cef_elec_imp_ecs_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.ECS];
            withBlock.O_Cef_elec_imp_ecl_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.Eclairage];
            withBlock.O_Cef_elec_imp_auxvent_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.AuxVentilation];
            withBlock.O_Cef_elec_imp_auxdist_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.AuxDistribution];
            withBlock.O_Cef_elec_imp_deplacement_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.Deplacement];
            withBlock.O_Cef_elec_imp_mobilier_mois[i].Valeur += withBlock2.O_W_elec_imp[withBlock1.Valeur][RT_TypesPosteConsommation.Mobilier];
            // O_Welec_Cons is a separate per-post electric series kept alongside the imports. The
            // final phase adds the cooling forfait to both.
            withBlock.O_Cef_elec_cons_ch_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.Chauffage];
            withBlock.O_Cef_elec_cons_fr_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.Refroidissement];
            withBlock.O_Cef_elec_cons_ecs_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.ECS];
            withBlock.O_Cef_elec_cons_ecl_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.Eclairage];
            withBlock.O_Cef_elec_cons_auxvent_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.AuxVentilation];
            withBlock.O_Cef_elec_cons_auxdist_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.AuxDistribution];
            withBlock.O_Cef_elec_cons_deplacement_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.Deplacement];
            withBlock.O_Cef_elec_cons_mobilier_mois[i].Valeur += withBlock2.O_Welec_Cons[withBlock1.Valeur][RT_TypesPosteConsommation.Mobilier];
            // The production series hold one value per step with no usage split. The final phase
            // subtracts their _AC parts from the PV and Coge totals to get exported electricity.
            withBlock.O_Eef_Prod_PV_mois[i].Valeur += withBlock2.O_Eelec_Prod_PV[withBlock1.Valeur];
            withBlock.O_Eef_Prod_Coge_mois[i].Valeur += withBlock2.O_Eelec_Prod_Coge[withBlock1.Valeur];
            withBlock.O_Eef_Prod_PV_AC_mois[i].Valeur += withBlock2.O_Eelec_Prod_PV_AC[withBlock1.Valeur];
            withBlock.O_Eef_Prod_Coge_AC_mois[i].Valeur += withBlock2.O_Eelec_Prod_Coge_AC[withBlock1.Valeur];
        }
    }

    /// <summary>
    /// Call this once, after the last step. Monthly sums are divided in place and annual fields are
    /// built with +=. A second call would therefore scale the months again and double the annual
    /// totals. The annual fields must start at zero.
    /// </summary>
    public void Post_Traitement_Final(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C, COMETH_Data_Sortie_Zone aData_Sortie_Zone_C, RT_Data_Sortie_Groupe_C aRTData_Sortie_Groupe_C)
    {
        // O_SREF times 1000 is the divisor for every monthly sum. For example, O_SREF 100 turns an
        // accumulated 50000 into 0.5. A zero O_SREF makes the results infinite or NaN.
        double SREF = 1000 * aRT_Data_Sortie_Zone_C.O_SREF;
        {
            var withBlock = aRT_Data_Sortie_Zone_C;
            // Each month is divided first and then added to its annual total in the same pass. The
            // annual values are therefore sums of already-scaled months.
            for (int mois = 0; mois <= 11; mois++)
            {
                withBlock.O_Cef_gaz_imp_ch_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_gaz_imp_fr_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_gaz_imp_ecs_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_fioul_imp_ch_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_fioul_imp_ecs_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_bois_imp_ch_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_bois_imp_ecs_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_reseau_imp_ch_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_reseau_imp_fr_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_reseau_imp_ecs_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_ch_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_fr_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_ecs_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_ecl_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_auxvent_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_auxdist_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_deplacement_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_imp_mobilier_mois[mois].Valeur /= SREF;

                withBlock.O_Cef_elec_cons_ch_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_fr_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_ecs_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_ecl_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_auxvent_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_auxdist_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_deplacement_mois[mois].Valeur /= SREF;
                withBlock.O_Cef_elec_cons_mobilier_mois[mois].Valeur /= SREF;

                withBlock.O_Eef_Prod_PV_mois[mois].Valeur /= SREF;
                withBlock.O_Eef_Prod_Coge_mois[mois].Valeur /= SREF;
                withBlock.O_Eef_Prod_PV_AC_mois[mois].Valeur /= SREF;
                withBlock.O_Eef_Prod_Coge_AC_mois[mois].Valeur /= SREF;
                withBlock.O_Eef_Elec_Exportee_mois[mois].Valeur /= SREF;

                withBlock.O_Cef_gaz_imp_ch_annuel += withBlock.O_Cef_gaz_imp_ch_mois[mois].Valeur;
                withBlock.O_Cef_gaz_imp_fr_annuel += withBlock.O_Cef_gaz_imp_fr_mois[mois].Valeur;
                withBlock.O_Cef_gaz_imp_ecs_annuel += withBlock.O_Cef_gaz_imp_ecs_mois[mois].Valeur;
                withBlock.O_Cef_fioul_imp_ch_annuel += withBlock.O_Cef_fioul_imp_ch_mois[mois].Valeur;
                withBlock.O_Cef_fioul_imp_ecs_annuel += withBlock.O_Cef_fioul_imp_ecs_mois[mois].Valeur;
                withBlock.O_Cef_bois_imp_ch_annuel += withBlock.O_Cef_bois_imp_ch_mois[mois].Valeur;
                withBlock.O_Cef_bois_imp_ecs_annuel += withBlock.O_Cef_bois_imp_ecs_mois[mois].Valeur;
                withBlock.O_Cef_reseau_imp_ch_annuel += withBlock.O_Cef_reseau_imp_ch_mois[mois].Valeur;
                withBlock.O_Cef_reseau_imp_fr_annuel += withBlock.O_Cef_reseau_imp_fr_mois[mois].Valeur;
                withBlock.O_Cef_reseau_imp_ecs_annuel += withBlock.O_Cef_reseau_imp_ecs_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_ch_annuel += withBlock.O_Cef_elec_imp_ch_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_fr_annuel += withBlock.O_Cef_elec_imp_fr_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_ecs_annuel += withBlock.O_Cef_elec_imp_ecs_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_ecl_annuel += withBlock.O_Cef_elec_imp_ecl_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_auxvent_annuel += withBlock.O_Cef_elec_imp_auxvent_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_auxdist_annuel += withBlock.O_Cef_elec_imp_auxdist_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_deplacement_annuel += withBlock.O_Cef_elec_imp_deplacement_mois[mois].Valeur;
                withBlock.O_Cef_elec_imp_mobilier_annuel += withBlock.O_Cef_elec_imp_mobilier_mois[mois].Valeur;

                withBlock.O_Cef_elec_cons_ch_annuel += withBlock.O_Cef_elec_cons_ch_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_fr_annuel += withBlock.O_Cef_elec_cons_fr_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_ecs_annuel += withBlock.O_Cef_elec_cons_ecs_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_ecl_annuel += withBlock.O_Cef_elec_cons_ecl_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_auxvent_annuel += withBlock.O_Cef_elec_cons_auxvent_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_auxdist_annuel += withBlock.O_Cef_elec_cons_auxdist_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_deplacement_annuel += withBlock.O_Cef_elec_cons_deplacement_mois[mois].Valeur;
                withBlock.O_Cef_elec_cons_mobilier_annuel += withBlock.O_Cef_elec_cons_mobilier_mois[mois].Valeur;

                withBlock.O_Eef_Prod_PV_annuel += withBlock.O_Eef_Prod_PV_mois[mois].Valeur;
                withBlock.O_Eef_Prod_Coge_annuel += withBlock.O_Eef_Prod_Coge_mois[mois].Valeur;
                withBlock.O_Eef_Prod_PV_AC_annuel += withBlock.O_Eef_Prod_PV_AC_mois[mois].Valeur;
                withBlock.O_Eef_Prod_Coge_AC_annuel += withBlock.O_Eef_Prod_Coge_AC_mois[mois].Valeur;
                // Exported electricity is recomputed from the scaled production values and
                // replaces whatever the slot held. For example, PV 2.0 plus Coge 0.5, minus PV_AC
                // 1.2 and Coge_AC 0.3, gives 1.0.
                withBlock.O_Eef_Elec_Exportee_mois[mois].Valeur = aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_mois[mois].Valeur + aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_mois[mois].Valeur - (aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_mois[mois].Valeur + aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_mois[mois].Valeur);
                withBlock.O_Eef_Elec_Exportee_annuel += withBlock.O_Eef_Elec_Exportee_mois[mois].Valeur;
            }

            // Injecter le forfait FR ELEC
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_fr_annuel += aRTData_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive * aRTData_Sortie_Groupe_C.O_SREF / aRT_Data_Sortie_Zone_C.O_SREF;
            // The group's annual forfait is rescaled from group area to zone area, for example 3 ×
            // 200 / 100 = 6. It is added to the annual cons and imp figures only, so the monthly
            // values exclude it. It must come before the totals below so that the cooling and
            // electric imports include it.
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_annuel += aRTData_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive * aRTData_Sortie_Groupe_C.O_SREF / aRT_Data_Sortie_Zone_C.O_SREF;

            // These are per-usage totals over the carriers. Fuel oil and wood enter only heating
            // and hot water. The lighting, ventilation, distribution, travel and furniture posts
            // are taken from electricity alone.
            withBlock.O_Cef_imp_ch_annuel = withBlock.O_Cef_gaz_imp_ch_annuel + withBlock.O_Cef_fioul_imp_ch_annuel + withBlock.O_Cef_bois_imp_ch_annuel + withBlock.O_Cef_elec_imp_ch_annuel + withBlock.O_Cef_reseau_imp_ch_annuel;
            withBlock.O_Cef_imp_fr_annuel = withBlock.O_Cef_gaz_imp_fr_annuel + withBlock.O_Cef_elec_imp_fr_annuel + withBlock.O_Cef_reseau_imp_fr_annuel;
            withBlock.O_Cef_imp_ecs_annuel = withBlock.O_Cef_gaz_imp_ecs_annuel + withBlock.O_Cef_fioul_imp_ecs_annuel + withBlock.O_Cef_bois_imp_ecs_annuel + withBlock.O_Cef_elec_imp_ecs_annuel + withBlock.O_Cef_reseau_imp_ecs_annuel;
            withBlock.O_Cef_imp_ecl_annuel = withBlock.O_Cef_elec_imp_ecl_annuel;
            withBlock.O_Cef_imp_auxvent_annuel = withBlock.O_Cef_elec_imp_auxvent_annuel;
            withBlock.O_Cef_imp_auxdist_annuel = withBlock.O_Cef_elec_imp_auxdist_annuel;
            withBlock.O_Cef_imp_deplacement_annuel = withBlock.O_Cef_elec_imp_deplacement_annuel;
            withBlock.O_Cef_imp_mobilier_annuel = withBlock.O_Cef_elec_imp_mobilier_annuel;

            // These are per-carrier totals over the usages. They, not the per-usage totals, feed
            // O_Cef_annuel and both weighted sums below.
            withBlock.O_Cef_gaz_imp_annuel = withBlock.O_Cef_gaz_imp_ch_annuel + withBlock.O_Cef_gaz_imp_fr_annuel + withBlock.O_Cef_gaz_imp_ecs_annuel;
            withBlock.O_Cef_fioul_imp_annuel = withBlock.O_Cef_fioul_imp_ch_annuel + withBlock.O_Cef_fioul_imp_ecs_annuel;
            withBlock.O_Cef_bois_imp_annuel = withBlock.O_Cef_bois_imp_ch_annuel + withBlock.O_Cef_bois_imp_ecs_annuel;
            withBlock.O_Cef_reseau_imp_annuel = withBlock.O_Cef_reseau_imp_ch_annuel + withBlock.O_Cef_reseau_imp_fr_annuel + withBlock.O_Cef_reseau_imp_ecs_annuel;
            withBlock.O_Cef_elec_imp_annuel = withBlock.O_Cef_elec_imp_ch_annuel + withBlock.O_Cef_elec_imp_fr_annuel + withBlock.O_Cef_elec_imp_ecs_annuel + withBlock.O_Cef_elec_imp_ecl_annuel + withBlock.O_Cef_elec_imp_auxvent_annuel + withBlock.O_Cef_elec_imp_auxdist_annuel + withBlock.O_Cef_elec_imp_deplacement_annuel;

            withBlock.O_Cef_annuel = withBlock.O_Cef_gaz_imp_annuel + withBlock.O_Cef_fioul_imp_annuel + withBlock.O_Cef_bois_imp_annuel + withBlock.O_Cef_reseau_imp_annuel + withBlock.O_Cef_elec_imp_annuel;

            // Each carrier total is multiplied by its m_Coef_EP factor and the products are
            // summed. The split by usage plays no part here.
            withBlock.O_Cep_annuel =
                withBlock.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Gaz) +
                withBlock.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Fioul) +
                withBlock.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Bois) +
                withBlock.O_Cef_reseau_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture) +
                withBlock.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);
            // This uses the same weighting with the m_Coef_EP_nr factors, with one difference. The
            // network's heating and hot-water parts are first scaled by 1 - O_RatENR_rdch, while
            // its cooling part is not. For example, 10 of network heating with a ratio of 0.4
            // counts as 6 before weighting.
            withBlock.O_Cep_nr_annuel =
                withBlock.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Gaz) +
                withBlock.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Fioul) +
                withBlock.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Bois) +
                withBlock.O_Cef_reseau_imp_ch_annuel * (1 - aRT_Data_Sortie_Zone_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Reseau_de_fourniture) +
                withBlock.O_Cef_reseau_imp_ecs_annuel * (1 - aRT_Data_Sortie_Zone_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Reseau_de_fourniture) +
                withBlock.O_Cef_reseau_imp_fr_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Reseau_de_fourniture) +
                withBlock.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Electricite);

            // TAC annuels
            double Eprod = withBlock.O_Eef_Prod_PV_annuel + withBlock.O_Eef_Prod_Coge_annuel;
            // Each TAC ratio is computed only when its divisor is positive; otherwise the field
            // keeps its prior value. For example, production 2.5 with 1.0 exported gives 100 × (1
            // - 0.4) = 60.
            if (Eprod > 0)
            {
                withBlock.O_TAC_elec_annuel = 100 * (1 - withBlock.O_Eef_Elec_Exportee_annuel / Eprod);
            }
            if (withBlock.O_Eef_Prod_PV_annuel > 0)
            {
                // The PV percentage is PV_AC over PV production. For example, 1.2 over 2.0 gives
                // 60.
                withBlock.O_TAC_elec_PV_annuel = 100 * withBlock.O_Eef_Prod_PV_AC_annuel / withBlock.O_Eef_Prod_PV_annuel;
            }
            if (withBlock.O_Eef_Prod_Coge_annuel > 0)
            {
                withBlock.O_TAC_elec_Coge_annuel = 100 * withBlock.O_Eef_Prod_Coge_AC_annuel / withBlock.O_Eef_Prod_Coge_annuel;
            }

            // This is the group-to-zone area ratio. For example, group SREF 200 and zone SREF 100
            // give 2. The group B values are multiplied by it and added onto the zone's own B
            // fields, which must already hold the zone part or zero.
            double ratioSref = aRTData_Sortie_Groupe_C.O_SREF / aRT_Data_Sortie_Zone_C.O_SREF;
            for (int mois = 0; mois <= 11; mois++)
            {
                withBlock.O_B_Ecs_mois[mois].Valeur += aRTData_Sortie_Groupe_C.O_B_Ecs_mois[mois].Valeur * ratioSref;
                withBlock.O_B_Ch_mois[mois].Valeur += aRTData_Sortie_Groupe_C.O_B_Ch_mois[mois].Valeur * ratioSref;
                withBlock.O_B_Fr_mois[mois].Valeur += aRTData_Sortie_Groupe_C.O_B_Fr_mois[mois].Valeur * ratioSref;
            }
            // The annual B figures are scaled the same way rather than summed again from the
            // scaled months.
            withBlock.O_B_Ecs_annuel += aRTData_Sortie_Groupe_C.O_B_Ecs_annuel * ratioSref;
            withBlock.O_B_Ch_annuel += aRTData_Sortie_Groupe_C.O_B_Ch_annuel * ratioSref;
            withBlock.O_B_Fr_annuel += aRTData_Sortie_Groupe_C.O_B_Fr_annuel * ratioSref;

            // The loop runs over the RT output collection but indexes the COMETH collection at the
            // same position. Both must therefore list the ventilation units in the same order, and
            // the COMETH one must be at least as long.
            for (int i = 0; i < aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Count; i++)
            {
                // Each output gets the mean of its per-step Taux_AN series. An entry of neither
                // checked type leaves Taux_AN unchanged.
                if (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] is COMETH_Data_Sortie_Ventilation_Mecanique)
                    aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN = (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] as COMETH_Data_Sortie_Ventilation_Mecanique).Taux_AN.Average();
                if (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                    aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN = (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] as COMETH_Data_Sortie_Ventilation_Naturelle_Hybride).Taux_AN.Average();
            }
        }
    }
}
