/*
 * Shares the Ch, Ecs and Fr energy requests of a generation-regulation object among its generators
 * under three strategies: proportional sharing ("sans priorité"), cascade and alternation
 * ("alterné"). Each strategy reads a total request (m_Q_req_*_Tot_AR), runs generators through
 * Run_Ch, Run_Ecs or Run_Fr, adds each run's Phi_vc and Qprelec into m_Phi_Vc_Tot and
 * m_Qprelec_Tot, and stores what is left unmet in m_Q_rep_Ch, m_Q_rep_Ecs or m_Q_rep_Fr. The set
 * m_generateurs_en_froid is shared between them: the proportional and cascade Fr methods rebuild
 * it, and the proportional and cascade Ch and Ecs methods skip generators found in it. The three
 * dispatchers call their Ecs delegate first, then Fr, then Ch. Operating temperatures are set by
 * the two Calcul_Temperatures methods, and Ecs distribution values reach storage assemblies
 * through an event.
 */
using System;
using System.Collections.Generic;
using System.Linq;



namespace RE2020.Core.Engine
{
    internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        // méthode
        public void Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_ECS()
        {
            // Prepares the Ecs operating values later sent by the broadcast event: the downstream
            // temperature comes from m_Theta_Wm_Ecs, and the supply, return and volume values are
            // copied from the primary Ecs distribution collection.
            m_Theta_Aval_Ecs = m_Theta_Wm_Ecs;

            m_Theta_Depart_Ecs = m_Dist_Primaire_ECS_Collection.T_depart;
            m_Theta_Retour_Ecs = m_Dist_Primaire_ECS_Collection.T_retour;
            m_V_ef_ECS = m_Dist_Primaire_ECS_Collection.V_ef_ECS;
            // A positive unmet Ecs remainder from the previous step is turned into extra volume, Q
            // / (Rho_Cp * (T_depart - Teau)), and added to the distribution volume; for example Q
            // = 2, Rho_Cp = 0.5 and a 40 degree gap add 2 / 20 = 0.1. A zero or negative remainder
            // leaves the copied volume unchanged.
            if (m_Q_rep_Ecs_h_1 > 0)
            {
                m_V_ef_ECS += m_Q_rep_Ecs_h_1 / (m_Rho_Cp_Eau * (m_Theta_Depart_Ecs - Climat.Teau.Valeur)); // m3.h-1
            }
            // Loop flow and loop reheat values are only copied here; they are used as arguments of
            // Broadcast_Variables_Distribution_ECS_Event.
            m_qv_boucle_e = m_Dist_Primaire_ECS_Collection.qv_boucle_e;
            m_Qw_rechauboucle = m_Dist_Primaire_ECS_Collection.Qw_rechauboucle;
        }

        /// <summary>
        /// Picks the Fr downstream temperature by precedence: constant-mean-temperature management
        /// wins, then a relaunch uses m_Theta_Min_Fr_dp, then a step with no request but an unmet
        /// remainder from the previous step keeps the previous value, and otherwise the
        /// distribution's Min_Theta_moy is used.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Froid()
        {

            if (m_Type_Gest_Fr == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Constante)
            {
                m_Theta_Aval_Fr = m_Theta_Wm_Fr;
            }
            else if (m_Irelance_Fr)
            {
                m_Theta_Aval_Fr = m_Theta_Min_Fr_dp;
            }
            else if (m_Q_req_Fr_Tot_SR == 0 && m_Q_rep_Fr_h_1 > 0)
            {
                m_Theta_Aval_Fr = m_Theta_Aval_Fr_h_1;
            }
            else
            {
                m_Theta_Aval_Fr = m_Dist_Primaire_Froid_Collection.Min_Theta_moy;
            }
            // Stored for the next call; the hold branch above reads this value, so removing this
            // line would make it reuse a stale temperature.
            m_Theta_Aval_Fr_h_1 = m_Theta_Aval_Fr;  
        }

        /// <summary>
        /// Splits the Ch request in proportion to weights; a generator that also serves Ecs weighs
        /// (1 - R_fonctecs) * Rat_Pngen_Ch. Example: ratios 0.6 (Ecs-capable, R_fonctecs 0.5) and
        /// 0.4 give weights 0.3 and 0.4, sum 0.7, so a request of 14 is split 6 and 8.
        /// </summary>
        private void Gestion_Sans_Priorite_Chauffage()
        {
            double Q_req_part = 0.0, Q_rep_part = 0.0, somme_taux_ch = 0.0;

            // Reset before the season test, so when Aut_eff_gen_ch is not 1 no generator runs and
            // the reported Ch remainder is 0.
            m_Q_rep_Ch = 0;

            if (m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                // Generators already marked as in cooling are left out of the weight sum, except
                // COMETH_Generateur_Thermodynamique_Elec_Ambiance, which takes part in both
                // services.
                foreach (int Pos in m_List_Pos_Gen_Ch)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];

                    if (!(m_generateurs_en_froid.Contains(gen)) || gen is COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                        if (gen is IMoteur_Service_ECS)
                            somme_taux_ch += (1 - (gen as IMoteur_Service_ECS).R_fonctecs) * m_Rat_Pngen_Ch[Pos];
                        else
                            somme_taux_ch += m_Rat_Pngen_Ch[Pos];
                }

                // With no weight to share on, nothing runs and the whole request is reported as
                // unmet; this also keeps the division below from using a zero sum.
                if (somme_taux_ch == 0)
                {
                    m_Q_rep_Ch = m_Q_req_Ch_Tot_AR;
                    return;
                }

                foreach (int Pos in m_List_Pos_Gen_Ch)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    Q_req_part = 0.0;
                    Q_rep_part = 0.0;

                    // Shares use the same weights and the same exclusions as the sum, so the
                    // shares of the included generators add up to m_Q_req_Ch_Tot_AR.
                    if (!(m_generateurs_en_froid.Contains(gen)) || gen is COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                        if (gen is IMoteur_Service_ECS)
                            Q_req_part = (1 - (gen as IMoteur_Service_ECS).R_fonctecs) * m_Rat_Pngen_Ch[Pos] * m_Q_req_Ch_Tot_AR / somme_taux_ch;
                        else
                            Q_req_part = m_Rat_Pngen_Ch[Pos] * m_Q_req_Ch_Tot_AR / somme_taux_ch;

                    // Other generators marked as in cooling keep a zero share and add nothing to
                    // the remainder.
                    if (gen is not COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                    {
                        if (!(m_generateurs_en_froid.Contains(gen)))
                        {
                            double RatDepCh = 0.0;
                            if (gen is IMoteur_Service_ECS)
                                RatDepCh = 1 - (gen as IMoteur_Service_ECS).R_fonctecs;
                            else
                                RatDepCh = 1;

                            // A generator whose whole running time goes to Ecs (R_fonctecs of 1 or
                            // more) is not run; its share then counts as met, since Q_rep_part
                            // stays 0.
                            if (RatDepCh > 0)
                            {
                                (gen as IMoteur_Service_Chauffage).Run_Ch(Q_req_part, m_Theta_Aval_Ch, RatDepCh);
                                m_Phi_Vc_Tot += gen.Phi_vc;
                                m_Qprelec_Tot += gen.Qprelec;
                                Q_rep_part = gen.Qrest;
                            }
                        }
                    }
                    else
                    {
                        // An Ambiance generator first uses the heat that its cooling run is
                        // expected to reject, Phi_Rejet_Exp_Ch, which the Fr methods set.
                        COMETH_Generateur_Thermodynamique_Elec_Ambiance PAC_pob = gen as COMETH_Generateur_Thermodynamique_Elec_Ambiance;

                        // It runs in Ch only when its share exceeds that expected reject heat, or
                        // when both are zero. Before running, its Refroidissement consumption is
                        // cleared and its last Phi_vc and Qprelec are taken out of the totals, so
                        // that only the Ch run's values are added.
                        if (Q_req_part > PAC_pob.Phi_Rejet_Exp_Ch || (Q_req_part == 0 && PAC_pob.Phi_Rejet_Exp_Ch == 0))
                        {
                            m_Q_Cef_Gen.Clear(E_Fonction_Generateur.Refroidissement);
                            m_Phi_Vc_Tot -= gen.Phi_vc;
                            m_Qprelec_Tot -= gen.Qprelec;

                            double RatDepCh = 1;

                            (gen as IMoteur_Service_Chauffage).Run_Ch(Q_req_part, m_Theta_Aval_Ch, RatDepCh);
                            m_Phi_Vc_Tot += gen.Phi_vc;
                            m_Qprelec_Tot += gen.Qprelec;
                            // After the Ch run, the reject heat is reduced by what the cooling
                            // sub-generator supplied.
                            PAC_pob.Phi_Rejet -= PAC_pob.Generateur_Thermo_Refroidissement.Q_fou;

                            Q_rep_part = gen.Qrest;
                        }
                        else
                        {
                            // Here the share is no larger than the expected reject heat, so it is
                            // treated as fully met and charged to Phi_Rejet; for example a share
                            // of 3 against an expected 5 lowers Phi_Rejet by 3 and adds 0 to the
                            // remainder.
                            Q_rep_part = 0;
                            PAC_pob.Phi_Rejet -= Q_req_part;
                        }
                    }

                    m_Q_rep_Ch += Q_rep_part;
                }
            }
        }

        // méthode
        private void Gestion_Sans_Priorite_Ecs()
        {
            // Splits the Ecs request in proportion to Rat_Pngen_Ecs among generators not in
            // cooling whose IdGnr_ecs_saisonnier is 1.
            double Q_req_part = 0.0, somme_taux_ecs = 0.0;
            // Stays 0 when Id_encl_e is not 1, because that branch runs no generator.
            m_Q_rep_Ecs = 0;

            // Collection des emplacements communs priorité chauffage et ECS au grand air
            if (m_Dist_Primaire_ECS_Collection.Id_encl_e == 1)
            {
                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    // The storage assemblies' Id_encl_e flag is aligned here with the
                    // distribution's flag, in both branches.
                    if (gen is COMETH_Assemblage_Ballon)
                        (gen as COMETH_Assemblage_Ballon).Id_encl_e = 1; // Règle ici car on ne l'avait pas règlé dans Calcul_energie_Ecs
                    if (!(m_generateurs_en_froid.Contains(gen)))
                        if ((gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1)
                            somme_taux_ecs += m_Rat_Pngen_Ecs[Pos];
                }

                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    Q_req_part = 0;

                    if (!(m_generateurs_en_froid.Contains(gen)))
                    {
                        // Shares are also computed for generators with IdGnr_ecs_saisonnier other
                        // than 1, but those fail both run conditions below, which each require
                        // that flag to be 1.
                        Q_req_part = m_Rat_Pngen_Ecs[Pos] * m_Q_req_Ecs_Tot_AR / somme_taux_ecs;
                        // Read as (share > 0 and seasonal flag 1) or (IdEcs_Seul 1 and seasonal
                        // flag 1): a generator set to Ecs only runs even with a zero share.
                        if (Q_req_part > 0 && (gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1 ||
                            ((gen as IMoteur_Service_ECS).IdEcs_Seul == 1 && (gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1))
                        {
                            double RatDepEcs = 1;
                            (gen as IMoteur_Service_ECS).Run_Ecs(Q_req_part, m_Theta_Aval_Ecs, RatDepEcs);
                            m_Phi_Vc_Tot += gen.Phi_vc;
                            m_Qprelec_Tot += gen.Qprelec;
                        }
                    }
                    // Qrest is added for every generator in the list, including those not run in
                    // this call, so it holds whatever the generator last reported.
                    m_Q_rep_Ecs += gen.Qrest;
                }
            }
            else
            {
                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Service_ECS gen = m_Generateur_Collection[Pos] as IMoteur_Service_ECS;
                    // Collection des emplacements communs priorité chauffage et Ecs
                    if (gen is COMETH_Assemblage_Ballon)
                        (gen as COMETH_Assemblage_Ballon).Id_encl_e = 0; // Règle ici car on ne l'avait pas règlé dans Calcul_energie_Ecs
                }
            }
        }

        // méthode
        private void Gestion_Sans_Priorite_Refroidissement()
        {
            // Reset first, so the Fr remainder is 0 when Aut_eff_gen_fr is not 1.
            m_Q_rep_Fr = 0;

            double Q_req_part = 0.0, somme_taux_fr = 0.0;

            if (m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                // All Fr generators are taken out of the cooling set first, so membership reflects
                // this call only and is re-added below for those with a positive share.
                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    m_generateurs_en_froid.Remove(gen);
                }

                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    somme_taux_fr += m_Rat_Pngen_Fr[Pos];
                }

                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    // Proportional share; for example ratios 1 and 3 with a request of 8 give
                    // shares 2 and 6.
                    Q_req_part = m_Rat_Pngen_Fr[Pos] * m_Q_req_Fr_Tot_AR / somme_taux_fr;
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    // A generator providing both Chauffage_et_Refroidissement with a zero share is
                    // skipped while the Ch season flag is 1, so it is not run in Fr and is left
                    // out of the cooling set; every other generator runs.
                    if (Q_req_part > 0 || gen.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || m_Saison_Generation.Aut_eff_gen_ch != 1)
                    {
                        double RatDepFr = 0.0;
                        // For a triple-service generator that spends time on Ecs, the Fr fraction
                        // is 1 - R_fonctecs - Rat_TempsdeBasculement_Fr, floored at 0: 0.3 and 0.1
                        // give 0.6, while 0.8 and 0.3 give -0.1, which becomes 0.
                        if (gen is IMoteur_Generateur_Thermodynamique_Triple_service)
                        {
                            // Rat_TempsdeBasculement_Fr est le rat de temps du cycle qui doit refroider
                            if ((gen as IMoteur_Service_ECS).R_fonctecs > 0)
                            {
                                RatDepFr = 1 - (gen as IMoteur_Service_ECS).R_fonctecs - (gen as IMoteur_Generateur_Thermodynamique_Triple_service).Rat_TempsdeBasculement_Fr;
                            }
                            else
                            {
                                RatDepFr = 1;
                            }
                            RatDepFr = RatDepFr < 0 ? 0 : RatDepFr;
                        }
                        else
                        {
                            RatDepFr = 1;
                        }

                        // Only a positive share marks the generator as in cooling, which removes
                        // it from the Ch and Ecs sharing in the proportional and cascade methods.
                        if (Q_req_part > 0)
                        {
                            m_generateurs_en_froid.Add(gen);
                            (gen as IMoteur_Service_Refroidissement).Id_Refroidi = 1;
                        }


                        double qfou = (gen as IMoteur_Service_Refroidissement).Run_Fr(Q_req_part, m_Theta_Aval_Fr, RatDepFr);

                        // Expected reject heat for an Ambiance generator is the cooling supplied
                        // plus Q_cons * Ret_Gnr; the Ch methods compare their share against it.
                        if (gen is COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                            (gen as COMETH_Generateur_Thermodynamique_Elec_Ambiance).Phi_Rejet_Exp_Ch = qfou + gen.Q_cons * (gen as COMETH_Generateur_Thermodynamique_Elec_Ambiance).Ret_Gnr;

                        m_Phi_Vc_Tot += gen.Phi_vc;
                        m_Qprelec_Tot += gen.Qprelec;
                    }
                    // Qrest is summed for every generator in the list, including skipped ones.
                    m_Q_rep_Fr += gen.Qrest;
                }

            }
        }

        // méthode
        private void Gestion_Sans_Priorite_Sans_Generateur()
        {

        }

        /// <summary>
        /// Gestion "sans priorité" / Prise en compte des 3 services
        /// </summary>
        private void Gestion_Sans_Priorite_Fonctionnement_Generateur()
        {
            // Each step goes through a delegate field, so the Ecs, Fr and Ch handlers called here
            // are chosen elsewhere; the order is Ecs, then Fr, then Ch.
            m_Gestion_Sans_Priorite_Avec_Sans_Ecs();
            m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement();
            m_Gestion_Sans_Priorite_Avec_Sans_Chauffage();
        }

        // méthode
        // Gestion en cascade de l'utilisation des générateurs
        private void Gestion_Cascade_Refroidissement()
        {
            // In a cascade the first generator receives the whole request and each later generator
            // receives the remainder (Qrest) left by the one before it.
            double Q_req_part = 0.0, Q_rep_part = 0.0;
            double nb_gnr = 1;
            // Ends up holding the value returned by the last Run_Fr of this call, and stays 0 if
            // none ran.
            m_Q_fou_gnr_fr = 0.0;

            Q_req_part = m_Q_req_Fr_Tot_AR;
            Q_rep_part = m_Q_req_Fr_Tot_AR;

            if (m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    // The cooling set is rebuilt for the Fr generators, as in the proportional
                    // method.
                    m_generateurs_en_froid.Remove(gen);
                }

                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    // Same skip rule as the proportional method; note that a request already fully
                    // met upstream leaves Q_req_part at 0, so later dual-service generators are
                    // skipped in the Ch season.
                    if (Q_req_part > 0 || gen.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || m_Saison_Generation.Aut_eff_gen_ch != 1)
                    {
                        double RatDepFr = 0.0;
                        if (gen is IMoteur_Generateur_Thermodynamique_Triple_service)
                        {
                            if ((gen as IMoteur_Service_ECS).R_fonctecs > 0)
                            {
                                RatDepFr = 1 - (gen as IMoteur_Service_ECS).R_fonctecs - (gen as IMoteur_Generateur_Thermodynamique_Triple_service).Rat_TempsdeBasculement_Fr;
                            }
                            else
                            {
                                RatDepFr = 1;
                            }
                            RatDepFr = RatDepFr < 0 ? 0 : RatDepFr;
                        }
                        else
                        {
                            RatDepFr = 1;
                        }

                        if (Q_req_part > 0)
                        {
                            m_generateurs_en_froid.Add(gen);
                            (gen as IMoteur_Service_Refroidissement).Id_Refroidi = 1;
                        }

                        nb_gnr = 1;
                        // An entry in m_Nb_Assemblage_Generateurs_Base_Appoint makes the generator
                        // stand for several identical units: it runs with request / nb_gnr, and
                        // its consumption, Phi_vc, Qprelec and Qrest are scaled by nb_gnr.
                        // Example: request 90 with nb_gnr 3 runs 30 per unit, and a per-unit Qrest
                        // of 5 passes 15 on.
                        if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(gen))
                        {
                            nb_gnr = m_Nb_Assemblage_Generateurs_Base_Appoint[gen];
                        }
                        // For a generator whose runtime type name equals this string, the total
                        // Ecs request is appended to its parameters list before its Fr run.
                        if (gen.GetType().ToString() == "RE2020.Core.T5_pelviLin_Moteur")
                        {
                            (gen as IMoteur_Service_Refroidissement).parameters.Add(m_Q_req_Ecs_Tot_AR);
                        }
                        m_Q_fou_gnr_fr = (gen as IMoteur_Service_Refroidissement).Run_Fr(Q_req_part / nb_gnr, m_Theta_Aval_Fr, RatDepFr);
                        (gen as IMoteur_Service_Refroidissement).Q_Cef_Fr.Multiply(nb_gnr);

                        if (gen is COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                            (gen as COMETH_Generateur_Thermodynamique_Elec_Ambiance).Phi_Rejet_Exp_Ch = m_Q_fou_gnr_fr + gen.Q_cons * (gen as COMETH_Generateur_Thermodynamique_Elec_Ambiance).Ret_Gnr;

                        m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                        m_Qprelec_Tot += gen.Qprelec * nb_gnr;

                        Q_rep_part = gen.Qrest * nb_gnr;
                        Q_req_part = Q_rep_part;
                    }
                }
                // The Fr remainder is the last value passed along the chain; if no generator ran,
                // it is the full request.
                m_Q_rep_Fr = Q_rep_part;
            }
        }

        /// <summary>
        /// Gestion en cascade de l'utilisation des générateurs
        /// </summary>
        private void Gestion_Cascade_Chauffage()
        {
            // Cascade over the Ch generators, passing each generator's unmet part to the next one,
            // with nb_gnr scaling as in the Fr cascade.
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            double nb_gnr = 1;

            Q_req_part = m_Q_req_Ch_Tot_AR;
            Q_rep_part = m_Q_req_Ch_Tot_AR;

            if (m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                foreach (int Pos in m_List_Pos_Gen_Ch)
                {
                    double ratio = 1.0;
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    // GestionGenerateurRelance is called for each generator; while m_Irelance_Ch
                    // is set, the generator whose Data.Index equals the returned index is skipped
                    // and its request passes to the next generator unchanged.
                    int indice_gen_relance = GestionGenerateurRelance();
                    if (!m_Irelance_Ch || gen.Data.Index != indice_gen_relance)
                    {
                        if (gen is not COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                        {
                            if (!(m_generateurs_en_froid.Contains(gen)))
                            {
                                double RatDepCh = 0.0;
                                double t_s = this.Cadenceur.T_Simul.Valeur;

                                RatDepCh = 1.0;
                                if (gen is IMoteur_Service_ECS)
                                {
                                    RatDepCh -= (gen as IMoteur_Service_ECS).R_fonctecs;
                                }

                                // A storage assembly runs even when R_fonctecs leaves no Ch
                                // fraction (RatDepCh of 0 or less); other generators need a
                                // positive fraction.
                                if (RatDepCh > 0 || gen is COMETH_Assemblage_Ballon)
                                {
                                    nb_gnr = 1;
                                    if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(gen))
                                    {
                                        nb_gnr = m_Nb_Assemblage_Generateurs_Base_Appoint[gen];
                                    }
                                    (gen as IMoteur_Service_Chauffage).Run_Ch(Q_req_part / nb_gnr, m_Theta_Aval_Ch, RatDepCh);
                                    (gen as IMoteur_Service_Chauffage).Q_Cef_Ch.Multiply(nb_gnr);
                                    m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                                    m_Qprelec_Tot += gen.Qprelec * nb_gnr;

                                    Q_rep_part = gen.Qrest * nb_gnr;
                                    Q_req_part = Q_rep_part;
                                }
                            }
                        }
                        else
                        {
                            COMETH_Generateur_Thermodynamique_Elec_Ambiance PAC_pob = gen as COMETH_Generateur_Thermodynamique_Elec_Ambiance;

                            // Ambiance generators follow the same reject-heat rule as in
                            // proportional sharing, with the run values not scaled by nb_gnr.
                            if (Q_req_part > PAC_pob.Phi_Rejet_Exp_Ch || (Q_req_part == 0 && PAC_pob.Phi_Rejet_Exp_Ch == 0))
                            {
                                m_Q_Cef_Gen.Clear(E_Fonction_Generateur.Refroidissement);
                                m_Phi_Vc_Tot -= gen.Phi_vc;
                                m_Qprelec_Tot -= gen.Qprelec;

                                ratio = 1;

                                PAC_pob.Run_Ch(Q_req_part, m_Theta_Aval_Ch, ratio);
                                m_Phi_Vc_Tot += gen.Phi_vc;
                                m_Qprelec_Tot += gen.Qprelec;
                                PAC_pob.Phi_Rejet -= PAC_pob.Generateur_Thermo_Refroidissement.Q_fou;

                                Q_rep_part = gen.Qrest;
                                Q_req_part = Q_rep_part;
                            }
                            else
                            {
                                // A share covered by the reject heat ends the cascade: Q_req_part
                                // becomes 0, so later generators receive no request and the final
                                // remainder is 0.
                                PAC_pob.Phi_Rejet -= Q_req_part;
                                Q_req_part = 0;
                                Q_rep_part = 0;
                            }
                        }
                    }
                }
                // Final Ch remainder after the chain, or the full request if nothing ran.
                m_Q_rep_Ch = Q_rep_part;
            }
        }

        // méthode
        private void Gestion_Cascade_Ecs()
        {
            // Starting both values at the full request means that, when Id_encl_e is not 1,
            // m_Q_rep_Ecs reports the whole Ecs request as unmet.
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            Q_req_part = m_Q_req_Ecs_Tot_AR;
            Q_rep_part = m_Q_req_Ecs_Tot_AR;

            // Collection des emplacements communs priorité chauffage et Ecs
            if (m_Dist_Primaire_ECS_Collection.Id_encl_e == 1)
            {
                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    if (gen is COMETH_Assemblage_Ballon)
                        (gen as COMETH_Assemblage_Ballon).Id_encl_e = 1; // Règle ici car on ne l'avait pas règlé dans Calcul_energie_Ecs

                    if (!(m_generateurs_en_froid.Contains(gen)))
                    {
                        // A generator not in cooling runs if any of these holds: positive request
                        // with seasonal flag 1, Ecs-only with seasonal flag 1, a storage assembly
                        // (always), or a production-storage generator with seasonal flag 1; &&
                        // binds tighter than ||.
                        if (Q_req_part > 0 && (gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1 || // idGnrChap =0 une production saisonnière sera derrière un productionECS
                            ((gen as IMoteur_Service_ECS).IdEcs_Seul == 1 && (gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1) ||  // seul un générateur E.C.S (sans priorité)
                            gen is COMETH_Assemblage_Ballon || gen is IMoteur_Production_Stockage && (gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1)
                        {
                            double RatDepEcs = 1;
                            (gen as IMoteur_Service_ECS).Run_Ecs(Q_req_part, m_Theta_Aval_Ecs, RatDepEcs);
                            m_Phi_Vc_Tot += gen.Phi_vc;
                            m_Qprelec_Tot += gen.Qprelec;
                            Q_rep_part = gen.Qrest;
                            Q_req_part = Q_rep_part;
                        }
                    }
                }
            }
            else
            {
                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Service_ECS gen = m_Generateur_Collection[Pos] as IMoteur_Service_ECS;
                    // Collection des emplacements communs priorité chauffage et Ecs
                    if (gen is COMETH_Assemblage_Ballon)
                        (gen as COMETH_Assemblage_Ballon).Id_encl_e = 0; // Règle ici car on ne l'avait pas règlé dans Calcul_energie_Ecs
                }
            }

            // Written outside the branch, so it is set in both cases.
            m_Q_rep_Ecs = Q_rep_part;
        }

        // méthode
        private void Gestion_Cascade_Fonctionnement_Generateur()
        {
            m_Gestion_Cascade_Avec_Sans_Ecs();
            m_Gestion_Cascade_Avec_Sans_Refroidissement();
            m_Gestion_Cascade_Avec_Sans_Chauffage();
        }

        /// <summary>
        /// Gestion "alterné"
        /// </summary>
        private void Gestion_Alterne_Chauffage_Mono_Poste()
        {
            int num_gen = 0;
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            double nb_gnr = 1;

            Q_req_part = m_Q_req_Ch_Tot_AR;
            Q_rep_part = m_Q_req_Ch_Tot_AR;

            if (m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                double RatDepCh = 1;

                foreach (int Pos in m_List_Pos_Gen_Ch)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];

                    // When the request still to be met is below Rdim times the m_Pngen_Ch entry at
                    // position num_gen + 1, the countdown drops by one, floored at 0; otherwise it
                    // is reset to m_Nbasculement. Example: with m_Nbasculement 3 and a request
                    // kept under the threshold, the countdown goes 2, 1, 0 over three calls, and
                    // the generator stops on the third.
                    if (Q_req_part < gen.Data.Rdim * m_Pngen_Ch[num_gen + 1])
                    {
                        m_Nb_Basculements_Generateurs[gen] = Math.Max(0, m_Nb_Basculements_Generateurs[gen] - 1);
                    }
                    else
                    {
                        m_Nb_Basculements_Generateurs[gen] = m_Nbasculement;
                    }

                    if (m_Nb_Basculements_Generateurs[gen] > 0)
                    {
                        nb_gnr = 1;
                        if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(gen))
                        {
                            nb_gnr = m_Nb_Assemblage_Generateurs_Base_Appoint[gen];
                        }

                        (gen as IMoteur_Service_Chauffage).Run_Ch(Q_req_part / nb_gnr, m_Theta_Aval_Ch, RatDepCh);
                        Q_rep_part = gen.Qrest * nb_gnr;
                        Q_req_part = Q_rep_part;
                        (gen as IMoteur_Service_Chauffage).Q_Cef_Ch.Multiply(nb_gnr);
                        m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                        m_Qprelec_Tot += gen.Qprelec * nb_gnr;
                    }
                    // For a generator that did not run, this keeps its unchanged request as the
                    // value passed to the next generator.
                    Q_rep_part = Q_req_part;
                    num_gen++;
                }
                // Remainder after the last generator, or the full request if none ran.
                m_Q_rep_Ch = Q_rep_part;
            }
        }


        /// <summary>
        /// Gestion "alterné"
        /// </summary>
        private void Gestion_Alterne_Refroidissement_Mono_Poste()
        {
            // Same countdown alternation for Fr, without nb_gnr scaling and with RatDepFr fixed at
            // 1.
            int num_gen = 0;
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            Q_req_part = m_Q_req_Fr_Tot_AR;
            Q_rep_part = m_Q_req_Fr_Tot_AR;

            if (m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                double RatDepFr = 1;

                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];

                    if (Q_req_part < gen.Data.Rdim * m_Pngen_Fr[num_gen + 1])
                    {
                        m_Nb_Basculements_Generateurs[gen] = Math.Max(0, m_Nb_Basculements_Generateurs[gen] - 1);
                    }
                    else
                    {
                        m_Nb_Basculements_Generateurs[gen] = m_Nbasculement;
                    }

                    if (m_Nb_Basculements_Generateurs[gen] > 0)
                    {
                        // Every generator run here is added to the cooling set regardless of its
                        // request; this method removes no entries from that set.
                        m_generateurs_en_froid.Add(gen);
                        (gen as IMoteur_Service_Refroidissement).Id_Refroidi = 1;

                        (gen as IMoteur_Service_Refroidissement).Run_Fr(Q_req_part, m_Theta_Aval_Fr, RatDepFr);
                        Q_rep_part = gen.Qrest;
                        Q_req_part = Q_rep_part;

                        m_Phi_Vc_Tot += gen.Phi_vc;
                        m_Qprelec_Tot += gen.Qprelec;
                    }
                    Q_rep_part = Q_req_part;
                    num_gen++;
                }
                m_Q_rep_Fr = Q_rep_part;
            }

        }

        // code
        private void Gestion_Alterne_Ecs_Mono_Poste()
        {
            // Same countdown alternation for Ecs, applied only when Id_encl_e is 1; otherwise only
            // the storage-assembly flags are reset and the full request is reported as unmet.
            int num_gen = 0;
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            Q_req_part = m_Q_req_Ecs_Tot_AR;
            Q_rep_part = m_Q_req_Ecs_Tot_AR;

            // Collection des emplacements communs priorité chauffage et ECS au grand air
            if (m_Dist_Primaire_ECS_Collection.Id_encl_e == 1)
            {
                double RatDepEcs = 1;

                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];
                    if (gen is COMETH_Assemblage_Ballon)
                        (gen as COMETH_Assemblage_Ballon).Id_encl_e = 1; // Règle ici car on ne l'avait pas règlé dans Calcul_energie_Ecs

                    if (Q_req_part < gen.Data.Rdim * m_Pngen_Ecs[num_gen + 1])
                    {
                        m_Nb_Basculements_Generateurs[gen] = Math.Max(0, m_Nb_Basculements_Generateurs[gen] - 1);
                    }
                    else
                    {
                        m_Nb_Basculements_Generateurs[gen] = m_Nbasculement;
                    }

                    // A generator whose countdown is positive runs only if IdGnr_ecs_saisonnier is
                    // 1; its countdown is still updated otherwise.
                    if (m_Nb_Basculements_Generateurs[gen] > 0 && (gen as IMoteur_Service_ECS).IdGnr_ecs_saisonnier == 1)
                    {
                        (gen as IMoteur_Service_ECS).Run_Ecs(Q_req_part, m_Theta_Aval_Ecs, RatDepEcs);
                        Q_rep_part = gen.Qrest;
                        Q_req_part = Q_rep_part;
                        m_Phi_Vc_Tot += gen.Phi_vc;
                        m_Qprelec_Tot += gen.Qprelec;
                    }
                    Q_rep_part = Q_req_part;
                    num_gen++;
                }
            }
            else
            {
                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Service_ECS gen = m_Generateur_Collection[Pos] as IMoteur_Service_ECS;
                    // Collection des emplacements communs priorité chauffage et Ecs
                    if (gen is COMETH_Assemblage_Ballon)
                        (gen as COMETH_Assemblage_Ballon).Id_encl_e = 0; // Règle ici car on ne l'avait pas règlé dans Calcul_energie_Ecs
                }
            }

            m_Q_rep_Ecs = Q_rep_part;
        }

        // code 
        private void Gestion_Alterne_Fonctionnement_Generateur_Mono_Poste()
        {
            m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste();
            m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste();
            m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste();
        }

        // code
        private void Gestion_Alterne_Fonctionnement_Generateur_Chauffage_Et_ECS()
        {
            // Alternates generators that serve both Ecs and Ch, using a single countdown per
            // generator for both. The threshold compares the sum of both remaining requests, and
            // each generator in m_List_Pos_Gen_Ch_Ecs is cast to both IMoteur_Service_ECS and
            // IMoteur_Service_Chauffage.
            int num_gen = 0;
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            double Q_req_part_ch = 0.0, Q_rep_part_ch = 0.0;

            double nb_gnr = 1;

            Q_req_part = m_Q_req_Ecs_Tot_AR;
            Q_rep_part = m_Q_req_Ecs_Tot_AR;

            Q_req_part_ch = m_Q_req_Ch_Tot_AR;
            Q_rep_part_ch = m_Q_req_Ch_Tot_AR;

            // Runs when either the Ch season is allowed or the Ecs distribution flag is 1; when
            // neither holds, both remainders keep their previous values.
            if (m_Saison_Generation.Aut_eff_gen_ch == 1 || m_Dist_Primaire_ECS_Collection.Id_encl_e == 1)
            {
                foreach (int Pos in m_List_Pos_Gen_Ch_Ecs)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];

                    // Example: Ecs 2 plus Ch 5 gives 7, compared against Rdim times the
                    // m_Pngen_Ch_Ecs entry at num_gen + 1.
                    if (Q_req_part_ch + Q_req_part < gen.Data.Rdim * m_Pngen_Ch_Ecs[num_gen + 1])
                    {
                        m_Nb_Basculements_Generateurs[gen] = Math.Max(0, m_Nb_Basculements_Generateurs[gen] - 1);
                    }
                    else
                    {
                        m_Nb_Basculements_Generateurs[gen] = m_Nbasculement;
                    }

                    if (m_Nb_Basculements_Generateurs[gen] > 0)
                    {
                        nb_gnr = 1;
                        if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(gen))
                        {
                            nb_gnr = m_Nb_Assemblage_Generateurs_Base_Appoint[gen];
                        }
                        // Ecs runs first at full fraction; Qrest is read right after it, before
                        // the Ch run overwrites it.
                        double rat_ecs = 1;
                        (gen as IMoteur_Service_ECS).Run_Ecs(Q_req_part / nb_gnr, m_Theta_Aval_Ecs, rat_ecs);
                        Q_rep_part = gen.Qrest * nb_gnr;
                        Q_req_part = Q_rep_part;
                        (gen as IMoteur_Service_ECS).Q_Cef_Ecs.Multiply(nb_gnr);
                        m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                        m_Qprelec_Tot += gen.Qprelec * nb_gnr;

                        // The Ch run gets what R_fonctecs leaves, for example 1 - 0.25 = 0.75, and
                        // is skipped for Ecs-only generators or when nothing is left.
                        double RatDepCh = 1 - (gen as IMoteur_Service_ECS).R_fonctecs;
                        if (RatDepCh > 0 && (gen as IMoteur_Service_ECS).IdEcs_Seul == 0)
                        {
                            (gen as IMoteur_Service_Chauffage).Run_Ch(Q_req_part_ch / nb_gnr, m_Theta_Aval_Ch, RatDepCh);
                            Q_rep_part_ch = gen.Qrest * nb_gnr;
                            Q_req_part_ch = Q_rep_part_ch;


                            (gen as IMoteur_Service_Chauffage).Q_Cef_Ch.Multiply(nb_gnr);
                            m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                            m_Qprelec_Tot += gen.Qprelec * nb_gnr;
                        }
                    }
                    // The Ecs and Ch remainders are tracked separately; each is passed to the next
                    // generator unchanged when this generator did not run that service.
                    Q_rep_part = Q_req_part;
                    Q_rep_part_ch = Q_req_part_ch;
                    num_gen++;
                }
                m_Q_rep_Ch = Q_rep_part_ch;
                m_Q_rep_Ecs = Q_rep_part;
            }
        }

        // code 
        private void Gestion_Alterne_Fonctionnement_Generateur_Refroidissement_Et_ECS()
        {
            // Same combined alternation for Ecs and Fr; generators run here are not added to the
            // cooling set.
            int num_gen = 0;
            double Q_req_part = 0.0, Q_rep_part = 0.0;

            double Q_req_part_fr = 0.0, Q_rep_part_fr = 0.0;

            double nb_gnr = 1;

            Q_req_part = m_Q_req_Ecs_Tot_AR;
            Q_rep_part = m_Q_req_Ecs_Tot_AR;

            Q_req_part_fr = m_Q_req_Fr_Tot_AR;
            Q_rep_part_fr = m_Q_req_Fr_Tot_AR;

            if (m_Saison_Generation.Aut_eff_gen_fr == 1 || m_Dist_Primaire_ECS_Collection.Id_encl_e == 1)
            {
                foreach (int Pos in m_List_Pos_Gen_Fr_Ecs)
                {
                    IMoteur_Generateur gen = m_Generateur_Collection[Pos];

                    if (Q_req_part_fr + Q_req_part < gen.Data.Rdim * m_Pngen_Fr_Ecs[num_gen + 1])
                    {
                        m_Nb_Basculements_Generateurs[gen] = Math.Max(0, m_Nb_Basculements_Generateurs[gen] - 1);
                    }
                    else
                    {
                        m_Nb_Basculements_Generateurs[gen] = m_Nbasculement;
                    }

                    if (m_Nb_Basculements_Generateurs[gen] > 0)
                    {
                    nb_gnr = 1;
                    if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(gen))
                    {
                        nb_gnr = m_Nb_Assemblage_Generateurs_Base_Appoint[gen];
                    }
                    double rat_ecs = 1;
                    (gen as IMoteur_Service_ECS).Run_Ecs(Q_req_part / nb_gnr, m_Theta_Aval_Ecs, rat_ecs);
                    Q_rep_part = gen.Qrest * nb_gnr;
                    Q_req_part = Q_rep_part;
                    (gen as IMoteur_Service_ECS).Q_Cef_Ecs.Multiply(nb_gnr);
                    m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                    m_Qprelec_Tot += gen.Qprelec * nb_gnr;

                    // For a triple-service generator that spends time on Ecs, the fraction is 1 -
                    // R_fonctecs - Rat_TempsdeBasculement_Fr with no floor, and 1 when R_fonctecs
                    // is 0; other generators use 1 - R_fonctecs. For example 0.2 and 0.1 give 0.7,
                    // while a negative result simply fails the test below.
                    double RatDepFr = 0.0;

                        if (gen is IMoteur_Generateur_Thermodynamique_Triple_service)
                        {
                            if ((gen as IMoteur_Service_ECS).R_fonctecs > 0)
                            {
                                RatDepFr = 1 - (gen as IMoteur_Service_ECS).R_fonctecs - (gen as IMoteur_Generateur_Thermodynamique_Triple_service).Rat_TempsdeBasculement_Fr;
                            }
                            else
                            {
                                RatDepFr = 1;
                            }
                        }
                        else
                        {
                            RatDepFr = 1 - (gen as IMoteur_Service_ECS).R_fonctecs;
                        }
                        // Fr runs only with a positive fraction and when the generator is not
                        // Ecs-only.
                        if (RatDepFr > 0 && (gen as IMoteur_Service_ECS).IdEcs_Seul == 0)
                        {
                            (gen as IMoteur_Service_Refroidissement).Run_Fr(Q_req_part_fr / nb_gnr, m_Theta_Aval_Fr, RatDepFr);
                            Q_rep_part_fr = gen.Qrest * nb_gnr;
                            Q_req_part_fr = Q_rep_part_fr;

                            (gen as IMoteur_Service_Refroidissement).Q_Cef_Fr.Multiply(nb_gnr);
                            m_Phi_Vc_Tot += gen.Phi_vc * nb_gnr;
                            m_Qprelec_Tot += gen.Qprelec * nb_gnr;
                        }
                    }

                    Q_rep_part = Q_req_part;
                    Q_rep_part_fr = Q_req_part_fr;
                    num_gen++;
                }
                // The remainders are written only inside the season or distribution test, like the
                // Ch and Ecs variant.
                m_Q_rep_Fr = Q_rep_part_fr;
                m_Q_rep_Ecs = Q_rep_part;
            }
        }
        // méthode
        protected virtual void Gestion_Priorite_Fonctionnement_Gen()
        {
            // Overridable entry point that runs whichever management delegate is stored in
            // m_Gestion_Priorite_Fonctionnement_Generateur.
            m_Gestion_Priorite_Fonctionnement_Generateur();
        }

        /// <summary>
        /// Carries, in this order: Ecs return temperature, supply temperature, loop flow, volume
        /// and loop reheat value.
        /// </summary>
        internal event Broadcast_Variables_Distribution Broadcast_Variables_Distribution_ECS_Event;

        private void Broadcast_Temperature_ECS_Aux_Ballons()
        {
            // The event is raised once for each storage assembly with the same arguments, so with
            // no assemblies it is not raised at all. The null test avoids invoking an event that
            // has no subscribers.
            foreach (IMoteur_Generateur gen in m_Assemblage_Ballon_Collection)
            {
                if (Broadcast_Variables_Distribution_ECS_Event != null)
                {
                    Broadcast_Variables_Distribution_ECS_Event(m_Theta_Retour_Ecs, m_Theta_Depart_Ecs, m_qv_boucle_e, m_V_ef_ECS, m_Qw_rechauboucle);
                }
            }
        }

        public COMETH_Generateur_Collection Generateur_Collection_2018 { get { return m_Generateur_Collection_2018; } set { m_Generateur_Collection_2018 = value; } }

        /// <summary>
        /// Code fonction permettant d'initialiser les crossings entre génération gestion et générateurs 
        /// </summary>
        private void Initialise_Consos_Generateurs_Dans_Generation()
        {
            foreach (IMoteur_Generateur gen in m_Generateur_Collection_2018)
            {
                if (gen is IMoteur_Service_Chauffage)
                    (gen as IMoteur_Service_Chauffage).Q_Cef_Ch.Clear();
                if (gen is IMoteur_Service_Refroidissement)
                    (gen as IMoteur_Service_Refroidissement).Q_Cef_Fr.Clear();
                if (gen is IMoteur_Service_ECS)
                    (gen as IMoteur_Service_ECS).Q_Cef_Ecs.Clear();
            }

            // Storage assemblies are cleared the same way, and the Ecs distribution values are
            // broadcast once for each assembly, as in Broadcast_Temperature_ECS_Aux_Ballons.
            foreach (IMoteur_Generateur gen in m_Assemblage_Ballon_Collection)
            {
                if (gen is IMoteur_Service_Chauffage)
                    (gen as IMoteur_Service_Chauffage).Q_Cef_Ch.Clear();
                if (gen is IMoteur_Service_Refroidissement)
                    (gen as IMoteur_Service_Refroidissement).Q_Cef_Fr.Clear();
                if (gen is IMoteur_Service_ECS)
                    (gen as IMoteur_Service_ECS).Q_Cef_Ecs.Clear();
                if (Broadcast_Variables_Distribution_ECS_Event != null)
                {
                    Broadcast_Variables_Distribution_ECS_Event(m_Theta_Retour_Ecs, m_Theta_Depart_Ecs, m_qv_boucle_e, m_V_ef_ECS, m_Qw_rechauboucle);
                }
            }
        }
    }
}
