/*
 * Computes, for each time step, the outlet temperature the generation side must supply for each
 * service, then shares the remaining chauffage, refroidissement and ECS requests among the
 * generators named in the position lists. There are three ways to share: proportional sharing
 * ("sans priorité"), a cascade along the ordered lists, and alternation driven by per-generator
 * switch counters. Each generator call (Run_Ch, Run_Ecs or Run_Fr) adds the generator's Q_Cef to
 * m_Q_Cef_Gen, its Phi_vc to m_Phi_Vc_Tot and its Qprelec to m_Qprelec_Tot, and the residual is
 * stored in m_Q_rep_Ch, m_Q_rep_Fr or m_Q_rep_Ecs. The refroidissement passes rebuild the shared
 * m_generateurs_en_froid set and set Phi_Rejet_Exp_Ch on reversible ambient generators, and later
 * chauffage and ECS passes read both. For that reason the dispatchers call ECS first, then
 * refroidissement, then chauffage, and the temperature methods must run before any sharing method.
 */
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using Modeles_RT = COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT;
using Production_Stockage = RT2012.Extensions.Production_Stockage;

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    public partial class COMETH_Gestion_Regulation_Generation :COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Weighted sum of each intergroup distribution's Theta_air_aval_eq, with m_Rat_Bes_Gen_Fr
        /// read at the distribution's Index as the weight. For example, weights 0.25 and 0.75 with
        /// temperatures 12 and 16 give 3 + 12 = 15. The result is a weighted mean only when the
        /// weights add up to 1, and an empty collection leaves 0.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Fictif_Froid()
        {
            // Must be reset before the loop because the loop adds with +=; without it the value
            // would pile up across time steps.
            this.m_Theta_Aval_Fr = 0;
            foreach (COMETH_Distribution_Intergroupe_Froid Distribution_Intergroupe_Froid in this.m_Dist_Primaire_Froid_Collection)
                this.m_Theta_Aval_Fr += this.m_Rat_Bes_Gen_Fr[Distribution_Intergroupe_Froid.Index] * Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Theta_air_aval_eq;

        }
        /// <summary>
        /// Chooses the chauffage outlet temperature with this precedence: constant-mean mode, then
        /// relance, then holding the previous value, then the highest mean temperature of the
        /// primary distributions.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Chaud()
        {
            // In constant-mean-temperature mode the set value m_Theta_Wm_Ch is used and the other
            // inputs are ignored.
            if (this.m_Type_Gest_Ch == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante)
                this.m_Theta_Aval_Ch = this.m_Theta_Wm_Ch;
            else
            {
                // When the relance flag is set, the temperature goes straight to the maximum
                // m_Theta_Max_Ch_dp.
                if (this.m_Irelance_Ch)
                    this.m_Theta_Aval_Ch = this.m_Theta_Max_Ch_dp;
                else
                {
                    // If there is no request this step but the previous step still delivered
                    // something (m_Q_rep_Ch_h_1 > 0), the previous outlet temperature is kept
                    // instead of being dropped to the distribution value.
                    if(this.m_Q_req_Ch_Tot_SR == 0 &&  this.m_Q_rep_Ch_h_1 > 0)
                        this.m_Theta_Aval_Ch = this.m_Theta_Aval_Ch_h_1;
                    else
                        this.m_Theta_Aval_Ch = this.m_Dist_Primaire_Chaud_Collection.Max_Theta_moy;
                }
            }
            // Stored after every branch so the hold case in the next step always finds this step's
            // value.
            this.m_Theta_Aval_Ch_h_1 = this.m_Theta_Aval_Ch;
        }
        /// <summary>
        /// The ECS outlet temperature is the fixed set value m_Theta_Wm_Ecs. It does not depend on
        /// the request or on the previous step.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_ECS()
        {
            this.m_Theta_Aval_Ecs = this.m_Theta_Wm_Ecs;

        }
        /// <summary>
        /// Mirror of the chauffage version, with the minimum of the mean temperatures
        /// (Min_Theta_moy) and the minimum m_Theta_Min_Fr_dp in place of the maxima.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Froid()
        {
            if (this.m_Type_Gest_Fr == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Constante)
                this.m_Theta_Aval_Fr = this.m_Theta_Wm_Fr;
            else
            {
                if (this.m_Irelance_Fr)
                    this.m_Theta_Aval_Fr = this.m_Theta_Min_Fr_dp;
                else
                {
                    // Same hold rule as for chauffage: no request now but a positive delivery at
                    // the previous step keeps the previous temperature.
                    if (this.m_Q_req_Fr_Tot_SR == 0 && this.m_Q_rep_Fr_h_1 > 0)
                        this.m_Theta_Aval_Fr = this.m_Theta_Aval_Fr_h_1;
                    else
                        this.m_Theta_Aval_Fr = this.m_Dist_Primaire_Froid_Collection.Min_Theta_moy;
                }
            }
            // Saved for the next step's hold test; it has to run after the branches above.
            this.m_Theta_Aval_Fr_h_1 = this.m_Theta_Aval_Fr;

        }


        /// <summary>
        /// Gestion sans priorité chauffage.
        /// </summary>
        private void Gestion_Sans_Priorite_Chauffage()
        {
            // Proportional chauffage sharing: each eligible generator receives a share of
            // m_Q_req_Ch_Tot_AR in proportion to its weight, and the residuals of all generators
            // are added together instead of being passed along.
            double Q_req ;
            double Q_rep_transitoire = 0;
            double Current_Rdim;
            // Starts at zero, so when chauffage is not allowed this season the residual reported
            // is 0 and not the request.
            this.m_Q_rep_Ch = 0;
            if (this.m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                // Sum of weights over the eligible generators: those not in
                // m_generateurs_en_froid, plus the reversible ambient generator even when it is in
                // that set. ECS-capable generators weigh (1 - R_fonctecs) times m_Rat_Pngen_Ch[i].
                // For example, ratios 0.6 (ECS, R_fonctecs 0.5) and 0.4 give weights 0.3 and 0.4,
                // so the sum is 0.7.
                double sum_Per_Rdim = 0;
                foreach (int i in m_List_Pos_Gen_Ch)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    if (!m_generateurs_en_froid.Contains(generateur)|| generateur is COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance) 
                    {
                        if (generateur is IMoteur_Service_ECS)
                            sum_Per_Rdim += (1-(generateur as IMoteur_Service_ECS).R_fonctecs) * m_Rat_Pngen_Ch[i];
                        else 
                            sum_Per_Rdim += m_Rat_Pngen_Ch[i];
                    }
                }

                // With zero total weight no generator can take the load, so the whole request
                // becomes the residual and no generator is run.
                if (sum_Per_Rdim == 0)
                    this.m_Q_rep_Ch = this.m_Q_req_Ch_Tot_AR;
                else
                {
                    // Each share is weight × total / sum. Continuing the example, a total of 70
                    // gives shares of 0.3 × 70 / 0.7 = 30 and 0.4 × 70 / 0.7 = 40.
                    foreach (int i in m_List_Pos_Gen_Ch)
                    {
                        IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                        // Both values are reset for each generator, so an ineligible generator
                        // runs with a zero share and adds nothing to the residual.
                        Q_req = 0;
                        Q_rep_transitoire = 0;
                        if (!m_generateurs_en_froid.Contains(generateur )|| generateur is COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance) 
                        {
                            if (generateur is IMoteur_Service_ECS)
                                Q_req = (1-(generateur as IMoteur_Service_ECS).R_fonctecs) * m_Rat_Pngen_Ch[i] * this.m_Q_req_Ch_Tot_AR / sum_Per_Rdim;
                            else 
                                Q_req = m_Rat_Pngen_Ch[i] * this.m_Q_req_Ch_Tot_AR / sum_Per_Rdim;
                        }
                        
                        
                        // Ordinary generators run only when they are not in the refroidissement
                        // set and still have some capacity left after their ECS fraction.
                        if (!(generateur is COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance))
                        {
                            if ( !m_generateurs_en_froid.Contains(generateur))
                            {
                                if (generateur is IMoteur_Service_ECS)
                                    Current_Rdim = 1- (generateur as IMoteur_Service_ECS).R_fonctecs;
                                else
                                    Current_Rdim = 1;
                                // A generator with R_fonctecs of 1 gets Current_Rdim 0 and is not
                                // run. Its weight was also 0, so no share is lost.
                                if (Current_Rdim>0)
                                {
                                    (generateur as IMoteur_Service_Chauffage).Run_Ch(Q_req, this.m_Theta_Aval_Ch, Current_Rdim);
                                    this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);
                                    this.m_Phi_Vc_Tot += generateur.Phi_vc;
                                    this.m_Qprelec_Tot += generateur.Qprelec;
                                    // Qrest is read after Run_Ch, so it is the residual of this
                                    // call.
                                    Q_rep_transitoire = generateur.Qrest;
                                }
                                    
                            }
                        }
                        else
                        {
                            COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance reversible =( generateur as COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance);
                                 // The same switching test as in the cascade. The rejected heat is
                                 // reduced by the cooling supply, and when the rejected heat covers
                                 // the demand this generator's residual is counted as zero.
                                 if (Q_req> reversible.Phi_Rejet_Exp_Ch || (Q_req==0 && reversible.Phi_Rejet_Exp_Ch==0))
                                 {
                                    // Before the generator switches to chauffage, the
                                    // Refroidissement entry of m_Q_Cef_Gen is cleared and this
                                    // generator's Phi_vc and Qprelec from its refroidissement run
                                    // are taken back out. These reads must come before Run_Ch,
                                    // which replaces those values.
                                    this.m_Q_Cef_Gen.Clear(E_Fonction_Generateur.Refroidissement);
                                    this.m_Phi_Vc_Tot -= generateur.Phi_vc;
                                    this.m_Qprelec_Tot -= generateur.Qprelec;
                                    Current_Rdim = 1;
                                    double Q_galaxie_ch = (generateur as IMoteur_Service_Chauffage).Run_Ch(Q_req, this.m_Theta_Aval_Ch, Current_Rdim);
                                    this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);
                                    this.m_Phi_Vc_Tot += generateur.Phi_vc;
                                    this.m_Qprelec_Tot += generateur.Qprelec;
                                    // The rejected heat is reduced by the Q_fou of the embedded
                                    // refroidissement generator once chauffage has been computed.
                                    reversible.Phi_Rejet -= reversible.Generateur_Thermo_Refroidissement.Q_fou ;
                                    Q_rep_transitoire = generateur.Qrest;
                                 }
                                 else
                                 {
                                     Q_rep_transitoire = 0;
                                     // The chauffage share is met by the rejected heat, so the
                                     // available Phi_Rejet is lowered by that share.
                                     reversible.Phi_Rejet -= Q_req;
                                 }
                        }
                       
                        // Residuals are added here and never handed on to the next generator; that
                        // is the difference from the cascade methods.
                        this.m_Q_rep_Ch += Q_rep_transitoire;
                    }
                    
                }


            }
        }

        /// <summary>
        /// Gestion sans priorité ECS.
        /// </summary>
        private void Gestion_Sans_Priorite_Ecs()
        {
            // Proportional ECS sharing. It works only when the primary ECS distribution is
            // enclosed (Id_encl_e == 1); otherwise m_Q_rep_Ecs stays 0.
            double Q_req = 0;
            double Current_Rdim = 0;
            this.m_Q_rep_Ecs = 0;
            if (this.m_Dist_Primaire_ECS_Collection.Id_encl_e==1)
            {
                double sum_Per_Rdim = 0;
                // The first pass marks every balloon assembly as enclosed and adds the plain
                // m_Rat_Pngen_Ecs weights of generators not in refroidissement. Unlike chauffage,
                // there is no R_fonctecs reduction.
                foreach (int i in m_List_Pos_Gen_Ecs)//base sum
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    if (generateur is COMETH.COMETH_Assemblage_Ballon)
                        (generateur as COMETH.COMETH_Assemblage_Ballon).Id_encl_e = 1;
                    if (!m_generateurs_en_froid.Contains(generateur))
                        sum_Per_Rdim += m_Rat_Pngen_Ecs[i];
                }
                foreach (int i in m_List_Pos_Gen_Ecs)//distribute
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    Q_req = 0;
                    if (!m_generateurs_en_froid.Contains(generateur))
                    {
                        // Share is weight × m_Q_req_Ecs_Tot_AR / sum. For example, weights 2 and 1
                        // with a request of 90 give 60 and 30.
                        Q_req = m_Rat_Pngen_Ecs[i] * this.m_Q_req_Ecs_Tot_AR / sum_Per_Rdim;
                        // A generator also runs with a zero share when IdEcs_Seul is 1, so its ECS
                        // state is still brought up to date.
                        if (Q_req > 0 || (generateur as IMoteur_Service_ECS).IdEcs_Seul==1)
                        {
                            Current_Rdim = 1;
                            (generateur as IMoteur_Service_ECS).Run_Ecs(Q_req, this.m_Theta_Aval_Ecs, Current_Rdim);
                            this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                            this.m_Phi_Vc_Tot += generateur.Phi_vc;
                            this.m_Qprelec_Tot += generateur.Qprelec;
                        }
                    }//All distributed - Just grab residual
                    // Qrest is added for every generator in the list, including those not run
                    // above, which then contribute whatever Qrest they currently hold.
                    this.m_Q_rep_Ecs += generateur.Qrest;
                }
            }
            else // Cas d'une gestion sans priorité ECS et d'un emplacement de générateurs non Enclosed, il faut remettre tous les resultats à 0 pour la partie ECS (car jusqu'à présent enclosed s'applique de luimeme même lors du choix "implantation des générateurs enclosed: non"
            {
                // Not enclosed: every balloon assembly is marked as not enclosed and no generator
                // is run.
                foreach (int i in m_List_Pos_Gen_Ecs)//distribute
                {
                    IMoteur_Service_ECS generateur = this.m_Generateur_Collection[i] as IMoteur_Service_ECS;
                    if (generateur is COMETH.COMETH_Assemblage_Ballon)
                        (generateur as COMETH.COMETH_Assemblage_Ballon).Id_encl_e = 0;
                }
            }
                

        }

      
        /// <summary>
        /// Gestion sans priorité reroidissement.
        /// </summary>
        private void Gestion_Sans_Priorite_Refroidissement()
        {
            // Proportional refroidissement sharing. It also rebuilds the refroidissement set and
            // the rejected-heat threshold that the chauffage passes read later.
            double Q_req = 0;
            double Current_Rdim;
            // Reset so a season without refroidissement reports a residual of 0.
            this.m_Q_rep_Fr = 0;
            if (this.m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                double sum_Per_Rdim = 0;
                // Every listed generator is removed from m_generateurs_en_froid first, so after
                // this pass the set holds only generators given a positive share in this step.
                foreach (int i in m_List_Pos_Gen_Fr)//base sum
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    this.m_generateurs_en_froid.Remove(generateur);
                }
                // Weights here are the plain m_Rat_Pngen_Fr values, with no ECS reduction.
                foreach (int i in m_List_Pos_Gen_Fr)
                    sum_Per_Rdim += m_Rat_Pngen_Fr[i];
                foreach (int i in m_List_Pos_Gen_Fr)//distribute
                {
                    // Share is weight × m_Q_req_Fr_Tot_AR / sum, as in the other proportional
                    // passes.
                    Q_req = m_Rat_Pngen_Fr[i] * this.m_Q_req_Fr_Tot_AR / sum_Per_Rdim;

                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    // A GENERATEUR_APPOINT_ELECTRIQUE with no share is skipped only while
                    // chauffage is allowed. Otherwise every generator is run, even with a zero
                    // share.
                    if (!(Q_req <= 0 && generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.GENERATEUR_APPOINT_ELECTRIQUE) || !(this.m_Saison_Generation.Aut_eff_gen_ch == 1))
                    {
                        // Triple-service generators with R_fonctecs > 0 keep 1 - R_fonctecs -
                        // Rat_TempsdeBasculement_Fr, clamped at 0. For example, 0.3 and 0.1 leave
                        // 0.6, while 0.8 and 0.3 give -0.1, which becomes 0.
                        if (generateur is IMoteur_Generateur_Thermodynamique_Triple_service)
                        {
                            if ((generateur as IMoteur_Service_ECS).R_fonctecs > 0)
                                Current_Rdim = 1 - (generateur as IMoteur_Service_ECS).R_fonctecs - (generateur as IMoteur_Generateur_Thermodynamique_Triple_service).Rat_TempsdeBasculement_Fr;
                            else
                                Current_Rdim = 1;
                            Current_Rdim = Current_Rdim < 0 ? 0 : Current_Rdim;
                        }
                        else
                            Current_Rdim = 1;
                        // Only a positive share puts the generator in the refroidissement set and
                        // sets Id_Refroidi. From then on the chauffage and ECS passes skip it,
                        // apart from the reversible ambient case.
                        if (Q_req > 0)
                        {
                            m_generateurs_en_froid.Add(generateur);
                            (generateur as IMoteur_Service_Refroidissement).Id_Refroidi = 1;
                        }
                        double Q_galaxie_fr = (generateur as IMoteur_Service_Refroidissement).Run_Fr(Q_req, this.m_Theta_Aval_Fr, Current_Rdim);
                        // Phi_Rejet_Exp_Ch = value returned by Run_Fr + Q_cons × Ret_Gnr. This is
                        // the threshold the chauffage passes compare their request against, so
                        // refroidissement must run first.
                        if (generateur is COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                            (generateur as COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance).Phi_Rejet_Exp_Ch = Q_galaxie_fr + generateur.Q_cons * (generateur as COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance).Ret_Gnr;
                        this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Refroidissement, (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                        this.m_Phi_Vc_Tot += generateur.Phi_vc;
                        this.m_Qprelec_Tot += generateur.Qprelec;
                    }
                    // As with chauffage, residuals are added and not passed on.
                    this.m_Q_rep_Fr += generateur.Qrest;
                }
            }
               
        }

        /// <summary>
        /// Empty body: choosing it leaves every residual and total as it was.
        /// </summary>
        private void Gestion_Sans_Priorite_Sans_Generateur()
        {

        }

        /// <summary>
        /// Gestion sans priorité fonctionnement générateur.
        /// </summary>
        private void Gestion_Sans_Priorite_Fonctionnement_Generateur()
        {
            // The three delegate fields are called in this order so refroidissement rebuilds
            // m_generateurs_en_froid and Phi_Rejet_Exp_Ch before chauffage reads them. The ECS
            // pass therefore sees the set as the previous refroidissement pass left it.
            this.m_Gestion_Sans_Priorite_Avec_Sans_Ecs();
            this.m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement();
            this.m_Gestion_Sans_Priorite_Avec_Sans_Chauffage();
        }


        /// <summary>
        /// Gestion en cascade refroidissement.
        /// </summary>
        private void Gestion_Cascade_Refroidissement()
        {
            // Cascade refroidissement: the first generator in list order gets the whole request,
            // and each following generator gets the residual of the one before.
            double Q_req ;
            double Q_rep;
            double Q_rep_transitoire;
            double Current_Rdim;
            double N_Rdim;


            // After the loop this holds the value returned by the last generator that was run, and
            // that value also feeds Phi_Rejet_Exp_Ch.
            this.m_Q_fou_gnr_fr = 0;
            /// Valeur d'initiation de la cascade.
            Q_req = this.m_Q_req_Fr_Tot_AR;
            /// Valeur d'initiation de la cascade.
            Q_rep = this.m_Q_req_Fr_Tot_AR;
            // m_Q_rep_Fr is assigned only inside this block, so a season without refroidissement
            // keeps its earlier value.
            if (this.m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                // The refroidissement set is emptied for the listed generators and refilled below
                // only with those that receive a positive request.
                foreach (int i in m_List_Pos_Gen_Fr)//base sum
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    this.m_generateurs_en_froid.Remove(generateur);
                }
                foreach (int i in m_List_Pos_Gen_Fr)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    // On évite de considéré la pompe à chaleur appoint dans les phases de calcul tant que le générateur de froid à besoin de refroidir
                    if (!(Q_req <= 0 && generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.GENERATEUR_APPOINT_ELECTRIQUE) || !(this.m_Saison_Generation.Aut_eff_gen_ch == 1))
                    {
                        // Same Current_Rdim rule as the proportional version: ECS fraction and
                        // switching ratio removed, clamped at 0.
                        if ( generateur is IMoteur_Generateur_Thermodynamique_Triple_service)
                        {
                            if ((generateur as IMoteur_Service_ECS).R_fonctecs > 0)
                                Current_Rdim = 1 - (generateur as IMoteur_Service_ECS).R_fonctecs - (generateur as IMoteur_Generateur_Thermodynamique_Triple_service).Rat_TempsdeBasculement_Fr;
                            else
                                Current_Rdim = 1;
                            Current_Rdim = Current_Rdim < 0 ? 0 : Current_Rdim;
                        }
                        else
                            Current_Rdim = 1;
                        // Once the cascade residual reaches 0, later generators still run but are
                        // not marked as cooling.
                        if (Q_req > 0)
                        {
                            this.m_generateurs_en_froid.Add(generateur);
                            (generateur as IMoteur_Service_Refroidissement).Id_Refroidi = 1;
                        }
                        // N_Rdim is the unit count from m_Nb_Assemblage_Generateurs_Base_Appoint,
                        // or 1 when the generator is not in it. The request is split evenly, one
                        // unit is simulated, and Q_Cef, Phi_vc, Qprelec and Qrest are scaled back
                        // up by N. For example, 90 with N = 3 runs 30, and a unit Qrest of 5
                        // passes on 15.
                        N_Rdim = 1;
                        if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(generateur))
                            N_Rdim = m_Nb_Assemblage_Generateurs_Base_Appoint[generateur];

                        // The Multiply on the next line changes the generator's own Q_Cef_Fr
                        // before it is added to the totals.
                        this.m_Q_fou_gnr_fr = (generateur as IMoteur_Service_Refroidissement).Run_Fr(Q_req / N_Rdim, this.m_Theta_Aval_Fr, Current_Rdim); ;
                        (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr.Multiply(N_Rdim);
                        if (generateur is COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance)
                            (generateur as COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance).Phi_Rejet_Exp_Ch =this.m_Q_fou_gnr_fr + generateur.Q_cons * (generateur as COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance).Ret_Gnr;
                        this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Refroidissement, (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                        this.m_Phi_Vc_Tot += generateur.Phi_vc*N_Rdim;
                        this.m_Qprelec_Tot += generateur.Qprelec* N_Rdim;
                        // This generator's residual becomes the next generator's request. Skipped
                        // generators leave Q_req as it was.
                        Q_rep_transitoire = generateur.Qrest*N_Rdim;
                        // Gestion du résiduel pour le prochain générateur de la liste triée
                        Q_rep = Q_rep_transitoire;
                        Q_req = Q_rep;
                    }
                }
                // Final residual after the last generator; it equals the whole request when no
                // generator ran.
                this.m_Q_rep_Fr = Q_rep;
            }

        }


        /// <summary>
        /// Gestion en cascade chauffage.
        /// </summary>
        private void Gestion_Cascade_Chauffage()
        {
            // Cascade chauffage: non-reversible generators not in refroidissement take the running
            // request in list order, and reversible ambient generators either switch to chauffage
            // or absorb the request from their rejected heat.
            double Q_req ;
            double Q_rep;
            double Q_rep_transitoire;
            double Current_Rdim;
            double N_Rdim;
            // Valeur d'initiation de la cascade
            Q_req = this.m_Q_req_Ch_Tot_AR;
            Q_rep = this.m_Q_req_Ch_Tot_AR;
            // As in the refroidissement cascade, m_Q_rep_Ch is left unchanged when chauffage is
            // not allowed.
            if (this.m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                foreach (int i in m_List_Pos_Gen_Ch)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    if (!(generateur is COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance))
                    {
                        // Generators cooling in this step are skipped and the request passes them
                        // unchanged.
                        if (!m_generateurs_en_froid.Contains(generateur))
                        {
                            // Capacity left after the ECS fraction. A balloon assembly runs even
                            // when this is 0 or negative.
                            Current_Rdim = 1;
                            if (generateur is IMoteur_Service_ECS)
                                Current_Rdim -= (generateur as IMoteur_Service_ECS).R_fonctecs;
                            if (Current_Rdim > 0|| generateur is COMETH.COMETH_Assemblage_Ballon)
                            {
                                N_Rdim = 1;
                                if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(generateur))
                                    N_Rdim = m_Nb_Assemblage_Generateurs_Base_Appoint[generateur];
                                // De l'intérêt de la répartition binaire... Au générateur i.
                                (generateur as IMoteur_Service_Chauffage).Run_Ch((Q_req / N_Rdim ), this.m_Theta_Aval_Ch, Current_Rdim);
                                (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch.Multiply(N_Rdim);
                                this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);
                                // These two balloon assembly types also add their Q_Cef_Ecs under
                                // the ECS function.
                                if (generateur is Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Independant || generateur is Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)
                                    this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                                this.m_Phi_Vc_Tot += generateur.Phi_vc * N_Rdim;
                                this.m_Qprelec_Tot += generateur.Qprelec * N_Rdim;
                                // Residual scaled by N_Rdim and handed on as the next request.
                                Q_rep_transitoire = generateur.Qrest* N_Rdim;
                                // Gestion du résiduel pour le prochain générateur de la liste triée
                                Q_rep = Q_rep_transitoire;
                                Q_req = Q_rep;
                            }
                                
                        }
                    }else
                    {
                        //CAS BESOIN CHAUD - Générateur réversible à ambiance ventillé - (GT / PAC)
                        //Attention l'assemblage réversible est considéré comme en refroidissement si le Phi_rejet >0, en fonctionnement chaud i.e. : si la quantité de besoin chaud est supérieure au rejet disponible.
                        // On retire le rejet éventuel lié à l'implantation en ambiance ventilée à l'exterieur.
                        COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance reversible = (generateur as COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance);
                        // Compares the current cascade request with the threshold set during
                        // refroidissement. For example, a request of 10 against 25 goes to the
                        // else branch; a request of 40 switches the generator to chauffage. This
                        // branch uses neither N_Rdim nor a check of the refroidissement set.
                        if (Q_req > reversible.Phi_Rejet_Exp_Ch || (Q_req == 0 && reversible.Phi_Rejet_Exp_Ch == 0))
                        {
                            // Same reversal of the refroidissement totals as in the proportional
                            // version, done before Run_Ch replaces Phi_vc and Qprelec.
                            this.m_Q_Cef_Gen.Clear(E_Fonction_Generateur.Refroidissement);
                            this.m_Phi_Vc_Tot -= generateur.Phi_vc;
                            this.m_Qprelec_Tot -= generateur.Qprelec;
                            Current_Rdim = 1;
                            double Q_galaxie_ch = reversible.Run_Ch(Q_req, this.m_Theta_Aval_Ch, Current_Rdim);
                            this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);
                            this.m_Phi_Vc_Tot += generateur.Phi_vc;
                            this.m_Qprelec_Tot += generateur.Qprelec;
                            reversible.Phi_Rejet -= reversible.Generateur_Thermo_Refroidissement.Q_fou;
                            Q_rep_transitoire = generateur.Qrest;
                            // Gestion du résiduel pour le prochain générateur de la liste triée
                            Q_rep = Q_rep_transitoire;
                            Q_req = Q_rep;
                        }
                        else
                        {
                            // The rejected heat covers the request: Phi_Rejet is lowered by it and
                            // the cascade request drops to 0, so any later generator gets no
                            // request.
                            reversible.Phi_Rejet -= Q_req;
                            Q_req = 0;
                            Q_rep = 0;
                        }
                    }



                }
                // Final cascade residual, set only when chauffage is allowed.
                this.m_Q_rep_Ch = Q_rep;
            }

        }

        /// <summary>
        /// Gestion en cascade ECS.
        /// </summary>
        private void Gestion_Cascade_Ecs()
        {
            // Cascade ECS, following the same residual handoff as the other cascades and run only
            // for an enclosed ECS distribution.
            double Q_req ;
            double Q_rep ;
            double Q_rep_transitoire ;
            double Current_Rdim;
            // valeur d'initiation de la cascade.
            Q_req = this.m_Q_req_Ecs_Tot_AR;
            // valeur d'initiation de la cascade.
            Q_rep = this.m_Q_req_Ecs_Tot_AR;
            if(this.m_Dist_Primaire_ECS_Collection.Id_encl_e == 1) //Traitement des générateurs non enclosed seulement si l'emplacement sur maquette est bien en ENCLOSED. Sinon, rien n'a été calculé lors de l'appel des Bases.
            {
                foreach (int i in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    if (generateur is COMETH.COMETH_Assemblage_Ballon)
                        (generateur as COMETH.COMETH_Assemblage_Ballon).Id_encl_e = 1;//dans le cas d'une implantation Enclosed des générateurs pour les ballons, il faut remettre l'emplacement d'appel à 1.

                    // Generators in refroidissement are skipped and the request passes them
                    // unchanged.
                    if (!m_generateurs_en_froid.Contains(generateur))
                    {
                        // When the request has reached 0, only the kinds listed in this condition
                        // still run.
                        if (Q_req > 0 ||
                            // Pour libérer la machine d'un contexte d'attribution neuf. Intervient si le générateur n'a pas de besoin en échauffement : invitation à basculement sur chauffage pour solaire thermo.
                            (generateur as IMoteur_Service_ECS).IdEcs_Seul == 1 ||
                            // Pour assurer le bon potentiel ECS. Intervient si Q_req = 0 et le ballon de stockage est le premier de cascade. La consigne ECS est maintenue à la pdc recirculation de réseau par contre.
                            generateur is COMETH.COMETH_Assemblage_Ballon ||
                            // Pour plancher chauffant et équipeemnt avec effacement semi-centralisé 
                            generateur is Production_Stockage.IMoteur_Production_Stockage)
                        {
                            // ECS always runs with the full Current_Rdim of 1, with no
                            // ECS-fraction reduction.
                            Current_Rdim = 1;
                            (generateur as IMoteur_Service_ECS).Run_Ecs(Q_req, this.m_Theta_Aval_Ecs, Current_Rdim);
                            this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                            this.m_Phi_Vc_Tot += generateur.Phi_vc;
                            this.m_Qprelec_Tot += generateur.Qprelec;
                            // Residual of this generator becomes the next request.
                            Q_rep_transitoire = generateur.Qrest;
                            // Gestion du résiduel pour le prochain générateur de la liste triée
                            Q_rep = Q_rep_transitoire ;
                            Q_req = Q_rep;
                        }
                    }
                }
            }else // Cas d'une gestion en cascade ECS et d'un emplacement de générateurs non Enclosed, il faut remettre tous les resultats à 0 (car jusqu'à présent enclosed s'applique de luimeme même lors du choix "implantation des générateurs enclosed: non"
            {
                // Not enclosed: balloon assemblies are marked as not enclosed and no generator
                // runs.
                foreach (int i in m_List_Pos_Gen_Ecs)//distribute
                {
                    IMoteur_Service_ECS generateur = this.m_Generateur_Collection[i] as IMoteur_Service_ECS;
                    if (generateur is COMETH.COMETH_Assemblage_Ballon)
                        (generateur as COMETH.COMETH_Assemblage_Ballon).Id_encl_e = 0;
                }
            }
            // In the not-enclosed case Q_rep was never lowered, so the residual equals the whole
            // ECS request.
            this.m_Q_rep_Ecs = Q_rep;
        }


        /// <summary>
        /// Gestion en cascade fonctionnement générateurs.
        /// </summary>
        private void Gestion_Cascade_Fonctionnement_Generateur()
        {
            // Same order as the proportional dispatcher, for the same reasons of shared state.
            this.m_Gestion_Cascade_Avec_Sans_Ecs();
            this.m_Gestion_Cascade_Avec_Sans_Refroidissement();
            this.m_Gestion_Cascade_Avec_Sans_Chauffage();
        }

        /// <summary>
        /// Gestion alternée poste de chauffage mono generateur.
        /// </summary>
        private void Gestion_Alterne_Chauffage_Mono_Poste()
        {
            // Alternating chauffage: a generator runs while its switch counter is above 0, and the
            // counter is reset or counted down according to how the running request compares with
            // a position threshold.
            int k;
            double Q_req;
            double Q_rep;
            double Current_Rdim;
            double N_Rdim;
            // k follows the list position and reads m_Pngen_Ch at k + 1, so entry 0 is not used
            // here and the array needs at least one more entry than the list.
            k = 0;
            Q_req = this.m_Q_req_Ch_Tot_AR;
            Q_rep = this.m_Q_req_Ch_Tot_AR;
            if (this.m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                Current_Rdim = 1;
                foreach (int i in m_List_Pos_Gen_Ch)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    // If the request is below Rdim × m_Pngen_Ch[k + 1], the counter drops by 1
                    // (never below 0); otherwise it is reset to m_Nbasculement. With
                    // m_Nbasculement = 3, a generator keeps running for two low steps and stops on
                    // the third. The dictionary indexer needs the generator to be present already.
                    if (Q_req < generateur.Data.Rdim * this.m_Pngen_Ch[k + 1])
                        m_Nb_Basculements_Generateurs[generateur] = Math.Max(0, (m_Nb_Basculements_Generateurs[generateur] - 1));
                    else
                        m_Nb_Basculements_Generateurs[generateur] = m_Nbasculement;
                    // Counters are kept between calls, which gives the delay before switching.
                    if (m_Nb_Basculements_Generateurs[generateur] > 0)
                    {
                        N_Rdim = 1;
                        if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(generateur))
                            N_Rdim = m_Nb_Assemblage_Generateurs_Base_Appoint[generateur];

                        (generateur as IMoteur_Service_Chauffage).Run_Ch(Q_req / N_Rdim, this.m_Theta_Aval_Ch, Current_Rdim);
                        // The residual, scaled by N_Rdim, becomes the request for the next
                        // generator.
                        Q_rep = generateur.Qrest * N_Rdim;
                        Q_req = Q_rep;
                        (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch.Multiply(N_Rdim);
                        this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);
                        this.m_Phi_Vc_Tot += generateur.Phi_vc* N_Rdim;
                        this.m_Qprelec_Tot += generateur.Qprelec* N_Rdim;
                    }
                    // A generator that does not run passes the request on unchanged.
                    Q_rep = Q_req;
                    k++;
                }
                // Set only inside the season block, as in the cascade.
                this.m_Q_rep_Ch = Q_rep;
            }

        }


        /// <summary>
        /// Gestion alternée poste de refroidissement mono générateur.
        /// </summary>
        private void Gestion_Alterne_Refroidissement_Mono_Poste()
        {
            // Alternating refroidissement with the same counter rule as chauffage, using
            // m_Pngen_Fr and no N_Rdim.
            int k;
            double Q_req;
            double Q_rep;
            double Current_Rdim;
            k = 0;
            Q_req = this.m_Q_req_Fr_Tot_AR;
            Q_rep = this.m_Q_req_Fr_Tot_AR;
            if (this.m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                Current_Rdim = 1;
                foreach (int i in m_List_Pos_Gen_Fr)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    // Threshold is Rdim × m_Pngen_Fr[k + 1] against the running request.
                    if (Q_req < generateur.Data.Rdim * this.m_Pngen_Fr[k + 1])
                        m_Nb_Basculements_Generateurs[generateur] = Math.Max(0, (m_Nb_Basculements_Generateurs[generateur] - 1));
                    else
                        m_Nb_Basculements_Generateurs[generateur] = m_Nbasculement;
                    if (m_Nb_Basculements_Generateurs[generateur] > 0)
                    {
                        // Running generators are added to m_generateurs_en_froid. This method does
                        // not empty the set first, so earlier entries stay.
                        m_generateurs_en_froid.Add(generateur);
                        (generateur as IMoteur_Service_Refroidissement).Id_Refroidi = 1;
                        double Q_galaxie_fr = (generateur as IMoteur_Service_Refroidissement).Run_Fr(Q_req, this.m_Theta_Aval_Fr, Current_Rdim);
                        Q_rep = generateur.Qrest;
                        // Residual becomes the next request.
                        Q_req = Q_rep;
                        this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Refroidissement, (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                        this.m_Phi_Vc_Tot += generateur.Phi_vc;
                        this.m_Qprelec_Tot += generateur.Qprelec;
                    }
                    // Skipped generators pass the request on unchanged.
                    Q_rep = Q_req;
                    k++;
                }
                this.m_Q_rep_Fr = Q_rep;
            }

        }

        /// <summary>
        /// Gestion alternée poste ECS mono-générateur.
        /// </summary>
        private void Gestion_Alterne_Ecs_Mono_Poste()
        {
            // Alternating ECS with the same counter rule, run only for an enclosed ECS
            // distribution.
            int k ;
            double Q_req;
            double Q_rep;
            double Current_Rdim;
            k = 0;
            Q_req = this.m_Q_req_Ecs_Tot_AR;
            Q_rep = this.m_Q_req_Ecs_Tot_AR;
            if (this.m_Dist_Primaire_ECS_Collection.Id_encl_e == 1)//Traitement des générateurs non enclosed seulement si l'emplacement sur maquette est bien en ENCLOSED. Sinon, rien n'a été calculé lors de l'appel des Bases.
            {
                Current_Rdim = 1;
                foreach (int i in m_List_Pos_Gen_Ecs)
                {
                    IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                    if (generateur is COMETH.COMETH_Assemblage_Ballon)
                        (generateur as COMETH.COMETH_Assemblage_Ballon).Id_encl_e = 1;//dans le cas d'une implantation Enclosed des générateurs pour les ballons, il faut remettre l'emplacement d'appel à 1.

                    // Threshold uses m_Pngen_Ecs at k + 1.
                    if (Q_req < generateur.Data.Rdim * this.m_Pngen_Ecs[k + 1])
                        m_Nb_Basculements_Generateurs[generateur] = Math.Max(0, (m_Nb_Basculements_Generateurs[generateur] - 1));
                    else
                        m_Nb_Basculements_Generateurs[generateur] = m_Nbasculement;
                    // Counter test: the generator runs only while its counter is above 0.
                    if (m_Nb_Basculements_Generateurs[generateur] > 0)
                    {
                        (generateur as IMoteur_Service_ECS).Run_Ecs(Q_req, this.m_Theta_Aval_Ecs, Current_Rdim);
                        // The running request becomes this generator's residual.
                        Q_rep = generateur.Qrest;
                        Q_req = Q_rep;
                        this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                        this.m_Phi_Vc_Tot += generateur.Phi_vc;
                        this.m_Qprelec_Tot += generateur.Qprelec;
                    }
                    Q_rep = Q_req;
                    k++;
                }
            }else // Cas d'une gestion alternée ECS et d'un emplacement de générateurs non Enclosed, il faut remettre les résultats des générateurs de la dernière itération à 0, car quoi qu'il arrive ils ne sont plus utilisés.
            {
                // Not enclosed: balloon assemblies are marked as not enclosed, nothing runs, and
                // the residual stays equal to the request.
                foreach (int i in m_List_Pos_Gen_Ecs)//distribute
                {
                    IMoteur_Service_ECS generateur = this.m_Generateur_Collection[i] as IMoteur_Service_ECS;
                    if (generateur is COMETH.COMETH_Assemblage_Ballon)
                        (generateur as COMETH.COMETH_Assemblage_Ballon).Id_encl_e = 0;
                }
            }
            // Assigned in both branches, so in the not-enclosed case it reports the whole request.
            this.m_Q_rep_Ecs = Q_rep;
        }
        /// <summary>
        /// Gestion alternée mono-générateur chauffage, refroidissement et ECS.
        /// </summary>
        private void Gestion_Alterne_Fonctionnement_Generateur_Mono_Poste()
        {
            // Same ECS, refroidissement, chauffage order as the other dispatchers.
            this.m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste();
            this.m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste();
            this.m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste();
        }
        /// <summary>
        /// Gestion alternée mono générateur chauffage et ecs simultanée.
        /// </summary>
        private void Gestion_Alterne_Fonctionnement_Generateur_Chauffage_Et_ECS()
        {
            // Alternating sharing over one list of generators that carry both chauffage and ECS.
            // Each running generator first takes the ECS request and then the chauffage request,
            // and each service keeps its own running residual.
            int k;
            double Q_req_chauffage;
            double Q_rep_chauffage;
            double Q_req_ecs;
            double Q_rep_ecs;
            double Current_Rdim;
            double Q_rep_transitoire;
            double N_Rdim;

            Q_rep_ecs = this.m_Q_req_Ecs_Tot_AR;
            Q_req_ecs = this.m_Q_req_Ecs_Tot_AR;

            Q_rep_chauffage = this.m_Q_req_Ch_Tot_AR;
            Q_req_chauffage = this.m_Q_req_Ch_Tot_AR;
            
            k = 0;
            Current_Rdim = 1;
            
            // Both services are computed when either chauffage is allowed or ECS is enclosed;
            // there is no separate test per service.
            if (this.m_Saison_Generation.Aut_eff_gen_ch == 1||this.m_Dist_Primaire_ECS_Collection.Id_encl_e==1)
            {
                
                    foreach (int i in m_List_Pos_Gen_Ch_Ecs)
                    {
                        IMoteur_Generateur generateur = this.m_Generateur_Collection[i];
                        // The counter threshold uses the combined running request. For example,
                        // chauffage 20 + ECS 10 = 30 against Rdim 1 × m_Pngen_Ch_Ecs 40 counts the
                        // counter down.
                        if (Q_req_chauffage+Q_req_ecs < generateur.Data.Rdim * this.m_Pngen_Ch_Ecs[k + 1])
                            m_Nb_Basculements_Generateurs[generateur] = Math.Max(0, (m_Nb_Basculements_Generateurs[generateur] - 1));
                        else
                            m_Nb_Basculements_Generateurs[generateur] = m_Nbasculement;
                    if (m_Nb_Basculements_Generateurs[generateur] > 0)
                    {
                        N_Rdim = 1;
                        if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(generateur))
                            N_Rdim = m_Nb_Assemblage_Generateurs_Base_Appoint[generateur];

                        // ECS is run first with the full Current_Rdim of 1, and its N_Rdim-scaled
                        // residual becomes the next ECS request.
                        Current_Rdim = 1;
                        (generateur as IMoteur_Service_ECS).Run_Ecs(Q_req_ecs/ N_Rdim, this.m_Theta_Aval_Ecs, Current_Rdim);
                        Q_rep_transitoire = generateur.Qrest * N_Rdim;
                        Q_req_ecs = Q_rep_transitoire;
                        (generateur as IMoteur_Service_ECS).Q_Cef_Ecs.Multiply(N_Rdim);
                        this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                        this.m_Phi_Vc_Tot += generateur.Phi_vc* N_Rdim;
                        this.m_Qprelec_Tot += generateur.Qprelec* N_Rdim;

                        // Chauffage then gets the capacity left after the ECS fraction. For
                        // example, R_fonctecs 0.25 leaves 0.75. It runs only when that is positive
                        // and the generator is not ECS-only.
                        Current_Rdim = 1 - (generateur as IMoteur_Service_ECS).R_fonctecs;
                        if (Current_Rdim > 0 && (generateur as IMoteur_Service_ECS).IdEcs_Seul == 0)
                        {
                            (generateur as IMoteur_Service_Chauffage).Run_Ch(Q_req_chauffage / N_Rdim, this.m_Theta_Aval_Ch,Current_Rdim);
                            // The chauffage residual is scaled by N_Rdim and carried to the next
                            // generator.
                            Q_rep_transitoire = generateur.Qrest* N_Rdim;
                            Q_req_chauffage = Q_rep_transitoire;
                            (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch.Multiply(N_Rdim);
                            this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);
                            this.m_Phi_Vc_Tot += generateur.Phi_vc* N_Rdim;
                            this.m_Qprelec_Tot += generateur.Qprelec* N_Rdim;
                        }
                        
                    }
                    // Skipped generators leave both running requests unchanged, so these copies
                    // pass them on.
                    Q_rep_ecs = Q_req_ecs;
                    Q_rep_chauffage = Q_req_chauffage;
                    k++;
                }
                
                // Both residuals are written only when the block above ran; otherwise they keep
                // their earlier values.
                this.m_Q_rep_Ch = Q_rep_chauffage;
                this.m_Q_rep_Ecs = Q_rep_ecs;
                
            }
        }
    }
}
