/*
 * Wires up the heating, cooling and ECS calculation paths of the generation regulation, then
 * supplies the per-step methods that split demand across groups. Init picks each service's
 * delegates by whether its primary distribution collection is empty, chooses the generator
 * management for m_Type_Priorite, and seeds the per-group request, consumption and output lists.
 * At each step, Calcul_Energie_Total_Requise must run before Calcul_Ratio_Besoins, because the
 * ratio methods divide by the *_Tot_SR totals. The group ratios must exist before the
 * Calcul_Demande_energie_par_groupe_* methods scale consumption, and before the fictive
 * temperature methods average over m_Rat_Bes_Gen_*.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Classe de définition des méthodes d'influences réciproques
    /// </summary>
    partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet , IMoteur_Element_Systeme_Connecte_Espace_Tampon // Out du COMETH + implements interfaces
    {
        /// <summary>
        /// Initialisation des mthodes d'accès
        /// </summary>
        public virtual void Init(COMETH_Batiment_Collection cometh_batiment_collection)
        {
          

            #region ECS

            // An empty ECS primary collection selects the Sans variants;
            // Calcul_Ratio_Besoins_Sans_Ecs has an empty body, so the ECS group ratios and
            // requests are then never computed.
            if(  m_Dist_Primaire_ECS_Collection.Count != 0 )
            {
                // The collection is initialised before its Run and ratio delegates are bound.
                m_Dist_Primaire_ECS_Collection.Init();
                m_Calcul_Dist_Primaire_ECS = Run_Avec_Dist_Primaire_ECS;
                m_Calcul_Ratio_Besoins_Ecs = Calcul_Ratio_Besoins_Avec_Ecs;

                // This per-group ECS consumption delegate is assigned only in this branch.
                Calcul_Demande_energie_par_groupe_Ecs = Calcul_Demande_energie_par_groupe_Ecs_Active;
               
            }
            else 
            {
                m_Calcul_Dist_Primaire_ECS = Run_Sans_Dist_Primaire_ECS;
                m_Calcul_Ratio_Besoins_Ecs = Calcul_Ratio_Besoins_Sans_Ecs;
            }

            #endregion ECS

            #region Chauffage

            if (m_Dist_Primaire_Chaud_Collection.Count != 0)
            {
                // The heating collection's Init takes no argument, unlike the cooling collection
                // below, which receives the building.
                m_Dist_Primaire_Chaud_Collection.Init();

                m_Calcul_Dist_Primaire_Chaud = Run_Avec_Dist_Primaire_Chaud;
                Calcul_Demande_energie_par_groupe_Chaud = Calcul_Demande_energie_par_groupe_Avec_Chaud;
                m_Calcul_Ratio_Besoins_Chaud = Calcul_Ratio_Besoins_Avec_Chaud;

                // Cached for Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Chaud,
                // which uses it as the downstream temperature when a heating relance is flagged.
                m_Theta_Max_Ch_dp = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;

                // Only the last distribution's Type_Prim chooses the temperature method.
                // Reseau_Distribution_Fictif selects a demand-weighted average of equivalent
                // downstream air temperatures, and any other type selects the hydraulic rule.
                if(m_Dist_Primaire_Chaud_Collection[m_Dist_Primaire_Chaud_Collection.Count-1].Ges_Reg_Primaire_Chaud.Type_Prim == RT_Type_2nd.Reseau_Distribution_Fictif) 
                { 
                    m_Calcul_Temperatures_Fonctionnement_Generation_Chaud = Calcul_Temperatures_Fonctionnement_Generation_Fictif_Chaud;
                }
                else
                {
                    m_Calcul_Temperatures_Fonctionnement_Generation_Chaud = Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Chaud;
                }
            }
            else
            {
                m_Calcul_Dist_Primaire_Chaud = Run_Sans_Dist_Primaire_Chaud;
                m_Calcul_Ratio_Besoins_Chaud = Calcul_Ratio_Besoins_Sans_Chaud;
                // Heating and cooling share this empty method, so without distributions
                // m_Theta_Aval_* keep their previous values.
                m_Calcul_Temperatures_Fonctionnement_Generation_Chaud = Calcul_Temperatures_Fonctionnement_Generation_Sans_Reseaux;
            }
            #endregion Chauffage


            #region Froid

            if (m_Dist_Primaire_Froid_Collection.Count != 0)
            {
                // A new default building is the fallback when no building's Index equals Id_Bat.
                // Otherwise the first match is kept and the search stops.
                COMETH_Batiment m_Bat = new COMETH_Batiment(); 

                foreach (COMETH_Batiment b_cometh in cometh_batiment_collection)
                {
                    if (b_cometh.Index == this.Id_Bat)
                    {
                        m_Bat = b_cometh;
                        break;
                    }
                }
                
                // The cooling collection needs the building matched above, so the lookup must come
                // first.
                m_Dist_Primaire_Froid_Collection.Init(m_Bat);
                m_Calcul_Dist_Primaire_Froid = Run_Avec_Dist_Primaire_Froid;
                Calcul_Demande_energie_par_groupe_Froid = Calcul_Demande_energie_par_groupe_Froid_Active;
                m_Calcul_Ratio_Besoins_Froid = Calcul_Ratio_Besoins_Avec_Froid;

                // Cooled counterpart of m_Theta_Max_Ch_dp, cached once from the collection.
                m_Theta_Min_Fr_dp = m_Dist_Primaire_Froid_Collection.Theta_Min_Fr;

                // As for heating, only the last cooling distribution's Type_Prim decides between
                // the fictive and hydraulic temperature methods.
                if (m_Dist_Primaire_Froid_Collection[m_Dist_Primaire_Froid_Collection.Count - 1].Ges_Reg_Primaire_Froid.Type_Prim == RT_Type_2nd.Reseau_Distribution_Fictif)
                {
                    m_Calcul_Temperatures_Fonctionnement_Generation_Froid = Calcul_Temperatures_Fonctionnement_Generation_Fictif_Froid;
                }
                else
                {
                    m_Calcul_Temperatures_Fonctionnement_Generation_Froid = Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Froid;
                }
            }
            else
            {
                m_Calcul_Dist_Primaire_Froid = Run_Sans_Dist_Primaire_Froid;
                m_Calcul_Ratio_Besoins_Froid = Calcul_Ratio_Besoins_Sans_Froid;
                m_Calcul_Temperatures_Fonctionnement_Generation_Froid = Calcul_Temperatures_Fonctionnement_Generation_Sans_Reseaux;
            }
            #endregion

            // m_Saison_Generation supplies the Aut_eff_gen_ch and Aut_eff_gen_fr values that
            // Calcul_Aux_Amont passes to each upstream source.
            m_Saison_Generation.Init();
           

            #region GestionPriorités

            // The three priority modes are tested by independent ifs. A value matching none of
            // them leaves m_Gestion_Priorite_Fonctionnement_Generateur unassigned by this method.
            if(m_Type_Priorite == E_Type_Priorite.Sans_priorite)
            {
                // Nominal-power split ratios are computed only in the no-priority mode; the
                // cascade and alternate modes sort the generators instead.
                Calcul_Ratio_Repartitions_Puissances_Nominales_Generateurs();
                m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Sans_Priorite_Fonctionnement_Generateur;

                #region Chauffage

                // Each service without distributions falls back to
                // Gestion_Sans_Priorite_Sans_Generateur, so the per-service delegate is never left
                // unset in this mode.
                if (m_Dist_Primaire_Chaud_Collection.Count != 0)
                    m_Gestion_Sans_Priorite_Avec_Sans_Chauffage = Gestion_Sans_Priorite_Chauffage;
                else
                    m_Gestion_Sans_Priorite_Avec_Sans_Chauffage = Gestion_Sans_Priorite_Sans_Generateur;


                #endregion

                #region Froid

                if (m_Dist_Primaire_Froid_Collection.Count != 0)
                    m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement = Gestion_Sans_Priorite_Refroidissement;
                else
                    m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement = Gestion_Sans_Priorite_Sans_Generateur;

                #endregion

                #region ECS

                if (m_Dist_Primaire_ECS_Collection.Count != 0)
                    m_Gestion_Sans_Priorite_Avec_Sans_Ecs = Gestion_Sans_Priorite_Ecs;
                else
                    m_Gestion_Sans_Priorite_Avec_Sans_Ecs = Gestion_Sans_Priorite_Sans_Generateur;

                #endregion
            }

            if (m_Type_Priorite == E_Type_Priorite.Generateurs_En_Cascade)
            {
                // Generators are first grouped by function, then ordered by priority within that
                // grouping, so these two sorts run in this order.
                Tri_Generateur_Ch_Fr_Ecs(); // Classement des générateurs par fonctionnement
                Tri_Generateurs_Selon_Priorite();  // Classement selon la priorité
                m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Cascade_Fonctionnement_Generateur; 

                if (m_Dist_Primaire_Chaud_Collection.Count != 0)
                    m_Gestion_Cascade_Avec_Sans_Chauffage = Gestion_Cascade_Chauffage;
                else
                    m_Gestion_Cascade_Avec_Sans_Chauffage = Gestion_Sans_Priorite_Sans_Generateur; // pas de besoins, on prend alors la méthode sans priorité en global par sécurité

                if (m_Dist_Primaire_Froid_Collection.Count != 0)
                    m_Gestion_Cascade_Avec_Sans_Refroidissement = Gestion_Cascade_Refroidissement;
                else
                    m_Gestion_Cascade_Avec_Sans_Refroidissement = Gestion_Sans_Priorite_Sans_Generateur; // pas de besoins, on prend alors la méthode sans priorité en global par sécurité

                if (m_Dist_Primaire_ECS_Collection.Count != 0)
                    m_Gestion_Cascade_Avec_Sans_Ecs = Gestion_Cascade_Ecs;
                else
                    m_Gestion_Cascade_Avec_Sans_Ecs = Gestion_Sans_Priorite_Sans_Generateur; // pas de besoins, on prend alors la méthode sans priorité en global par sécurité

            }

            if (m_Type_Priorite == E_Type_Priorite.Generateurs_Alternes)
            {
                // Only the last generator's Id_Fou_Gen picks the alternate branch. Any function
                // other than Chauffage_et_ECS or Chauffage_et_Refroidissement_et_ECS takes the
                // mono-poste path with per-service delegates.
                if (m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                    && m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    Tri_Generateur_Ch_Fr_Ecs(); // Classement des générateurs par fonctionnement
                    Tri_Generateurs_Selon_Puissances_Nominales();  // Classement puissance nominale
                    // Only this mono-poste branch sets the m_Gestion_Alterne_*_Mono_Poste
                    // delegates; the multi-function branches below leave them untouched.
                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Mono_Poste;

                    if (m_Dist_Primaire_Chaud_Collection.Count != 0)
                        m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste = Gestion_Alterne_Chauffage_Mono_Poste;
                    else
                        m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste = Gestion_Sans_Priorite_Sans_Generateur;

                    if (m_Dist_Primaire_Froid_Collection.Count != 0)
                        m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste = Gestion_Alterne_Refroidissement_Mono_Poste;
                    else
                        m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste = Gestion_Sans_Priorite_Sans_Generateur;

                    if (m_Dist_Primaire_ECS_Collection.Count != 0)
                        m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste = Gestion_Alterne_Ecs_Mono_Poste;
                    else
                        m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste = Gestion_Sans_Priorite_Sans_Generateur;

                }

                else if(m_Generateur_Collection[m_Generateur_Collection.Count-1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                {
                    // For a heating-and-ECS generator, the grouping and the nominal-power sort
                    // cover the heating and ECS functions together.
                    Tri_Generateur_Ch_Ecs();
                    Tri_Generateurs_Ch_Ecs_Selon_Puissances_Nominales();
                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Chauffage_Et_ECS;
                }

                else if (m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    // For a heating, cooling and ECS generator, both the heating/ECS and the
                    // cooling/ECS nominal-power sorts are run after the multi-poste grouping.
                    Tri_Generateur_MultiPoste_Ch_Fr_Ecs();
                    Tri_Generateurs_Ch_Ecs_Selon_Puissances_Nominales();
                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Chauffage_Et_ECS;
                    Tri_Generateurs_Fr_Ecs_Selon_Puissances_Nominales();
                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Refroidissement_Et_ECS;
                }

                else
                {
                    throw new NotSupportedException("La gestion régulation altérnée n'accepte pas de générateurs multiposte chauffage/refroidissement.");
                }


            }

            #endregion


            // Runs after the priority setup and before the per-group dictionaries are seeded.
            Calcul_Ratio_Repartition_Surfaciques();
                       

            #region Préparation_Résolution

            // Each heating group starts with zero request and a fresh consumption matrix. The ECS
            // and cooling loops write into the same m_Q_Cef_gr, so a group listed for several
            // services ends with the matrix created by the last loop, cooling. All are empty, so
            // no values are lost.
            foreach (int i_Ch in m_List_Gr_Ch)
            {
                m_Q_req_ch[i_Ch] =0;
                m_Q_Cef_gr[i_Ch] = new COMETH_Matrice_Consommation();

                // outputs
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch.Add(i_Ch);
            }
                
            foreach (int i_Ecs in m_List_Gr_ECS)
            {
                m_Q_req_ecs[i_Ecs] = 0;
                m_Q_Cef_gr[i_Ecs] = new COMETH_Matrice_Consommation();

                // outputs
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS.Add(i_Ecs);
            }
                
            foreach (int i_Fr in m_List_Gr_Fr)
            {
                m_Q_req_fr[i_Fr]= 0;
                m_Q_Cef_gr[i_Fr] = new COMETH_Matrice_Consommation();

                // outputs
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr.Add(i_Fr);
            }
                

            // m_List_Gr_Ch_Ecs and the output lists are appended to here, not cleared. Heating
            // groups are added without a duplicate check.
            foreach (int i_Ch in m_List_Gr_Ch)
            {
                m_List_Gr_Ch_Ecs.Add(i_Ch);

                //outputs
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs.Add(i_Ch);
            }
                

            // Only ECS groups not already present are added, so the list is the union of the two.
            // Example: heating {1,2} and ECS {2,5} give {1,2,5}, heating groups first.
            foreach (int i_Ecs in m_List_Gr_ECS)
            {
                if (!m_List_Gr_Ch_Ecs.Contains(i_Ecs))
                {
                    m_List_Gr_Ch_Ecs.Add(i_Ecs);

                    //outputs
                    m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs.Add(i_Ecs);
                }
                    
            }


            #endregion 


        }

        /// <summary>
        /// Sums the current primary fluxes into the totals read by the ratio methods. The AR totals
        /// add the m_Q_rep_*_h_1 terms and the SR totals do not. The ratio methods divide by SR
        /// only.
        /// </summary>
        protected virtual void Calcul_Energie_Total_Requise()
        {
            double m_Dess_Ch_Tot = 0.0; // dbessin chauffage total
            double m_Dess_Fr_Tot = 0.0; // dbessin refroidissement total

            foreach (IMoteur_Distribution_Intergroupe_Chaud m_Dist_Prim_Ch in m_Dist_Primaire_Chaud_Collection)
            {
                m_Dess_Ch_Tot += m_Dist_Prim_Ch.Phi_Sys_Prim;
            }

            m_Q_req_Ch_Tot_AR = m_Dess_Ch_Tot + m_Q_rep_Ch_h_1; // Besoins totaux chauffage avec prise en compte des besoins des générateurs
            m_Q_req_Ch_Tot_SR = m_Dess_Ch_Tot;

            // Cooling fluxes are summed and then negated, so a cooling flux of negative sign gives
            // a positive request. Example: fluxes -3 and -2 give m_Dess_Fr_Tot = -5 and SR = 5.
            // With m_Q_rep_Fr_h_1 = 1, AR = 6.
            foreach (COMETH_Distribution_Intergroupe_Froid m_Dist_Prim_Fr in m_Dist_Primaire_Froid_Collection)
            {
                m_Dess_Fr_Tot += m_Dist_Prim_Fr.Phi_Sys_Prim;
            }

            m_Q_req_Fr_Tot_AR = - m_Dess_Fr_Tot +m_Q_rep_Fr_h_1; // Besoins totaux froid avec prise en compte des besoins des générateurs 
            m_Q_req_Fr_Tot_SR = - m_Dess_Fr_Tot;

            // The ECS total is read from the collection's Qw_prim rather than summed per
            // distribution.
            m_Q_req_Ecs_Tot_SR = m_Dist_Primaire_ECS_Collection.Qw_prim;
            m_Q_req_Ecs_Tot_AR = m_Dist_Primaire_ECS_Collection.Qw_prim + m_Q_rep_Ecs_h_1;
        }

        /// <summary>
        /// Calcul des demandes en énergie par groupe activé
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_Avec_Chaud()
        {

            // Each heating group's matrix gets the heating line through AddLineTo and is then
            // scaled by that group's m_Rat_Bes_gr_Ch. The ratios from
            // Calcul_Ratio_Besoins_Avec_Chaud must therefore be current.
            foreach (int gr_ch in m_List_Gr_Ch)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.Chauffage,m_Q_Cef_gr[gr_ch]);
                m_Q_Cef_gr[gr_ch].Multiply_Line(E_Fonction_Generateur.Chauffage, m_Rat_Bes_gr_Ch[gr_ch]);
            }

            // The per-group heating requests computed by the ratio step are broadcast after the
            // matrices are filled.
            Broadcast_Qreq_Ch(m_Q_req_ch);
 
        }

        /// <summary>
        /// Has the same steps as Calcul_Demande_energie_par_groupe_Avec_Chaud. Init binds the
        /// non-Mixte one.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_Avec_Chaud_Mixte()
        {
            foreach (int gr_ch in m_List_Gr_Ch)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.Chauffage, m_Q_Cef_gr[gr_ch]);
                m_Q_Cef_gr[gr_ch].Multiply_Line(E_Fonction_Generateur.Chauffage, m_Rat_Bes_gr_Ch[gr_ch]);
            }

            Broadcast_Qreq_Ch(m_Q_req_ch);

        }

        /// <summary>
        /// Cooling counterpart. It uses m_Rat_Bes_gr_Fr and broadcasts m_Q_req_fr.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_Froid_Active()
        {
            foreach (int gr_fr in m_List_Gr_Fr)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.Refroidissement, m_Q_Cef_gr[gr_fr]);
                m_Q_Cef_gr[gr_fr].Multiply_Line(E_Fonction_Generateur.Refroidissement, m_Rat_Bes_gr_Fr[gr_fr]);
            }

            Broadcast_Qreq_Fr(m_Q_req_fr);
        }

        /// <summary>
        /// ECS counterpart. Unlike heating and cooling, it broadcasts no requests.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_Ecs_Active()
        {
            foreach (int gr_ecs in m_List_Gr_ECS)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.ECS, m_Q_Cef_gr[gr_ecs]);
                m_Q_Cef_gr[gr_ecs].Multiply_Line(E_Fonction_Generateur.ECS, m_Rat_Bes_gr_Ecs[gr_ecs]);
            }
        }

        /// <summary>
        /// Splits m_Qprelec_Tot over the heating-or-ECS groups by their combined ratio. Example: a
        /// total of 10 and a ratio of 0.3 give 3.
        /// </summary>
        internal void Calcul_Production_Electricité_par_groupe() 
        {
            foreach (int gr in m_List_Gr_Ch_Ecs)
            {
                // With no combined ratios yet, every group gets zero instead.
                if (m_Rat_Bes_gr_Ch_Ecs.Count > 0)
                {
                    m_Q_prelec_gr[gr] = m_Qprelec_Tot * m_Rat_Bes_gr_Ch_Ecs[gr];
                }
                else
                {
                    m_Q_prelec_gr[gr] = 0;
                }
            }
            // Nothing is broadcast when no group was listed.
            if (m_Q_prelec_gr.Count > 0)
            {
                Broadcast_Qprelec_Groupes(m_Q_prelec_gr);
            }
                
        }

        /// <summary>
        /// No-op variants with empty bodies, for use when a service has no per-group work.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_chaud_Inactive() { }
        internal void Calcul_Demande_energie_par_groupe_froid_Inactive() { }
        internal void Calcul_Demande_energie_par_groupe_ecs_Inactive() { }

        #region Calcul_ratio_besoins

        /// <summary>
        /// Calcul du ratio de besoins pour chaque système
        /// </summary>
        protected void Calcul_Ratio_Besoins()
        {

            // The per-service ratios run first because Calcul_Ratio_Besoin_Chaud_Ecs reads
            // m_Q_req_ch, m_Q_req_ecs, m_Rat_Bes_gr_Ch and m_Rat_Bes_gr_Ecs.
            m_Calcul_Ratio_Besoins_Chaud();

            m_Calcul_Ratio_Besoins_Froid();

            m_Calcul_Ratio_Besoins_Ecs();
            Calcul_Ratio_Besoin_Chaud_Ecs();
        }

        /// <summary>
        /// Gives each heating-or-ECS group one share of the combined heating and ECS demand. That
        /// share feeds the electricity split in Calcul_Production_Electricité_par_groupe.
        /// </summary>
        private void Calcul_Ratio_Besoin_Chaud_Ecs()
        {

            if (m_Q_req_Ch_Tot_SR + m_Q_req_Ecs_Tot_SR > 0)
            {
                foreach (int gr_ch_ecs in m_List_Gr_Ch_Ecs)   // m_List_Gr_Ch_Ecs --> Liste les groupes avec chauffage OU ecs
                {
                    // A group missing from either request dictionary counts as zero for it.
                    // Example: totals of 8 heating and 2 ECS; group A (6 heating, 0 ECS) gets 0.6,
                    // group B (2, 2) gets 0.4.
                    m_Rat_Bes_gr_Ch_Ecs[gr_ch_ecs] = ((m_Q_req_ch.ContainsKey(gr_ch_ecs) ? m_Q_req_ch[gr_ch_ecs] : 0) + (m_Q_req_ecs.ContainsKey(gr_ch_ecs) ? m_Q_req_ecs[gr_ch_ecs] : 0)) / (m_Q_req_Ch_Tot_SR + m_Q_req_Ecs_Tot_SR);
                }

            }
            else
            {
                // With no positive demand, shares fall back to Adess weights. Each heating
                // primary's Adess is multiplied by the group's overall heating ratio, and each ECS
                // distribution's Adess_e by the group's ECS ratio.
                foreach (int gr_ch_ecs in m_List_Gr_Ch_Ecs)   // m_List_Gr_Ch_Ecs --> Liste les groupes avec chauffage OU ecs
                {
                    double m_A_Dess = 0.0;
                    double m_A_Dess_ecs = 0.0;

                    foreach(IMoteur_Distribution_Intergroupe_Chaud m_Dist_Prim_Ch in m_Dist_Primaire_Chaud_Collection)
                    {
                        m_A_Dess += m_Dist_Prim_Ch.Ges_Reg_Primaire_Chaud.Adess * (m_Rat_Bes_gr_Ch.ContainsKey(gr_ch_ecs) ? m_Rat_Bes_gr_Ch[gr_ch_ecs] : 0);
                    }

                    foreach(IMoteur_Distribution_Intergroupe_ECS m_Dist_Prim_Ecs in m_Dist_Primaire_ECS_Collection)
                    {
                        m_A_Dess_ecs += m_Dist_Prim_Ecs.Adess_e * (m_Rat_Bes_gr_Ecs.ContainsKey(gr_ch_ecs) ? m_Rat_Bes_gr_Ecs[gr_ch_ecs] : 0);
                    }

                    // m_A_dess_Ch_ECS is not assigned in this method. If it is zero, the double
                    // division gives NaN or infinity rather than throwing.
                    m_Rat_Bes_gr_Ch_Ecs[gr_ch_ecs] = (m_A_Dess + m_A_Dess_ecs) /  m_A_dess_Ch_ECS;
                }
            }
        }

        /// <summary>
        /// Splits total heating demand into per-distribution shares, then into per-group ratios and
        /// per-group requests.
        /// </summary>
        private void Calcul_Ratio_Besoins_Avec_Chaud()
        {
            // A zero or negative total uses the surface ratios m_Rat_Surf_Dess_Ch instead, which
            // avoids dividing by it. Example: fluxes 6 and 4 over a total of 10 give shares 0.6
            // and 0.4.
            if(m_Q_req_Ch_Tot_SR > 0)
            {
                foreach (IMoteur_Distribution_Intergroupe_Chaud m_Dist_Ch in m_Dist_Primaire_Chaud_Collection)
                {
                    m_Rat_Bes_Gen_Ch[m_Dist_Ch.Index] = m_Dist_Ch.Phi_Sys_Prim / m_Q_req_Ch_Tot_SR;
                }
            }
            else
            {
                foreach (IMoteur_Distribution_Intergroupe_Chaud m_Dist_Ch in m_Dist_Primaire_Chaud_Collection)
                {
                    m_Rat_Bes_Gen_Ch[m_Dist_Ch.Index] = m_Rat_Surf_Dess_Ch[m_Dist_Ch.Index];

                }
            }
           

            // Zeroed first because the next loop accumulates with +=. Without this, ratios from
            // the previous call would add up.
            foreach (int gr_ch in m_List_Gr_Ch)
            {
                m_Rat_Bes_gr_Ch[gr_ch] = 0;
            }


            foreach (IMoteur_Distribution_Intergroupe_Chaud m_Dist_Ch in m_Dist_Primaire_Chaud_Collection)
            {
                // Each distribution spreads its share over its own groups. Example: P1 (0.6)
                // splits {1:0.5, 2:0.5} and P2 (0.4) gives {2:1.0}, so group 1 gets 0.3 and group
                // 2 gets 0.7.
                foreach(var m_Prim_Chaud_gr in m_Dist_Ch.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr)
                {
                    m_Rat_Bes_gr_Ch[m_Prim_Chaud_gr.Key] += m_Prim_Chaud_gr.Value*m_Rat_Bes_Gen_Ch[m_Dist_Ch.Index] ;
                }
            }

            // Example: with SR = 10, the ratios 0.3 and 0.7 give requests of 3 and 7. On the
            // fallback path SR is not positive, so the requests come out non-positive while the
            // ratios still follow surfaces.
            foreach (int gr_ch in m_List_Gr_Ch)
            {
                m_Q_req_ch[gr_ch] = m_Q_req_Ch_Tot_SR * m_Rat_Bes_gr_Ch[gr_ch];
            }
        }

        private void Calcul_Ratio_Besoins_Avec_Froid()
        {
            // The negated flux matches the negated total. Example: fluxes -3 and -1 with SR = 4
            // give shares 0.75 and 0.25.
            if (m_Q_req_Fr_Tot_SR > 0)
            {
                foreach (COMETH_Distribution_Intergroupe_Froid m_Dist_Fr in m_Dist_Primaire_Froid_Collection)
                {
                    m_Rat_Bes_Gen_Fr[m_Dist_Fr.Index] = -m_Dist_Fr.Phi_Sys_Prim / m_Q_req_Fr_Tot_SR;
                }
            }
            else
            {
                foreach (COMETH_Distribution_Intergroupe_Froid m_Dist_Fr in m_Dist_Primaire_Froid_Collection)
                {
                    m_Rat_Bes_Gen_Fr[m_Dist_Fr.Index] = m_Rat_Surf_Dess_Fr[m_Dist_Fr.Index];
                }
            }

            // Reset before accumulating, for the same reason as in the heating method.
            foreach (int gr_fr in m_List_Gr_Fr)
            {
                m_Rat_Bes_gr_Fr[gr_fr] = 0;
            }

            foreach (COMETH_Distribution_Intergroupe_Froid m_Dist_Fr in m_Dist_Primaire_Froid_Collection)
            {
                foreach (var m_Prim_Froid_gr in m_Dist_Fr.Ges_Reg_Primaire_Froid.Rat_Bes_Gr)
                {
                    m_Rat_Bes_gr_Fr[m_Prim_Froid_gr.Key] += m_Prim_Froid_gr.Value * m_Rat_Bes_Gen_Fr[m_Dist_Fr.Index];
                }
            }

            foreach (int gr_fr in m_List_Gr_Fr)
            {
                m_Q_req_fr[gr_fr] = m_Q_req_Fr_Tot_SR * m_Rat_Bes_gr_Fr[gr_fr];
            }
        }

        /// <summary>
        /// Shares are each distribution's Phi_Sys_Prim_Ecs over the collection's Qw_prim total. A
        /// total that is not positive falls back to m_Rat_Surf_Dess_Ecs.
        /// </summary>
        private void Calcul_Ratio_Besoins_Avec_Ecs()
        {
            if (m_Q_req_Ecs_Tot_SR > 0)
            {
                foreach (IMoteur_Distribution_Intergroupe_ECS m_Dist_Ecs in m_Dist_Primaire_ECS_Collection)
                {
                    m_Rat_Bes_Gen_Ecs[m_Dist_Ecs.Index] = m_Dist_Ecs.Phi_Sys_Prim_Ecs / m_Q_req_Ecs_Tot_SR;
                }
            }
            else
            {
                foreach (IMoteur_Distribution_Intergroupe_ECS m_Dist_Ecs in m_Dist_Primaire_ECS_Collection)
                {
                    m_Rat_Bes_Gen_Ecs[m_Dist_Ecs.Index] = m_Rat_Surf_Dess_Ecs[m_Dist_Ecs.Index];
                }
            }


            foreach (int gr_ecs in m_List_Gr_ECS)
            {
                m_Rat_Bes_gr_Ecs[gr_ecs] = 0;
            }

            foreach (IMoteur_Distribution_Intergroupe_ECS m_Dist_Ecs in m_Dist_Primaire_ECS_Collection)
            {
                // The group split comes from each distribution's own Rat_Bes_Gr_Ecs, not from a
                // primary regulation object as for heating and cooling.
                foreach (var m_Prim_Ecs_gr in m_Dist_Ecs.Rat_Bes_Gr_Ecs)
                {
                    m_Rat_Bes_gr_Ecs[m_Prim_Ecs_gr.Key] += m_Prim_Ecs_gr.Value * m_Rat_Bes_Gen_Ecs[m_Dist_Ecs.Index];
                }
            }

            foreach (int gr_ecs in m_List_Gr_ECS)
            {
                m_Q_req_ecs[gr_ecs] = m_Q_req_Ecs_Tot_SR * m_Rat_Bes_gr_Ecs[gr_ecs];
            }
        }




        private void Calcul_Ratio_Besoins_Avec_Chaud_Ecs()
        {
        }




        /// <summary>
        /// Bound when a service has no distributions. These leave that service's ratios and
        /// requests as they were, which is zero for the groups seeded in Init.
        /// </summary>
        private void Calcul_Ratio_Besoins_Sans_Chaud()
        {
        }

        private void Calcul_Ratio_Besoins_Sans_Froid()
        {
        }

        private void Calcul_Ratio_Besoins_Sans_Ecs()
        {
        }

        #endregion

        #region Indicateurs_Relance

        /// <summary>
        /// Indique si une relance se produit côté chauffage
        /// </summary>
        protected void Indicateur_Relance_Ch()
        {
            // Cleared on every call, so a relance holds for the current step only. The search
            // stops at the first secondary heating distribution whose regulation reports Irelance.
            m_Irelance_Ch = false;
            foreach(IMoteur_Distribution_Intergroupe_Chaud m_Dist_Inter_Ch in m_Dist_Primaire_Chaud_Collection)
            {
                foreach (IMoteur_Distribution_Groupe_Chaud m_Dist_Sec_Ch in m_Dist_Inter_Ch.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                {
                    if(m_Dist_Sec_Ch.Gestion_Regulation_Chaud.Irelance)
                    {
                        m_Irelance_Ch = true;
                        return;
                    }
                    
                }
            }
        }

        /// <summary>
        /// Indique si une relance se produit côté refroidissement
        /// </summary>
        protected void Indicateur_Relance_Fr()
        {
            // For cooling, the flag is read from each primary's regulation, not from its secondary
            // distributions.
            m_Irelance_Fr = false;
            foreach (COMETH_Distribution_Intergroupe_Froid m_Dist_Inter_Fr in m_Dist_Primaire_Froid_Collection)
            {
                if (m_Dist_Inter_Fr.Ges_Reg_Primaire_Froid.Irelance)
                {
                    m_Irelance_Fr = true;
                    return;
                }
            }
        }


        #endregion
        /// <summary>
        /// Calcul de la température air ambiante pour les calcul de conso génération
        /// </summary>
        protected void Calcul_Theta_Ambiante()
        { 
            // Every generator receives the same ambient temperature from mAmbiance.
            foreach (IMoteur_Generateur m_Generateur in m_Generateur_Collection)
            {
                m_Generateur.Theta_amb = mAmbiance.Theta_amb;
            }
        }

        /// <summary>
        /// Calcul de la température amont pour les générateurs relié à une source amont. ( géo pour le moment )
        /// </summary>
        protected void Calcul_Temp_Amont()
        {
            foreach(IMoteur_Source_Amont m_Sa in m_Source_Amont_Collection)
            {

                // Each upstream source updates its temperature before the generators connected to
                // it are computed.
                m_Sa.Run_Temp_Amont();

            }
        }

        /// <summary>
        /// Calcul de la consommation aux pour les générateurs thermo
        /// </summary>
        private void Calcul_Aux_Amont()
        {
            
            foreach (IMoteur_Source_Amont m_Sa in m_Source_Amont_Collection)
            {
                // Each source computes its auxiliary consumption from the seasonal heating and
                // cooling permissions, the ECS Id_encl_e and m_generateurs_en_froid.
                m_Sa.Run_Conso_Aux(m_Saison_Generation.Aut_eff_gen_ch, m_Saison_Generation.Aut_eff_gen_fr, m_Dist_Primaire_ECS_Collection.Id_encl_e, m_generateurs_en_froid);

                foreach (IMoteur_Generateur_Thermodynamique m_Gen in m_Sa.Generateurs_Thermodynamiques_connectes)
                {
                    // Tests run in order: ECS by Id_Fou_Gen, then cooling by interface excluding
                    // COMETH_Interaction_Source_Amont, then heating. A generator implementing both
                    // cooling and heating interfaces is booked under cooling only.
                    if (m_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS )
                    {
                        // += adds to whatever Q_Cef_Gen already holds for this function,
                        // electricity for Waux_Am and supply network for the generator's own
                        // consumption.
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.ECS_Electricite] += m_Gen.Waux_Am;
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.ECS_Reseau_de_fourniture] += (m_Gen as IMoteur_Service_ECS).Q_Cef_Ecs[E_Id_En_Gen.Reseau_de_fourniture];
                    }
                    else if (m_Gen is IMoteur_Service_Refroidissement && !(m_Gen is COMETH_Interaction_Source_Amont) )
                    {
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Refroidissement_Electricite] += m_Gen.Waux_Am;
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Refroidissement_Reseau_de_fourniture] += (m_Gen as IMoteur_Service_Refroidissement).Q_Cef_Fr[E_Id_En_Gen.Reseau_de_fourniture];
                    }
                    else if (m_Gen is IMoteur_Service_Chauffage)
                    {
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Chauffage_Electricite] += m_Gen.Waux_Am;
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Chauffage_Reseau_de_fourniture] += (m_Gen as IMoteur_Service_Chauffage).Q_Cef_Ch[E_Id_En_Gen.Reseau_de_fourniture];
                    }
                }
            }
        }

        public void Calcul_Temperatures_Fonctionnement_Generation_Sans_Reseaux()
        {
        }

        /// <summary>
        /// Weighted average of the equivalent downstream air temperatures, using the
        /// m_Rat_Bes_Gen_Ch shares. Example: shares 0.6 and 0.4 with 20 and 25 give 22.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Fictif_Chaud()
        {
            m_Theta_Aval_Ch = 0;
            foreach(IMoteur_Distribution_Intergroupe_Chaud m_Dist_Inter_Ch in m_Dist_Primaire_Chaud_Collection)
            {
                m_Theta_Aval_Ch += m_Rat_Bes_Gen_Ch[m_Dist_Inter_Ch.Index] * m_Dist_Inter_Ch.Ges_Reg_Primaire_Chaud.Theta_air_aval_eq;
            }
        }

        /// <summary>
        /// Cooling counterpart. It uses the m_Rat_Bes_Gen_Fr shares, which need the ratio step
        /// first.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Fictif_Froid()
        {
            m_Theta_Aval_Fr = 0;
            foreach (COMETH_Distribution_Intergroupe_Froid m_Dist_Inter_Fr in m_Dist_Primaire_Froid_Collection)
            {
                m_Theta_Aval_Fr += m_Rat_Bes_Gen_Fr[m_Dist_Inter_Fr.Index] * m_Dist_Inter_Fr.Ges_Reg_Primaire_Froid.Theta_air_aval_eq;
            }
        }

        public void Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Chaud()
        {

            // Rules are tried in order: constant mean temperature mode, then relance at
            // m_Theta_Max_Ch_dp, then no current demand with a positive m_Q_rep_Ch_h_1, which
            // keeps the last value, and otherwise the collection's Max_Theta_moy.
            if (m_Type_Gest_Ch == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante)
            {              
                    m_Theta_Aval_Ch = m_Theta_Wm_Ch;              
            }
            else if(m_Irelance_Ch == true)
            {
                m_Theta_Aval_Ch = m_Theta_Max_Ch_dp;
            }
            else if(m_Q_req_Ch_Tot_SR == 0 && m_Q_rep_Ch_h_1 > 0 )
            {
                m_Theta_Aval_Ch = m_Theta_Aval_Ch_h_1;
            }
            else
            {
                m_Theta_Aval_Ch = m_Dist_Primaire_Chaud_Collection.Max_Theta_moy;
            }
            // Stored so that the no-demand rule can reuse this value on a later call.
            m_Theta_Aval_Ch_h_1 = m_Theta_Aval_Ch;
        }

    }
}
