/*
 * Runs one simulation step of the generation regulation. Run calls the primary distributions,
 * computes demands and temperatures, then runs the generators and gathers their consumption into
 * m_Q_Cef_Gen. It then updates the undersizing counters and splits consumption by group. Each
 * stage reads fields set by earlier ones; for instance, the undersizing counters read this step's
 * m_Q_rep_* values before Run copies them into the _h_1 memories. Repartition_Conso hands
 * per-group results to any Broadcast_Cef and Broadcast_Qrep subscribers. Injecte_Data_Sortie, an
 * event handler, copies the step's ratios, demands, temperatures, flags and consumption into the
 * outputs at index T_Simul.
 */
using RE2020;
using RE2020.Core;
using RE2020.Core.Engine;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    // Contient les fonctions du simulateur RE2012 dédiés à la gestion de la regulation de la generation
    internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Signature for handlers that receive consumption matrices keyed by an int group number.
        /// </summary>
        internal delegate void Broadcast_Matrice_Conso(Dictionary<int, COMETH_Matrice_Consommation> aQ_cef);

        internal delegate void Broadcast_Variables_Distribution(double aT1, double aT2, double aqv, double aVef, double aQw_rechauboucle);

        /// <summary>
        /// Adds each generator's final-energy consumption to m_Q_Cef_Gen per service, so a
        /// generator implementing several service interfaces contributes to each of them. Heating
        /// and cooling are added unscaled. Hot water is scaled by naux, the base/backup assembly
        /// count, which is 1 when the generator is absent from
        /// m_Nb_Assemblage_Generateurs_Base_Appoint; with naux = 2 its ECS matrix is doubled before
        /// being added.
        /// </summary>
        private void Ajout_Consos_Generateurs_Dans_Generation()
        {
            int naux;

            foreach (IMoteur_Generateur generateur in m_Generateur_Collection_2018)
            {
                naux = 1;
                if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(generateur))
                    naux = m_Nb_Assemblage_Generateurs_Base_Appoint[generateur];
                if (generateur is IMoteur_Service_Chauffage)
                    m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch);

                if (generateur is IMoteur_Service_Refroidissement)
                    m_Q_Cef_Gen.Add(E_Fonction_Generateur.Refroidissement, (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                if (generateur is IMoteur_Service_ECS)
                {
                    // When jalvavik systems exist, a generator counts as attached when its
                    // Id_Parent_Production_Stockage equals a jalvavik's Data.Index, and then the
                    // jalvavik's ECS consumption is used instead of its own.
                    if (m_t5_JALVAVIK_Geopacsystem_Collection.Count > 0)// On baisse le niveau de conso Ecs de Jalvavik afin de ne pas les comptabiliser en double
                    {
                        bool rattache_Jalvavik = false;
                        foreach (IMoteur_Generateur jalvavik in m_t5_JALVAVIK_Geopacsystem_Collection)
                        {
                            // Each jalvavik's hot-water consumption enters the total only once per
                            // hour, guarded by drapeau_Q_cef_ECS. A generator attached to a
                            // jalvavik contributes nothing of its own, so the shared consumption
                            // is not counted twice.
                            if (generateur.Id_Parent_Production_Stockage == jalvavik.Data.Index)
                            {
                                rattache_Jalvavik = true;
                                // An attached entry that is not an IMoteur_Jalvavik still marks
                                // the generator as attached, so in that case nothing at all is
                                // added for it.
                                if (jalvavik is IMoteur_Jalvavik && (((IMoteur_Jalvavik)jalvavik).drapeau_Q_cef_ECS == 0))
                                {
                                    m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (jalvavik as IMoteur_Service_ECS).Q_Cef_Ecs);
                                    ((IMoteur_Jalvavik)jalvavik).drapeau_Q_cef_ECS = 1;
                                }
                            }
                        }
                        if (!rattache_Jalvavik)
                        {
                            (generateur as IMoteur_Service_ECS).Q_Cef_Ecs.Multiply(naux);
                            // A generator attached to no jalvavik has its Q_Cef_Ecs
                            // multiplied by naux and added once.
                            m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                        }
                    }
                    else
                    {
                        (generateur as IMoteur_Service_ECS).Q_Cef_Ecs.Multiply(naux);
                        m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
                    }
                    
                }
            }
        }

        // Sous Dimensionnemenet Gen Chaud + ECS
        private void Sous_Dimensionnement_Generation_Ch_Ecs(double aQrep)
        {
            // Counts consecutive hours of unmet heating/hot-water demand. The counter grows from
            // the previous hour's value while aQrep is positive and no heating restart is active,
            // and drops back to 0 otherwise.
            if (aQrep > 0 && !m_Irelance_Ch)
                m_Nbsousdim_Ch = m_Nbsousdim_Ch_h_1 + 1;
            else
                m_Nbsousdim_Ch = 0;
            // The flags latch: the 7th consecutive hour (count 7 > 6) sets the short flag and the
            // 73rd (73 > 72) sets the long one. Nothing here clears them when the counter later
            // returns to 0.
            if (m_Nbsousdim_Ch > 6)
                m_Idsousdim_Court_Ch = true;
            if (m_Nbsousdim_Ch > 72)
                m_Idsousdim_Long_Ch = true;
            // Stored as the previous-hour count so that the next call can extend the current run.
            m_Nbsousdim_Ch_h_1 = m_Nbsousdim_Ch;
        }

        // Sous Dimensionnement Gen Froid
        private void Sous_Dimensionnement_Generation_Fr(double aQrep)
        {
            // Same counting for cooling, except that a cooling restart does not interrupt the
            // count.
            if (aQrep > 0)
                m_Nbsousdim_Fr = m_Nbsousdim_Fr_h_1 + 1;
            else
                m_Nbsousdim_Fr = 0;
            // Same 6 and 72 hour thresholds as for heating, and these flags also latch.
            if (m_Nbsousdim_Fr > 6)
                m_Idsousdim_Court_Fr = true;
            if (m_Nbsousdim_Fr > 72)
                m_Idsousdim_Long_Fr = true;
            m_Nbsousdim_Fr_h_1 = m_Nbsousdim_Fr;
        }

        // Ajoute la conso électrique de l'eau du bouclage de la distribution primaire ECS dans la consommation du generateur
        // A Appeler le premier après le calcul des consos generateurs via Ajout_Consos_Generateurs_Dans_Generation

        private void Calcul_Conso_Rechauf_Boucle_Dist1re_ECS()
        {
            // Uses +=, so the loop reheating electricity accumulates onto whatever this step's
            // generator consumption already placed in the ECS row, electricity column.
            m_Q_Cef_Gen[E_Fonction_Generateur.ECS,
                        E_Id_En_Gen.Electricite] += m_Dist_Primaire_ECS_Collection.W_rechauf_e;
        }

        /// <summary>
        /// Executes one time step. Reordering the calls changes results, because each stage reads
        /// fields set by the stages before it.
        /// </summary>
        public void Run()
        {
            int naux = this.Cadenceur.T_Simul.Valeur;

            // Calcul generique Efficacite et Pertes des distributions primaires
            m_Calcul_Dist_Primaire_ECS();
            m_Calcul_Dist_Primaire_Chaud();
            m_Calcul_Dist_Primaire_Froid();

            // Calculs Liés aux besoins
            Calcul_Energie_Total_Requise();
            //        5_Groupes_Emetteurs/1_Calcul_Groupement_Emetteur
            Calcul_Ratio_Besoins();

            // Calcul Relance Chauffage
            Indicateur_Relance_Ch();
            Indicateur_Relance_Fr();

            // Calculs Genéric
            Calcul_Theta_Ambiante();
            Calcul_Temp_Amont();

            // Calculs temperature fonctionnement p/r à la remontée générée par le soutirage
            m_Calcul_Temperatures_Fonctionnement_Generation_Chaud();
            Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_ECS();
            m_Calcul_Temperatures_Fonctionnement_Generation_Froid();

            Initialise_Consos_Generateurs_Dans_Generation();

            // The tanks receive the hot-water temperature before the generators are started.
            Broadcast_Temperature_ECS_Aux_Ballons();

            // Appel des generateurs
            StartCalculGenerateur();

            // Gestion Prioritaire
            Gestion_Priorite_Fonctionnement_Gen();

            // The direct cooling distribution is optional. Its distribution part runs between
            // priority handling and the end of the generator calculations; its consumption part
            // runs only at the end of the step, after dispatching.
            if (m_Dist_Raf_Direct != null)
                m_Dist_Raf_Direct.Run_Distribution();

            FinishCalculGenerateur();

            //Reupération des consommations de tous les generateurs à systemes seul
            Ajout_Consos_Generateurs_Dans_Generation();

            // Calcul aux amont
            Calcul_Aux_Amont();

            //Ajout de la consommation électrique liée au bouclage / rechauffage de bouclage de la distribution primaire ECS
            Calcul_Conso_Rechauf_Boucle_Dist1re_ECS();

            // Calcul des indicateurs de sous dimensionnement générateur, La somme des consommations pour les sous dims ne prend pas en compte les besoins avec récupération, l'utilisateur sait quels generateurs prennent en compte les récup, il faut les arrondir a l entier inférieur
            double QRepArrondi = m_Q_rep_Ch * m_Saison_Generation.Aut_eff_gen_ch + m_Q_rep_Ecs;
            Sous_Dimensionnement_Generation_Ch_Ecs(QRepArrondi);
            // Cooling passes m_Q_rep_Fr with no authorization weighting.
            Sous_Dimensionnement_Generation_Fr(m_Q_rep_Fr);

            // Dispatching consommation
            Repartition_Conso();

            // Mémoire H-1 des variables sous dimensionnement générateurs et des val de besoins avec répartition et autorisation
            m_Q_rep_Ch_h_1 = m_Q_rep_Ch;
            // Memorised only after undersizing and dispatching, so any earlier calculation in this
            // step that reads the _h_1 fields still gets the previous step's values.
            m_Q_rep_Fr_h_1 = m_Q_rep_Fr;
            m_Q_rep_Ecs_h_1 = m_Q_rep_Ecs;

            // distribution rafraichissement indirect temp output
            if (m_Dist_Raf_Direct != null)
                m_Dist_Raf_Direct.Run_Consommation();
        }

        /// <summary>
        /// Runs the primary DHW distribution collection; Run_Sans_Dist_Primaire_ECS is the
        /// counterpart that does nothing.
        /// </summary>
        public void Run_Avec_Dist_Primaire_ECS()
        {
            m_Dist_Primaire_ECS_Collection.Run();
        }

        /// <summary>
        /// Empty, so no primary DHW distribution calculation is done when this variant is used.
        /// </summary>
        public void Run_Sans_Dist_Primaire_ECS()
        {
        }

        /// <summary>
        /// Runs the primary heating distribution collection; the Sans variant below does nothing.
        /// </summary>
        public void Run_Avec_Dist_Primaire_Chaud()
        {
            m_Dist_Primaire_Chaud_Collection.Run();
        }

        public void Run_Sans_Dist_Primaire_Chaud()
        {
        }

        /// <summary>
        /// Runs the primary cooling distribution collection; the Sans variant below does nothing.
        /// </summary>
        public void Run_Avec_Dist_Primaire_Froid()
        {
            m_Dist_Primaire_Froid_Collection.Run();
        }

        public void Run_Sans_Dist_Primaire_Froid()
        {
        }

        private void Repartition_Conso()
        {
            // Every group's matrix is cleared before the four group calculations fill them, so the
            // broadcast carries only this step's figures.
            foreach (int grp in m_List_Gr)
            {
                m_Q_Cef_gr[grp].Clear();
            }
            Calcul_Demande_energie_par_groupe_Chaud();
            Calcul_Demande_energie_par_groupe_Froid();
            Calcul_Demande_energie_par_groupe_Ecs();
            Calcul_Production_Electricité_par_groupe();
            // Each broadcast is skipped when no handler is attached.
            if (Broadcast_Cef != null)
                Broadcast_Cef(m_Q_Cef_gr);

            if (Broadcast_Qrep != null)
                Broadcast_Qrep(m_Q_rep_Ch, m_Q_rep_Fr);
        }

        /// <summary>
        /// Records the step's results at index n = T_Simul. The undersizing flags are single values
        /// rather than per-step arrays, so they hold the latest latched state.
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int n = this.Cadenceur.T_Simul.Valeur;

            // Each ratio dictionary is copied entry by entry into the step's output dictionary,
            // keyed by the same int key.
            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_gr_Ch)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[n].Add(ite.Key, ite.Value);
            }
            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_gr_Fr)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[n].Add(ite.Key, ite.Value);
            }
            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_gr_Ecs)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[n].Add(ite.Key, ite.Value);
            }
            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_gr_Ch_Ecs)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[n].Add(ite.Key, ite.Value);
            }

            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch = Idsousdim_Court_Ch;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch = Idsousdim_Long_Ch;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr = Idsousdim_Court_Fr;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr = Idsousdim_Long_Fr;

            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE = Idsousdim_Court_Ch_BE;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE = Idsousdim_Long_Ch_BE;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE = Idsousdim_Court_Fr_BE;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE = Idsousdim_Long_Fr_BE;

            m_Data_Sortie_Gestion_Regulation_Generation.O_Q_req_Ch_Tot_SR[n] = m_Q_req_Ch_Tot_SR;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Q_req_Ecs_Tot_SR[n] = m_Q_req_Ecs_Tot_SR;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Autorisation_Gen_Ch[n] = m_Saison_Generation.Aut_eff_gen_ch;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Autorisation_Gen_Fr[n] = m_Saison_Generation.Aut_eff_gen_fr;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Q_req_Ch_Tot_AR[n] = m_Q_req_Ch_Tot_AR;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Q_req_Fr_Tot_AR[n] = m_Q_req_Fr_Tot_AR;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Q_req_Fr_Tot_SR[n] = m_Q_req_Fr_Tot_SR;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Q_req_Ecs_Tot_AR[n] = m_Q_req_Ecs_Tot_AR;
            m_Q_Cef_Gen.CopyTo(m_Data_Sortie_Gestion_Regulation_Generation.O_Q_Cef[n]);
            // Nb Sousdim
            m_Data_Sortie_Gestion_Regulation_Generation.O_Nbsousdim_Ch[n] = m_Nbsousdim_Ch;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Nbsousdim_Fr[n] = m_Nbsousdim_Fr;

            m_Data_Sortie_Gestion_Regulation_Generation.O_Theta_aval_ch[n] = m_Theta_Aval_Ch;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Theta_aval_fr[n] = m_Theta_Aval_Fr;
            m_Data_Sortie_Gestion_Regulation_Generation.O_Theta_aval_ecs[n] = m_Theta_Aval_Ecs;

            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_Gen_Ch)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gen_Ch[n].Add(ite.Key, ite.Value);
            }
            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_Gen_Fr)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gen_Fr[n].Add(ite.Key, ite.Value);
            }
            foreach (KeyValuePair<int, double> ite in m_Rat_Bes_Gen_Ecs)
            {
                m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gen_Ecs[n].Add(ite.Key, ite.Value);
            }

            // Only entries that are COMETH_Source_Amont get outputs. The index i addresses both
            // the source collection and the output collection, so the two must stay in the same
            // order.
            for (int i = 0; i < m_Source_Amont_Collection.Count; i++)
            {
                if (m_Source_Amont_Collection[i] is COMETH_Source_Amont)
                {
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Source_Amont_Collection[i].O_Theta_Amont[n] = m_Source_Amont_Collection[i].Theta_Amont_Gnr;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Source_Amont_Collection[i].O_Waux_Am[n] = (m_Source_Amont_Collection[i] as COMETH_Source_Amont).Waux_Am;
                }
            }
            // Every generator output gets this step's heating and cooling authorizations and the
            // primary DHW Id_encl_e, including the generators nested in the tank assemblies
            // handled below.
            foreach (COMETH_Data_Sortie_Generateur data in m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
            {
                data.O_Autorisation_Gen_Ch[n] = m_Saison_Generation.Aut_eff_gen_ch;
                data.O_Autorisation_Gen_Fr[n] = m_Saison_Generation.Aut_eff_gen_fr;
                data.O_Id_encl_e[n] = m_Dist_Primaire_ECS_Collection.Id_encl_e;
            }
            foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre data in m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
            {
                foreach (COMETH_Data_Sortie_Generateur sous_Data in data.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                {
                    sous_Data.O_Id_encl_e[n] = m_Dist_Primaire_ECS_Collection.Id_encl_e;
                    sous_Data.O_Autorisation_Gen_Ch[n] = m_Saison_Generation.Aut_eff_gen_ch;
                    sous_Data.O_Autorisation_Gen_Fr[n] = m_Saison_Generation.Aut_eff_gen_fr;
                }
            }
            foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane data in m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
            {
                foreach (COMETH_Data_Sortie_Generateur sous_Data in data.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                {
                    sous_Data.O_Id_encl_e[n] = m_Dist_Primaire_ECS_Collection.Id_encl_e;
                    sous_Data.O_Autorisation_Gen_Ch[n] = m_Saison_Generation.Aut_eff_gen_ch;
                    sous_Data.O_Autorisation_Gen_Fr[n] = m_Saison_Generation.Aut_eff_gen_fr;
                }
            }
        }
    }
}
