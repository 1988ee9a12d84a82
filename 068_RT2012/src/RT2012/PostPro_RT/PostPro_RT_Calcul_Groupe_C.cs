/*
 * Turns the per-step simulation outputs of a building group into monthly and yearly energy figures
 * divided by the group's O_Shon_RT area. Post_Traitement_Horaire reads the current month and step
 * from Cadenceur and adds that step's needs, final energy and primary energy into accumulator
 * fields on the RT_Data_Sortie_Groupe_C object. Post_Traitement_Final then divides the
 * accumulators that are still raw by 1000 times O_Shon_RT, derives primary energy for lighting,
 * auxiliaries and each carrier through m_Coef_EP, and sums the months into yearly totals. The two
 * methods keep no state of their own and share everything through the output object's fields. The
 * final pass therefore has to follow the last step call, and running it again would divide and add
 * a second time.
 */
using System;
using System.Linq;

using COMETH;
using COMETH.Moteur;
using COMETH.Data.Sortie;
using COMETH.Moteur.Constantes;
using RT2012.Sortie.RT_Data_Sortie_C;
using COMETH.Data.Sortie.Bat.Data_Groupe;

using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Interfaces_Extension.Enums;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Neither method keeps fields of its own; both work only on the two objects passed in and read
    /// the step clock through Cadenceur.
    /// </summary>
    class PostPro_RT_Calcul_Groupe_C : COMETH_Objet
    {
        /// <summary>
        /// Adds one step's values into the current month's slots and into the yearly per-function,
        /// per-carrier counters. Nothing is reset here, so every total also includes whatever the
        /// fields held before the first call.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C,
                                            COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // IMOIS is one-based, and subtracting 1 gives the slot index. Month 1 maps to slot 0
            // and month 12 to slot 11, which matches the 0..11 loop in Post_Traitement_Final.
            int Mois = (int)Cadenceur.IMOIS.Valeur - 1;
            // Every read below uses this one index, so all the figures added in one call belong to
            // the same step.
            int i_T_Simul = Cadenceur.T_Simul.Valeur;

            #region Q
            // Lighting final energy is added raw here and is divided by the area only in
            // Post_Traitement_Final. The need fields below are divided at every step instead, and
            // both routes give the same per-area total.
            aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[Mois].Valeur += aData_Sortie_Groupe.O_W_Ecl_Horaire[i_T_Simul];
            // Needs are divided by 1000 × O_Shon_RT at each step, so the monthly need slots are
            // already scaled and the final pass only sums them. With O_Shon_RT = 200, a step value
            // of 4000 adds 4000 / 200000 = 0.02.
            aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[Mois].Valeur += aData_Sortie_Groupe.O_B_Qw_bruts_Horaire[i_T_Simul] / (aRT_Data_Sortie_Groupe_C.O_Shon_RT * 1000);
            aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[Mois].Valeur += aData_Sortie_Groupe.O_B_Ch_Horaire[i_T_Simul] / (aRT_Data_Sortie_Groupe_C.O_Shon_RT * 1000);
            aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[Mois].Valeur += aData_Sortie_Groupe.O_B_Fr_Horaire[i_T_Simul] / (aRT_Data_Sortie_Groupe_C.O_Shon_RT * 1000);
            // The same lighting series feeds O_Cef_ecl_mois, which stays raw, and O_B_Ecl_mois,
            // which is scaled right away.
            aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[Mois].Valeur += aData_Sortie_Groupe.O_W_Ecl_Horaire[i_T_Simul] / (aRT_Data_Sortie_Groupe_C.O_Shon_RT * 1000);

            // Auxiliary electricity comes from the per-step O_Welec_Cons table, indexed by
            // consumption post. Ventilation and distribution go to separate monthly slots and stay
            // raw until the final pass.
            aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[Mois].Valeur += aData_Sortie_Groupe.O_Welec_Cons[i_T_Simul][RT_TypesPosteConsommation.AuxVentilation];
            aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[Mois].Valeur += aData_Sortie_Groupe.O_Welec_Cons[i_T_Simul][RT_TypesPosteConsommation.AuxDistribution];

            // Yearly primary energy is split here by function and carrier: Chauffage,
            // Refroidissement and ECS, each paired with Gaz, Fioul, Charbon, Bois, Electricite and
            // Reseau_de_fourniture, for eighteen fields in all. These stay raw and are divided by
            // the area once in Post_Traitement_Final.
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_gaz_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_gaz_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_fioul_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_fioul_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_charbon_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_charbon_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_bois_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_bois_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_bois_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_elec_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_elec_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_elec_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];

            // The same eighteen pairings are kept for final energy, read from O_Q_Cef instead of
            // O_Q_Cep, and are also left raw for the final pass.
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_charbon_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_charbon_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_charbon_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];


            // The monthly totals per function sum over every value that E_Id_En_Gen defines, not
            // just the six named above. An extra member of that enum would therefore reach these
            // monthly slots but not the pairwise yearly fields.
            foreach (var v_Id_En_Gen in Enum.GetValues(typeof(E_Id_En_Gen)).Cast<E_Id_En_Gen>())
            {
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[Mois].Valeur += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Chauffage, v_Id_En_Gen];
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[Mois].Valeur += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.Refroidissement, v_Id_En_Gen];
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[Mois].Valeur += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][E_Fonction_Generateur.ECS, v_Id_En_Gen];

                // The primary monthly totals use the same sum. The final pass divides them by the
                // area and then adds them into O_Cep_ch_annuel, O_Cep_fr_annuel and
                // O_Cep_ecs_annuel.
                aRT_Data_Sortie_Groupe_C.O_Cep_ch_mois[Mois].Valeur += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Chauffage, v_Id_En_Gen];
                aRT_Data_Sortie_Groupe_C.O_Cep_fr_mois[Mois].Valeur += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.Refroidissement, v_Id_En_Gen];
                aRT_Data_Sortie_Groupe_C.O_Cep_ecs_mois[Mois].Valeur += aData_Sortie_Groupe.O_Q_Cep[i_T_Simul][E_Fonction_Generateur.ECS, v_Id_En_Gen];
            }
            // The yearly totals per carrier sum over every E_Fonction_Generateur value, which can
            // reach beyond the three functions listed above. Only final energy is gathered here,
            // because the final pass derives primary energy per carrier from these totals with
            // m_Coef_EP.
            foreach (var v_Fonction_Generateur in Enum.GetValues(typeof(E_Fonction_Generateur)).Cast<E_Fonction_Generateur>())
            {
                aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][v_Fonction_Generateur, E_Id_En_Gen.Gaz];
                aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][v_Fonction_Generateur, E_Id_En_Gen.Fioul];
                aRT_Data_Sortie_Groupe_C.O_Cef_charbon_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][v_Fonction_Generateur, E_Id_En_Gen.Charbon];
                aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][v_Fonction_Generateur, E_Id_En_Gen.Bois];
                // This electricity total holds only what O_Q_Cef reports. The final pass adds the
                // scaled lighting and auxiliary sum on top of it.
                aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][v_Fonction_Generateur, E_Id_En_Gen.Electricite];
                aRT_Data_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel += aData_Sortie_Groupe.O_Q_Cef[i_T_Simul][v_Fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture];
            }
            #endregion
        }
        /// <summary>
        /// Converts the raw accumulators to per-area values, derives primary energy where only
        /// final energy was collected, and builds the yearly totals. A second call would divide the
        /// already scaled fields again and add the months into the yearly fields again.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Groupe_C aRT_Data_Sortie_Groupe_C,
                                          COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // Shon_RT is a double, so a zero area gives infinity or NaN in every divided field
            // rather than an exception.
            double Shon_RT = aRT_Data_Sortie_Groupe_C.O_Shon_RT;
            // This divisor is computed once and shared by every division here. It equals the 1000
            // × O_Shon_RT divisor applied per step to the need fields, so all outputs end on the
            // same per-area scale.
            double Shon_RT_x1000 = 1000 * Shon_RT;
            // Collects the twelve scaled monthly values of lighting, ventilation and distribution
            // final energy, and holds no ECS term. It is added to the yearly electricity total
            // after the loop.
            double Somme_Cef_ecl_ecs_auxv_auxs_elec_annuel = 0;

            // Each month is scaled first and then added to the yearly fields, so the yearly values
            // take the per-area scale. The yearly fields are added to rather than assigned, so
            // they also keep whatever they held before this call.
            for (int Mois = 0; Mois < 12; Mois++)
            {
                #region Cef
                #region Conversion de l'energie mensuel 
                // Divides the raw monthly final-energy slots in place, so from here on they hold
                // per-area values. For example, 150000 collected for heating with O_Shon_RT = 100
                // becomes 150000 / 100000 = 1.5.
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[Mois].Valeur /= Shon_RT_x1000;

                // Uses the values just scaled, so the running sum is already per area and joins
                // O_Cef_elec_annuel without a further division.
                Somme_Cef_ecl_ecs_auxv_auxs_elec_annuel +=
                    aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[Mois].Valeur +
                    aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[Mois].Valeur +
                    aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[Mois].Valeur;
                #endregion
                #endregion
                #region Cep
                // Only the Chauffage, Refroidissement and ECS primary months were accumulated. The
                // primary months for lighting and the auxiliaries are not divided; they are
                // computed next from their scaled final energy.
                aRT_Data_Sortie_Groupe_C.O_Cep_ch_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cep_fr_mois[Mois].Valeur /= Shon_RT_x1000;
                aRT_Data_Sortie_Groupe_C.O_Cep_ecs_mois[Mois].Valeur /= Shon_RT_x1000;

                // Primary energy for lighting and the auxiliaries is the scaled final energy times
                // the electricity coefficient from m_Coef_EP. These slots are assigned, not added
                // to, so any earlier content is replaced. This step has to follow the division
                // above, or the result would stay unscaled.
                aRT_Data_Sortie_Groupe_C.O_Cep_ecl_mois[Mois].Valeur = aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[Mois].Valeur * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_mois[Mois].Valeur = aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[Mois].Valeur * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_mois[Mois].Valeur = aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[Mois].Valeur * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);

                // These are the yearly primary totals per use, summed from the scaled months, and
                // the six of them feed O_Cep_annuel after the loop.
                aRT_Data_Sortie_Groupe_C.O_Cep_ch_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_ch_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_fr_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_fr_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_ecs_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_ecs_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_ecl_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_ecl_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_annuel += aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_mois[Mois].Valeur;

                // These are the yearly final totals per use, also summed from the scaled months,
                // and they feed O_Cef_annuel.
                aRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ch_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_fr_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecs_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_ecl_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel += aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_mois[Mois].Valeur;
                #endregion

                #region besoin
                // The need months were already divided by the area at each step, so here they are
                // only summed.
                aRT_Data_Sortie_Groupe_C.O_B_Ecs_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecs_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_B_Ch_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ch_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_B_Fr_annuel += aRT_Data_Sortie_Groupe_C.O_B_Fr_mois[Mois].Valeur;
                aRT_Data_Sortie_Groupe_C.O_B_Ecl_annuel += aRT_Data_Sortie_Groupe_C.O_B_Ecl_mois[Mois].Valeur;
                #endregion
            }
            // Lighting and auxiliary primary energy was derived with the electricity coefficient
            // alone, so their yearly electric figures are copies of the per-use totals.
            aRT_Data_Sortie_Groupe_C.O_Cep_ecl_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecl_annuel;
            aRT_Data_Sortie_Groupe_C.O_Cep_auxv_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel;
            aRT_Data_Sortie_Groupe_C.O_Cep_auxs_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_annuel;

            // The per-carrier yearly final totals were collected straight into yearly fields, so
            // they are divided here, outside the month loop.
            aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_charbon_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel /= Shon_RT_x1000;
            // Only the O_Q_Cef part of the electricity total is divided, because the lighting and
            // auxiliary sum is already per area. For example, 300000 raw with O_Shon_RT = 100
            // gives 3.0, and adding a sum of 0.8 gives 3.8.
            aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel = (aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel / Shon_RT_x1000) + Somme_Cef_ecl_ecs_auxv_auxs_elec_annuel;
            aRT_Data_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel /= Shon_RT_x1000;

            #region CEP et conso détaillées par comptage
            // The eighteen per-function, per-carrier primary fields were collected raw at each
            // step, and they are brought to the per-area scale in the same way.
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_gaz_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_gaz_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_gaz_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_fioul_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_fioul_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_fioul_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_charbon_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_charbon_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_charbon_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_bois_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_bois_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_bois_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_elec_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_elec_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_elec_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel / Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel / Shon_RT_x1000;

            // Primary energy per carrier is derived from the scaled final energy with m_Coef_EP,
            // not from the O_Q_Cep pairings. O_Cep_elec_annuel therefore includes lighting and the
            // auxiliaries through O_Cef_elec_annuel. These lines have to follow the divisions
            // above.
            aRT_Data_Sortie_Groupe_C.O_Cep_gaz_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_gaz_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Gaz);
            aRT_Data_Sortie_Groupe_C.O_Cep_fioul_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_fioul_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Fioul);
            aRT_Data_Sortie_Groupe_C.O_Cep_charbon_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_charbon_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Charbon);
            aRT_Data_Sortie_Groupe_C.O_Cep_bois_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_bois_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Bois);
            aRT_Data_Sortie_Groupe_C.O_Cep_elec_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_elec_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
            aRT_Data_Sortie_Groupe_C.O_Cep_reseau_chaleur_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_reseau_chaleur_annuel * COMETH.Moteur.Constantes.COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture);

            // The total primary figure sums the six per-use yearly totals from the month loop, not
            // the per-carrier fields. The two routes are computed separately, and O_Cep_annuel
            // takes this one.
            aRT_Data_Sortie_Groupe_C.O_Cep_annuel = aRT_Data_Sortie_Groupe_C.O_Cep_ch_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cep_fr_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cep_ecs_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cep_aux_ventilateur_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cep_aux_distribution_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cep_ecl_annuel;

            // idem pour cef
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_gaz_annuel /= Shon_RT_x1000;
            // Like the primary pairings, the final-energy pairings were collected raw, and each is
            // divided once here. None of them enters O_Cef_annuel or the per-carrier totals.
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_gaz_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_gaz_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_fioul_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_fioul_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_fioul_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_charbon_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_charbon_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_charbon_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_bois_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_bois_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_bois_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_elec_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_elec_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_elec_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ch_reseau_chaleur_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_fr_reseau_chaleur_annuel /= Shon_RT_x1000;
            aRT_Data_Sortie_Groupe_C.O_Cef_ecs_reseau_chaleur_annuel /= Shon_RT_x1000;

            // The total final figure is built like O_Cep_annuel, from the six per-use yearly
            // totals summed over the scaled months.
            aRT_Data_Sortie_Groupe_C.O_Cef_annuel = aRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cef_aux_ventilateur_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cef_aux_distribution_annuel +
                                                    aRT_Data_Sortie_Groupe_C.O_Cef_ecl_annuel;
            #endregion
        }    
    }
}
