/*
 * Collects one zone's energy results into monthly and annual figures. Post_Traitement_Horaire adds
 * one simulation step's final energy, split by carrier and end use, to the bucket for the current
 * month, plus the electricity produced and self-consumed. Post_Traitement_Final then divides each
 * monthly sum by 1000 times the zone's O_SREF and adds it to the annual totals. It also derives
 * exported electricity and per-use, per-carrier and overall totals, primary energy (Cep, Cep_nr)
 * and self-consumption rates. Last, it adds the group's needs scaled by surface and copies each
 * ventilation's mean air-change rate. All state lives in the RT_Data_Sortie_Zone_C passed in. The
 * hourly calls must come before Final, and Final must run once, because it divides the monthly
 * values in place and adds to the annual fields.
 */
using System.ComponentModel.Composition;
using System.Linq;

using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Moteur;
using COMETH.Moteur.Simple_Run_Utilities;
using GARTARA.CSV;

using RentaRo_Lib;

using RE2020.Extensions;
using RE2020.Extensions.Interfaces_Extension.Enums;
using RE2020.Moteur_RT;
using RE2020.Sortie.RT_Data_Sortie_C;

namespace RE2020.PostPro_RT
{
    /// <summary>
    /// Has no fields of its own; both methods read and write only the output objects passed in,
    /// plus the Cadenceur step counters.
    /// </summary>
    internal class PostPro_RT_Calcul_Zone_C
         : COMETH_Objet

    {

        /// <summary>
        /// Adds one time step's values to the monthly accumulators. Only addition is done here;
        /// scaling to the reference surface is left to Post_Traitement_Final.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C,
                                             COMETH_Data_Sortie_Zone aData_Sortie_Zone)
        {
            // IMOIS is 1-based and the monthly arrays are 0-based. For example, IMOIS = 3 writes
            // into index 2, so a value of 0 or 13 would fall outside the 12 buckets.
            int t_Mois = Cadenceur.IMOIS.Valeur - 1;
            // The current simulation step selects this step's entry in each per-step series of the
            // zone output.
            int t_Simul = Cadenceur.T_Simul.Valeur;

            // Cef gaz imp
            aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ch_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
            // Gas and network carry a cooling bucket taken from the Refroidissement row of
            // O_Q_Cef, next to their heating and ECS buckets.
            aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_fr_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
            aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ecs_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];


            // Cef fioul imp
            aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ch_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
            // Fuel oil, and wood below, have only heating and ECS buckets, so any cooling entry
            // for these carriers in O_Q_Cef is not collected.
            aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ecs_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];


            // Cef bois imp
            aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ch_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
            // Wood heating and ECS are read from the same O_Q_Cef table, using the Bois column.
            aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ecs_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];


            // Cef reseau imp
            aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.ReseauDeChaleur];
            // The network cooling share is read from the ReseauDeChaleur column of O_Q_Cef, the
            // same column as network heating and ECS.
            aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.ReseauDeChaleur];
            aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Q_Cef[t_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.ReseauDeChaleur];

            // Cef elec
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ch_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.Chauffage];
            // Electricity does not come from O_Q_Cef but from O_W_elec_imp, which is keyed by
            // consumption post and so also covers lighting, auxiliaries, Deplacements and
            // Mobilier.
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.Froid];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecs_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.ECS];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecl_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.Eclairage];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxvent_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.AuxVentilateurs];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxdist_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.AuxDistribution];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_deplacement_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.Deplacements];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_mobilier_mois[t_Mois].Valeur += aData_Sortie_Zone.O_W_elec_imp[t_Simul][RT_TypesPosteConsommation.Mobilier];

            // A second set of eight electricity buckets is filled from O_Welec_Cons, with the same
            // posts, and kept apart from the imported series above.
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ch_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.Chauffage];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_fr_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.Froid];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecs_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.ECS];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecl_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.Eclairage];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxvent_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.AuxVentilateurs];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxdist_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.AuxDistribution];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_deplacement_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.Deplacements];
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_mobilier_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Welec_Cons[t_Simul][RT_TypesPosteConsommation.Mobilier];

            // Eef prod
            aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Eelec_Prod_PV[t_Simul];
            // Cogeneration output is summed on its own, next to PV, so the final step can compute
            // separate rates for each source.
            aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Eelec_Prod_Coge[t_Simul];
            // The _AC series are summed next to total production. Final subtracts them from
            // production to get exported electricity.
            aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Eelec_Prod_PV_AC[t_Simul];
            aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_mois[t_Mois].Valeur += aData_Sortie_Zone.O_Eelec_Prod_Coge_AC[t_Simul];
        }

        /// <summary>
        /// Runs after every step has been added. It normalises the months, builds the annual and
        /// derived totals, and then takes its share of the group results. aRTData_Sortie_Groupe_C
        /// supplies the group O_SREF, the fictive cooling forfait and the needs.
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C,
                                          COMETH_Data_Sortie_Zone aData_Sortie_Zone_C,
                                          RT_Data_Sortie_Groupe_C aRTData_Sortie_Groupe_C)
        {
            // Each monthly sum is divided by 1000 × O_SREF. For example, a sum of 250000 with
            // O_SREF = 50 gives t_SREF = 50000 and a stored value of 5. If O_SREF is 0, the double
            // divisions give infinity or NaN rather than throwing.
            double t_SREF = 1e3 * aRT_Data_Sortie_Zone_C.O_SREF;

            // Each month is normalised first and then added to the annual fields in the same pass,
            // so every annual total is a sum of already scaled values. The annual fields are
            // increased with +=, so they must start at zero.
            for (int t = 0; t < 12; t++)
            {
                // cef 
                aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ch_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_fr_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ecs_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ch_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ecs_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ch_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ecs_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ch_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecs_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecl_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxvent_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxdist_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_deplacement_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_mobilier_mois[t].Valeur /= t_SREF;

                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ch_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_fr_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecs_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecl_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxvent_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxdist_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_deplacement_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_mobilier_mois[t].Valeur /= t_SREF;

                // Eef prod
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_mois[t].Valeur /= t_SREF;
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_mois[t].Valeur /= t_SREF;

                aRT_Data_Sortie_Zone_C.O_Eef_Elec_Exportee_mois[t].Valeur /= t_SREF;

                // Cef gaz imp
                aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ch_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_fr_annuel += aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_fr_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ecs_mois[t].Valeur;

                // Cef fioul imp
                aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ch_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ecs_mois[t].Valeur;

                // Cef bois imp
                aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ch_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ecs_mois[t].Valeur;

                // Cef reseau imp
                aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_annuel += aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_mois[t].Valeur;

                // Cef elec
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ch_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecs_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecl_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecl_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxvent_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxvent_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxdist_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxdist_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_deplacement_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_deplacement_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_mobilier_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_mobilier_mois[t].Valeur;

                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ch_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ch_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_fr_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_fr_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecs_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecs_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecl_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_ecl_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxvent_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxvent_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxdist_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_auxdist_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_deplacement_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_deplacement_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_mobilier_annuel += aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_mobilier_mois[t].Valeur;

                // Eef prod
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_annuel += aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_annuel += aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_annuel += aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_mois[t].Valeur;
                aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_annuel += aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_mois[t].Valeur;

                // Exported electricity is total production minus the self-consumed parts, from the
                // already scaled values. For example, PV 10, Coge 0 and PV_AC 7 give 3. This
                // assignment replaces whatever the month held before.
                aRT_Data_Sortie_Zone_C.O_Eef_Elec_Exportee_mois[t].Valeur = aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_mois[t].Valeur
                                                                        + aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_mois[t].Valeur
                                                                        - (aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_mois[t].Valeur
                                                                        + aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_mois[t].Valeur);
                // The annual export is the sum of the twelve monthly exports just computed.
                aRT_Data_Sortie_Zone_C.O_Eef_Elec_Exportee_annuel += aRT_Data_Sortie_Zone_C.O_Eef_Elec_Exportee_mois[t].Valeur;
            }


            // Elec Cons
            aRT_Data_Sortie_Zone_C.O_Cef_elec_cons_fr_annuel += aRTData_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive
                                                          * aRTData_Sortie_Groupe_C.O_SREF
                                                          / aRT_Data_Sortie_Zone_C.O_SREF;

            // cef imp fr elec
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_annuel += aRTData_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive
                                                          * aRTData_Sortie_Groupe_C.O_SREF
                                                          / aRT_Data_Sortie_Zone_C.O_SREF;

            // Cef imp annuel
            aRT_Data_Sortie_Zone_C.O_Cef_imp_ch_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ch_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ch_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ch_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ch_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_annuel;

            // The cooling total covers gas, electricity and network only. Its electricity part
            // already holds the group's fictive cooling forfait, added just above and scaled by
            // group O_SREF over zone O_SREF. For example, a forfait of 2 with group 200 and zone
            // 50 adds 8.
            aRT_Data_Sortie_Zone_C.O_Cef_imp_fr_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_fr_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_annuel;

            // The ECS total adds the same five carriers as the heating total.
            aRT_Data_Sortie_Zone_C.O_Cef_imp_ecs_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ecs_annuel
                                                   + aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ecs_annuel
                                                   + aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ecs_annuel
                                                   + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecs_annuel
                                                   + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_annuel;

            // Lighting, the two auxiliaries, Deplacements and Mobilier are supplied only by
            // electricity, so each per-use total is a copy of its electric annual value.
            aRT_Data_Sortie_Zone_C.O_Cef_imp_ecl_annuel = aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecl_annuel;
            aRT_Data_Sortie_Zone_C.O_Cef_imp_auxvent_annuel = aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxvent_annuel;
            aRT_Data_Sortie_Zone_C.O_Cef_imp_auxdist_annuel = aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxdist_annuel;
            aRT_Data_Sortie_Zone_C.O_Cef_imp_deplacement_annuel = aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_deplacement_annuel;
            aRT_Data_Sortie_Zone_C.O_Cef_imp_mobilier_annuel = aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_mobilier_annuel;



            // The per-carrier totals add up the uses that carrier has a bucket for: three for gas
            // and network, two for fuel oil and wood.
            aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ch_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_fr_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_ecs_annuel;

            // Fuel oil adds only heating and ECS, matching the two buckets filled in the hourly
            // step.
            aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_annuel = aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ch_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_ecs_annuel;

            // Wood likewise adds only heating and ECS.
            aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_annuel = aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ch_annuel
                                                    + aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_ecs_annuel;

            // The network total keeps ch, fr and ecs as separate terms because Cep_nr below treats
            // them differently. Heating and ECS are weighted by (1 - O_RatENR_rdch), while cooling
            // keeps its full value.
            aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_annuel = aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_annuel
                                                      + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_annuel
                                                      + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_annuel;

            // The electricity total adds seven posts and leaves out Mobilier. The Mobilier value
            // still reaches O_Cef_imp_mobilier_annuel, but not O_Cef_annuel, Cep or Cep_nr, which
            // are built from this total.
            aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_annuel = aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ch_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_fr_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecs_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_ecl_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxvent_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_auxdist_annuel
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_deplacement_annuel;

            // Imports totaux
            aRT_Data_Sortie_Zone_C.O_Cef_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_annuel
                                                  + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_annuel;


            // Cep
            aRT_Data_Sortie_Zone_C.O_Cep_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Gaz)
                                              + aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Fioul)
                                              + aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Bois)
                                              + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.ReseauDeChaleur)
                                              + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite);

            // Cepnr
            aRT_Data_Sortie_Zone_C.O_Cep_nr_annuel = aRT_Data_Sortie_Zone_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Gaz)
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Fioul)
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Bois)
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ch_annuel  * (1 - aRT_Data_Sortie_Zone_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.ReseauDeChaleur) 
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_ecs_annuel  * (1 - aRT_Data_Sortie_Zone_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.ReseauDeChaleur) 
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_reseau_imp_fr_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.ReseauDeChaleur)
                                                     + aRT_Data_Sortie_Zone_C.O_Cef_elec_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Electricite);



            // calcul du TAC
            double t_Eef_Prod_PV_Coge_annuel = aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_annuel + aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_annuel;

            // This is the share, in percent, of combined PV and cogeneration output that was not
            // exported. For example, production 10 and export 3 give 100 × (1 − 0.3) = 70. The > 0
            // guard avoids dividing by zero; without production, the field is left as it was.
            if (t_Eef_Prod_PV_Coge_annuel > 0)
                aRT_Data_Sortie_Zone_C.O_TAC_elec_annuel = 100.0 * (1 - (aRT_Data_Sortie_Zone_C.O_Eef_Elec_Exportee_annuel / t_Eef_Prod_PV_Coge_annuel));

            // PV self-consumption rate in percent: PV_AC over PV. For example, 7 over 10 gives 70.
            // It is skipped when there is no PV output.
            if (aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_annuel > 0)
                aRT_Data_Sortie_Zone_C.O_TAC_elec_PV_annuel = 100.0 * aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_AC_annuel / aRT_Data_Sortie_Zone_C.O_Eef_Prod_PV_annuel;

            // Cogeneration self-consumption rate in percent, computed the same way. It is skipped
            // when there is no cogeneration output.
            if (aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_annuel > 0)
                aRT_Data_Sortie_Zone_C.O_TAC_elec_Coge_annuel = 100.0 * aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_AC_annuel / aRT_Data_Sortie_Zone_C.O_Eef_Prod_Coge_annuel;

            // attribution des besoins
            double t_Ratio_SRef = aRTData_Sortie_Groupe_C.O_SREF / aRT_Data_Sortie_Zone_C.O_SREF;

            // Group needs are moved onto the zone by t_Ratio_SRef, group O_SREF over zone O_SREF.
            // For example, group 200 and zone 50 give a ratio of 4, so a group value of 3 adds 12.
            for (int t = 0; t < 12; t++)
            {
                // The group needs are added with += onto whatever the zone already holds, month by
                // month.
                aRT_Data_Sortie_Zone_C.O_B_Ecs_mois[t].Valeur += aRTData_Sortie_Groupe_C.O_B_Ecs_mois[t].Valeur * t_Ratio_SRef;
                aRT_Data_Sortie_Zone_C.O_B_Ch_mois[t].Valeur += aRTData_Sortie_Groupe_C.O_B_Ch_mois[t].Valeur * t_Ratio_SRef;
                aRT_Data_Sortie_Zone_C.O_B_Fr_mois[t].Valeur += aRTData_Sortie_Groupe_C.O_B_Fr_mois[t].Valeur * t_Ratio_SRef;
            }
            // The annual needs are scaled from the group's annual fields directly rather than
            // summed again from the months above.
            aRT_Data_Sortie_Zone_C.O_B_Ecs_annuel += aRTData_Sortie_Groupe_C.O_B_Ecs_annuel * t_Ratio_SRef;
            aRT_Data_Sortie_Zone_C.O_B_Ch_annuel += aRTData_Sortie_Groupe_C.O_B_Ch_annuel * t_Ratio_SRef;
            aRT_Data_Sortie_Zone_C.O_B_Fr_annuel += aRTData_Sortie_Groupe_C.O_B_Fr_annuel * t_Ratio_SRef;


            // The loop runs over the RT ventilation collection but also indexes the COMETH
            // collection with the same i. The two must therefore be in the same order, and the
            // COMETH one must be at least as long. Entries of other types leave Taux_AN unchanged,
            // and each matched entry gets the mean of its Taux_AN series.
            for (int i = 0; i < aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Count; i++)
            {
                // si ventilation mécanique 
                if (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] is COMETH_Data_Sortie_Ventilation_Mecanique)
                    aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN
                        = ((COMETH_Data_Sortie_Ventilation_Mecanique)aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i]).Taux_AN.Average();

                // si ventilation naturelle hybride
                if (aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i] is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                    aRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection[i].Taux_AN
                        = ((COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)aData_Sortie_Zone_C.Data_Ventilation_Mecanique_Sortie_Collection[i]).Taux_AN.Average();

            }

        }

    }
}
