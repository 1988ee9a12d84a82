/*
 * Builds the per-building, per-zone and per-group result objects for a project, fills in their
 * static figures and Cep ceilings, and then passes the simulation's hourly and final outputs to
 * three calculator objects. Initialisation copies the input hierarchy into RT_Data_Sortie_*_C
 * objects and records which buildings each regulation generation and each PCAD serves. It then
 * places the matching COMETH output objects, by Index, in arrays that line up with those lists,
 * and computes surfaces, lift and escalator figures, fictive-cooling allowances and SREF-weighted
 * ceilings before it subscribes to the Cadenceur events. Each end-of-hour event runs the group,
 * zone and building calculators in that order. The finalization event does the same and then
 * chooses, for each building, the main energy carrier and the main generator for heating, hot
 * water and cooling. The generator pass can overwrite the carrier that the consumption pass chose.
 */
using RE2020.Entree.Gen;
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Simu;
using RE2020.Services.Typologie;

namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Expected order of use: construct, assign the regulation and PCAD output lists, call
    /// Initialisation once, let the Cadenceur raise its hourly and finalization events, then call
    /// Clear, which removes both handlers and nulls most of the collections below.
    /// </summary>
    internal class PostPro_RT_C : COMETH_Objet
    {
        /// <summary>
        /// Project input kept by Initialisation so that the finalization handler, which only
        /// receives event arguments, can pass it to the main-carrier and main-generator searches;
        /// the empty instance created here is replaced at that point.
        /// </summary>
        private RT_Data_Projet lRT_Data_Projet = new RT_Data_Projet();
        /// <summary>
        /// Project-level COMETH output kept for the same reason as the project input above and
        /// passed to get_main_energy_vector_per_usage at finalization.
        /// </summary>
        private COMETH_Data_Sortie_Projet lData_Sortie_Projet = new COMETH_Data_Sortie_Projet();
        /// <summary>
        /// Building calculator, created once in the constructor and reused for every building at
        /// every hour and at finalization, so any state it keeps lasts for the whole run.
        /// </summary>
        private readonly PostPro_RT_Calcul_Batiment_C m_PostPro_RT_Calcul_Batiment_C;
        /// <summary>
        /// Group calculator; the handlers call it first in each hour and at finalization, before
        /// the zone and building calculators.
        /// </summary>
        private readonly PostPro_RT_Calcul_Groupe_C m_PostPro_RT_Calcul_Groupe_C;
        /// <summary>
        /// Zone calculator; at finalization it is called once per group of the zone, with that
        /// group passed in.
        /// </summary>
        private readonly PostPro_RT_Calcul_Zone_C m_PostPro_RT_Calcul_Zone_C;

        //Récupérations des sorties pour les rapports.

        internal List<COMETH_Data_Sortie_Gestion_Regulation_Generation> m_Data_Gestion_Regulation_Generation_Sortie_Collection;
        /// <summary>
        /// PCAD outputs, read by Creation_pcadEtBatimentsConnectes and
        /// get_main_energy_vector_per_usage; the list must already be assigned when Initialisation
        /// runs, because a null list makes those foreach loops throw.
        /// </summary>
        internal List<COMETH_Data_Sortie_PCAD> m_Data_PCAD_Collection;
        private COMETH_Data_Sortie_Parking[] m_Data_Parking_Sortie_Collection;


        /// <summary>
        /// Arrays that run parallel to the RT lists: slot i holds the COMETH output whose Index
        /// equals the Index of element i in the matching m_RT_..._Global_Collection, so the event
        /// handlers can pair the two by position without searching each hour.
        /// </summary>
        private COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection;
        private COMETH_Data_Sortie_Ascenseur[] m_Data_Ascenseur_Sortie_Collection;
        private COMETH_Data_Sortie_Escalator[] m_Data_Escalator_Sortie_Collection;
        private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
        /// <summary>
        /// Group outputs aligned with m_RT_Data_Sortie_Groupe_C_Global_Collection; a slot stays
        /// null when Find finds no COMETH group with the same Index.
        /// </summary>
        private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;

        /// <summary>
        /// Same list object as the project's Data_Sortie_Batiment_C_Collection, because
        /// Creation_Data_Sortie_C stores the reference it receives and then appends to it; changes
        /// through either name show up in both.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_C> m_RT_Data_Sortie_Batiment_C_Global_Collection;
        private List<RT_Data_Sortie_Ascenseur_C> m_RT_Data_Sortie_Ascenseur_C_Global_Collection;
        private List<RT_Data_Sortie_Escalator_C> m_RT_Data_Sortie_Escalator_C_Global_Collection;
        /// <summary>
        /// All zones of all buildings in one flat list, in building-then-zone order; position i
        /// here is the key into m_Data_Zone_Sortie_Collection.
        /// </summary>
        private List<RT_Data_Sortie_Zone_C> m_RT_Data_Sortie_Zone_C_Global_Collection;
        /// <summary>
        /// All groups of all zones, in building-zone-group order;
        /// Calcul_Exigences_Reglementaires_Groupe finds a group's position here by linear search on
        /// Index.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_C> m_RT_Data_Sortie_Groupe_C_Global_Collection;
        /// <summary>
        /// Filled only by Creation_Data_Sortie_Generation, with one entry per project generation
        /// carrying its Index.
        /// </summary>
        private List<RT_Data_Sortie_Generation> m_RT_Data_Sortie_Generation_Global_Collection;
        /// <summary>
        /// Same list object as the one passed to the parking overload of Creation_Data_Sortie_C.
        /// </summary>
        private List<RT_Data_Sortie_Parking_C> m_RT_Data_Sortie_Parking_Global_Collection;

        /// <summary>
        /// Key is a regulation generation Index; value is the list of building Indexes that own at
        /// least one group in that generation's heating, hot-water or cooling group lists, each
        /// building listed at most once.
        /// </summary>
        internal Dictionary<int, List<int>> generationEtBatimentsConnectes = new Dictionary<int, List<int>>();
        /// <summary>
        /// Key is a PCAD Index; value is the list of building Indexes that own at least one group
        /// in that PCAD's hot-water group list.
        /// </summary>
        internal Dictionary<int, List<int>> pcadEtBatimentsConnectes = new Dictionary<int, List<int>>();

        /// <summary>
        /// Set to 1 as soon as any ERP group's capped degree-hours reach the 350 threshold; nothing
        /// in this class sets it back to 0.
        /// </summary>
        internal int climFictiveActive;

        /// <summary>
        /// Usage codes that count as heating; get_main_generator_per_usage rebuilds this list on
        /// every call, and both creation_liste_generateur_par_Id_Fou_GenCH and
        /// get_main_generator_from_liste read it.
        /// </summary>
        internal List<RT_Types_Fonctionnements_Generateur> ListeUsageCh;
        /// <summary>
        /// Usage codes that count as cooling; rebuilt on each get_main_generator_per_usage call
        /// before the cooling candidate list is built.
        /// </summary>
        internal List<RT_Types_Fonctionnements_Generateur> ListeUsageFR;
        /// <summary>
        /// Usage codes that count as hot water; same lifecycle as the heating and cooling lists.
        /// </summary>
        List<RT_Types_Fonctionnements_Generateur> ListeUsageECS;

        /// <summary>
        /// Only the three calculators are created here; the other collections stay unset until
        /// Initialisation, so calling a handler or search method before that throws on null.
        /// </summary>
        public PostPro_RT_C()
        {
            // One calculator instance serves every building, which is why the handlers pass each
            // building's RT and COMETH outputs explicitly on every call.
            m_PostPro_RT_Calcul_Batiment_C = new PostPro_RT_Calcul_Batiment_C();
            m_PostPro_RT_Calcul_Groupe_C = new PostPro_RT_Calcul_Groupe_C();
            m_PostPro_RT_Calcul_Zone_C = new PostPro_RT_Calcul_Zone_C();
        }

        //---------- Création des structures de sortie ----------
        private void Creation_Data_Sortie_C(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            // A reference is stored, not a copy: each building appended at the end of the loop
            // below shows up both in the caller's project output list and in this field.
            m_RT_Data_Sortie_Batiment_C_Global_Collection = aRT_Data_Sortie_Batiment_C_Collection;
            // Zone and group lists are recreated on every call, so a second Initialisation starts
            // these lists empty instead of appending to old entries.
            m_RT_Data_Sortie_Zone_C_Global_Collection = new List<RT_Data_Sortie_Zone_C>();
            m_RT_Data_Sortie_Groupe_C_Global_Collection = new List<RT_Data_Sortie_Groupe_C>();

            m_RT_Data_Sortie_Ascenseur_C_Global_Collection = new List<RT_Data_Sortie_Ascenseur_C>();
            m_RT_Data_Sortie_Escalator_C_Global_Collection = new List<RT_Data_Sortie_Escalator_C>();

            // Only a project with custom PEF values changes the energy coefficients; Set_Coef_EP
            // is called on the type rather than on an instance, so the values it sets are not tied
            // to this object.
            if (aRT_Data_Projet.Statut_PEF_Projet == E_Statut_PEF_Projet.Valeur_Personnalisee)
            {

                //Si Bois existe, on fixe la valeur correspondantes.
                RT_Coefficients_EP.Set_Coef_EP(3, aRT_Data_Projet.PEF_bois);
                //On fixe la valeur du PEF du réseau de rdch.
                RT_Coefficients_EP.Set_Coef_EP(5, aRT_Data_Projet.PEF_rdch);
            }

            // Each input building gives one output building, with its lifts, escalators, zones,
            // ventilation units and groups copied by Index and Name and every computed figure left
            // to later steps.
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C = new RT_Data_Sortie_Batiment_C();

                lRT_Data_Sortie_Batiment_C.Index = lRT_Data_Batiment.Index;
                lRT_Data_Sortie_Batiment_C.Name = lRT_Data_Batiment.Name;
                lRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel = 0;

                lRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel = lRT_Data_Batiment.O_Eef_Prod_Twido_annuel;

                double SREFbat = 0;
                // Network type and renewable ratio are copied here so that zones, and the
                // finalization pass, can read them from the output objects without returning to
                // the input project.
                lRT_Data_Sortie_Batiment_C.O_Type_Reseau = lRT_Data_Batiment.Type_Reseau;
                lRT_Data_Sortie_Batiment_C.O_RatENR_rdch = lRT_Data_Batiment.RatENR_rdch;
                // O_SREF starts at 0 here; Calcul_SREF_Zone_Batiment fills it later in
                // Initialisation, and every per-m² division in this class runs after that call.
                lRT_Data_Sortie_Batiment_C.O_SREF = 0;

                //---------- Gestion des ascenseurs ----------
                foreach (RT_Data_Ascenseur lRT_Data_Ascenseur in lRT_Data_Batiment.Ascenseur_Collection)
                {
                    // Lift outputs carry only the Index at this stage; Initialisation later copies
                    // the COMETH lift figures into them by matching on that Index.
                    RT_Data_Sortie_Ascenseur_C lRT_Data_Sortie_Ascenseur_C = new RT_Data_Sortie_Ascenseur_C();

                    lRT_Data_Sortie_Ascenseur_C.Index = lRT_Data_Ascenseur.Index;

                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Ascenseur_C_Collection.Add(lRT_Data_Sortie_Ascenseur_C);
                }
                //---------- Gestion des escalators ----------
                foreach (RT_Data_Escalator lRT_Data_Escalator in lRT_Data_Batiment.Escalator_Collection)
                {
                    // Escalator outputs also start with just the Index and get their power and Cef
                    // later from the matching COMETH escalator.
                    RT_Data_Sortie_Escalator_C lRT_Data_Sortie_Escalator_C = new RT_Data_Sortie_Escalator_C();

                    lRT_Data_Sortie_Escalator_C.Index = lRT_Data_Escalator.Index;

                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Escalator_C_Collection.Add(lRT_Data_Sortie_Escalator_C);
                }
                //---------- Gestion des zones ----------
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // The zone output keeps a reference to the input Typologie, which later
                    // provides the SREF coefficient, the DH_max limit and the mobility used for
                    // common-area lighting.
                    RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C = new RT_Data_Sortie_Zone_C();

                    lRT_Data_Sortie_Zone_C.Typologie = lRT_Data_Zone.Typologie;
                    lRT_Data_Sortie_Zone_C.Index = lRT_Data_Zone.Index;
                    lRT_Data_Sortie_Zone_C.Name = lRT_Data_Zone.Name;
                    // The zone takes the building's renewable ratio because the ratio belongs to
                    // the building's network and every zone of the building shares it.
                    lRT_Data_Sortie_Zone_C.O_RatENR_rdch = lRT_Data_Sortie_Batiment_C.O_RatENR_rdch;
                    lRT_Data_Sortie_Zone_C.Usage = lRT_Data_Zone.Usage;

                    lRT_Data_Sortie_Zone_C.Nocc = lRT_Data_Zone.Nocc;

                    double SREFzone = 0;

                    // The group count is read once so that each term below can be divided by it as
                    // it is added.
                    int nbGroupes = lRT_Data_Zone.Groupe_Collection.Count;
                    double moyenneContenuCO2Ch = 0;
                    double moyenneContenuCO2Fr = 0;
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        // Dividing each term by the group count gives the arithmetic mean: two
                        // groups at 0.1 and 0.3 give 0.05 + 0.15 = 0.2. A zone with no groups
                        // skips the loop, so nbGroupes = 0 is never used as a divisor and both
                        // means stay 0.
                        moyenneContenuCO2Ch += lRT_Data_Groupe.Contenu_CO2_Reseau_Ch / nbGroupes;
                        moyenneContenuCO2Fr += lRT_Data_Groupe.Contenu_CO2_Reseau_Fr / nbGroupes;
                    }
                    lRT_Data_Sortie_Zone_C.m_Contenu_CO2_Reseau_Ch = moyenneContenuCO2Ch;
                    lRT_Data_Sortie_Zone_C.m_Contenu_CO2_Reseau_Fr = moyenneContenuCO2Fr;


                    //---------- Gestion des centrales de traitement d'air ----------
                    foreach (IRT_Data_Ventilation_Mecanique lRT_Data_Ventilation_Mecanique in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        // Each mechanical ventilation unit of the zone becomes an output holding
                        // its Index, Name and T_aux_AN value.
                        RT_Data_Sortie_Ventilation_Mecanique lRT_Data_Sortie_Ventilation_Mecanique = new RT_Data_Sortie_Ventilation_Mecanique();

                        lRT_Data_Sortie_Ventilation_Mecanique.Index = lRT_Data_Ventilation_Mecanique.Index;
                        lRT_Data_Sortie_Ventilation_Mecanique.Name = lRT_Data_Ventilation_Mecanique.Name;
                        lRT_Data_Sortie_Ventilation_Mecanique.Taux_AN = lRT_Data_Ventilation_Mecanique.T_aux_AN;

                        lRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Add(lRT_Data_Sortie_Ventilation_Mecanique);
                    }

                    //---------- Gestion des groupes ----------
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        // One output per input group, identified by Index and Name; the zone list
                        // and the flat global list both hold this same object.
                        RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C = new RT_Data_Sortie_Groupe_C();
                        lRT_Data_Sortie_Groupe_C.Index = lRT_Data_Groupe.Index;
                        lRT_Data_Sortie_Groupe_C.Name = lRT_Data_Groupe.Name;


                        // Residential means individual house or collective housing; this test
                        // decides whether the group counts its SHAB or its SU.
                        bool isResidentielle = lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle;
                        // Exactly one of SHAB and SU is kept and the other is set to 0, so their
                        // sum on the next line is the group's surface. For example, a residential
                        // group with SHAB 80 gives O_SHAB 80 and O_SU 0, and an office group with
                        // SU 120 gives O_SHAB 0 and O_SU 120.
                        lRT_Data_Sortie_Groupe_C.O_SHAB = isResidentielle ? lRT_Data_Groupe.SHAB : 0;
                        lRT_Data_Sortie_Groupe_C.O_SU = isResidentielle ? 0 : lRT_Data_Groupe.SU;

                        SREFzone = lRT_Data_Sortie_Groupe_C.O_SHAB + lRT_Data_Sortie_Groupe_C.O_SU;

                        SREFbat += SREFzone;
                        // Adding to the flat list here fixes its building-zone-group order, and
                        // Initialisation relies on that order when it lines up the COMETH group
                        // array by position.
                        lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection.Add(lRT_Data_Sortie_Groupe_C);
                        m_RT_Data_Sortie_Groupe_C_Global_Collection.Add(lRT_Data_Sortie_Groupe_C);

                    }
                    // The zone goes into the building and into the flat zone list only after all
                    // its groups have been added.
                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection.Add(lRT_Data_Sortie_Zone_C);
                    m_RT_Data_Sortie_Zone_C_Global_Collection.Add(lRT_Data_Sortie_Zone_C);
                }


                // Appending to the caller's list also appends to
                // m_RT_Data_Sortie_Batiment_C_Global_Collection, since both names refer to one
                // list.
                aRT_Data_Sortie_Batiment_C_Collection.Add(lRT_Data_Sortie_Batiment_C);
            }
        }

        //Répertorie les générations de chaque bat
        private void Creation_generationEtBatimentsConnectes(List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            Dictionary<int, List<int>> listeGenerateursParBatiment = new Dictionary<int, List<int>>();
            // Each regulation generation is compared against every group of every building; the
            // cost grows with generations × groups.
            foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation gestionRegu in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
            {
                // Building Indexes served by this generation, filled at most once per building
                // thanks to the flag reset for each building.
                List<int> lGeneration_Liste_Batiment = new List<int>();
                // Running totals of the annual Cef of the groups this generation serves, one per
                // use; they are local to one generation.
                double Cef_ch_annuel = 0;
                double Cef_ecs_annuel = 0;
                double Cef_fr_annuel = 0;
                bool batimentAlreadyAdded = false;

                foreach (RT_Data_Sortie_Batiment_C sortieBatiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    List<int> listeGenerateur = new List<int>();
                    // Reset for each building, so the flag only stops the same building from being
                    // listed twice within one generation.
                    batimentAlreadyAdded = false;

                    foreach (RT_Data_Sortie_Zone_C sortieZone_C in sortieBatiment_C.Data_Sortie_Zone_C_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_C sortieGroupe_C in sortieZone_C.Data_Sortie_Groupe_C_Collection)
                        {
                            // Every group Index of the building is collected, whether or not the
                            // generation serves it.
                            listeGenerateur.Add(sortieGroupe_C.Index);

                            // IndexOf != -1 is a membership test. The heating, hot-water and
                            // cooling tests are independent, so a group served for heating and hot
                            // water adds to both totals, but its building is still listed only
                            // once.
                            if (gestionRegu.O_List_Gr_Ch.IndexOf(sortieGroupe_C.Index) != -1)
                            {
                                if (!batimentAlreadyAdded)
                                {
                                    lGeneration_Liste_Batiment.Add(sortieBatiment_C.Index);
                                    batimentAlreadyAdded = true;
                                }
                                Cef_ch_annuel += sortieGroupe_C.O_Cef_ch_annuel;
                            }

                            if (gestionRegu.O_List_Gr_ECS.IndexOf(sortieGroupe_C.Index) != -1)
                            {
                                if (!batimentAlreadyAdded)
                                {
                                    lGeneration_Liste_Batiment.Add(sortieBatiment_C.Index);
                                    batimentAlreadyAdded = true;
                                }
                                Cef_ecs_annuel += sortieGroupe_C.O_Cef_ecs_annuel;
                            }

                            if (gestionRegu.O_List_Gr_Fr.IndexOf(sortieGroupe_C.Index) != -1)
                            {
                                if (!batimentAlreadyAdded)
                                {
                                    lGeneration_Liste_Batiment.Add(sortieBatiment_C.Index);
                                    batimentAlreadyAdded = true;
                                }
                                Cef_fr_annuel += sortieGroupe_C.O_Cef_fr_annuel;
                            }

                        }

                    }
                    // Stored by building Index; a later building with the same Index replaces the
                    // earlier list.
                    listeGenerateursParBatiment[sortieBatiment_C.Index] = listeGenerateur;
                }
                // The indexer assigns rather than adds, so a second regulation generation with the
                // same Index replaces the first entry instead of throwing.
                generationEtBatimentsConnectes[gestionRegu.Index] = lGeneration_Liste_Batiment;
            }
        }

        //Répertorie les PCAD de chaque bat
        private void Creation_pcadEtBatimentsConnectes(List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            Dictionary<int, List<int>> listeGenerateursParBatiment = new Dictionary<int, List<int>>();
            // Same pattern as the regulation-generation map, but based on each PCAD's hot-water
            // group list; m_Data_PCAD_Collection must be assigned first.
            foreach (COMETH_Data_Sortie_PCAD pcad in m_Data_PCAD_Collection)
            {
                List<int> lGeneration_Liste_Batiment = new List<int>();
                double Cef_ch_annuel = 0;
                double Cef_ecs_annuel = 0;
                bool batimentAlreadyAdded = false;

                foreach (RT_Data_Sortie_Batiment_C sortieBatiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                {
                    // Every group Index of the building is collected here, as in the generation
                    // map.
                    List<int> listeGenerateur = new List<int>();
                    batimentAlreadyAdded = false;

                    foreach (RT_Data_Sortie_Zone_C sortieZone_C in sortieBatiment_C.Data_Sortie_Zone_C_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_C sortieGroupe_C in sortieZone_C.Data_Sortie_Groupe_C_Collection)
                        {
                            listeGenerateur.Add(sortieGroupe_C.Index);

                            // A building is listed once its first group appears in the PCAD's
                            // hot-water group list.
                            if (pcad.O_List_Gr_Ecs.IndexOf(sortieGroupe_C.Index) != -1)
                            {
                                if (!batimentAlreadyAdded)
                                {
                                    lGeneration_Liste_Batiment.Add(sortieBatiment_C.Index);
                                    batimentAlreadyAdded = true;
                                }
                                Cef_ch_annuel += sortieGroupe_C.O_Cef_ch_annuel;
                            }
                            
                            if (pcad.O_List_Gr_Ecs.IndexOf(sortieGroupe_C.Index) != -1)
                            {
                                if (!batimentAlreadyAdded)
                                {
                                    lGeneration_Liste_Batiment.Add(sortieBatiment_C.Index);
                                    batimentAlreadyAdded = true;
                                }
                                Cef_ecs_annuel += sortieBatiment_C.O_E_Sol_bat / sortieBatiment_C.O_SREF / 1000;
                            }

                        }
                    }
                    listeGenerateursParBatiment[sortieBatiment_C.Index] = listeGenerateur;
                }
                // Indexer assignment again: two PCADs with the same Index leave only the later
                // building list.
                pcadEtBatimentsConnectes[pcad.Index] = lGeneration_Liste_Batiment;
            }
        }

        /// <summary>
        /// Recomputes O_SREF for each zone (sum of group SHAB in residential zones, otherwise sum
        /// of group SU) and for each building (sum of its zones). For example, zones of 120 and 80
        /// give a building O_SREF of 200. It relies on Creation_Data_Sortie_C having created an
        /// output for every building and zone: a missing building leaves the reference null, and a
        /// missing zone makes i equal the list count, so the indexing throws.
        /// </summary>
        private void Calcul_SREF_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            //On commence par le bâtiment
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C = null;
                foreach (RT_Data_Sortie_Batiment_C bC in m_RT_Data_Sortie_Batiment_C_Global_Collection)
                {
                    if (lRT_Data_Batiment.Index == bC.Index)
                    {
                        lRT_Data_Sortie_Batiment_C = bC;
                        // The building total is set to 0 before it is summed, so running this
                        // method again does not add a second copy of the zone surfaces.
                        lRT_Data_Sortie_Batiment_C.O_SREF = 0;
                        break;
                    }
                }
                //Il faut maintenant remonter à chaque groupe pour récupérer sa SU/SHAB
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // i is the zone's position in the flat zone list; the loop stops at the first
                    // output with the same Index.
                    int i = 0;
                    foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in m_RT_Data_Sortie_Zone_C_Global_Collection)
                    {
                        if (lRT_Data_Zone.Index == lRT_Data_Sortie_Zone_C.Index)
                            break;
                        i++;
                    }

                    // The usage of the input zone chooses the surface: SHAB for individual houses
                    // and collective housing, SU for every other usage.
                    if (lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle || lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_SREF += lRT_Data_Groupe.SHAB;
                        }
                    }
                    else
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_SREF += lRT_Data_Groupe.SU;
                        }
                    }

                    // The building total adds the zone's O_SREF after that zone's groups have been
                    // summed.
                    lRT_Data_Sortie_Batiment_C.O_SREF += m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_SREF;
                }
            }
        }

        /// <summary>
        /// Overload for parkings: it keeps a reference to the caller's list and appends one output
        /// per project parking carrying only its Index.
        /// </summary>
        private void Creation_Data_Sortie_C(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Parking_C> aRT_Data_Sortie_Parking_Collection)
        {
            m_RT_Data_Sortie_Parking_Global_Collection = aRT_Data_Sortie_Parking_Collection;
            foreach (RT_Data_Parking lRT_Data_Parking in aRT_Data_Projet.Parking_Collection)
            {
                RT_Data_Sortie_Parking_C lRT_Data_Sortie_Parking_C = new RT_Data_Sortie_Parking_C();

                lRT_Data_Sortie_Parking_C.Index = lRT_Data_Parking.Index;

                aRT_Data_Sortie_Parking_Collection.Add(lRT_Data_Sortie_Parking_C);
            }
        }

        /// <summary>
        /// Prepares all structures before the simulation hours run. The steps go in this order:
        /// output tree, generation and PCAD maps, COMETH arrays lined up by Index, surfaces,
        /// per-building lift, escalator, lighting and fictive-cooling figures, group ceilings, zone
        /// and building weighted ceilings, and finally event subscription. Any per-m² step needs
        /// the surfaces, and the handlers need the aligned arrays, so the order matters.
        /// m_Data_Gestion_Regulation_Generation_Sortie_Collection and m_Data_PCAD_Collection must
        /// be set beforehand.
        /// </summary>
        public void Initialisation(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            // Kept for the finalization handler, which gets only event arguments.
            lRT_Data_Projet = aRT_Data_Projet;
            lData_Sortie_Projet = aSortie_Projet;
            // The project's building list is passed on so that Creation_Data_Sortie_C fills it in
            // place.
            List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection;

            // The output tree must exist before the two maps below, because they walk its groups.
            Creation_Data_Sortie_C(aRT_Data_Projet, aRT_Data_Sortie_Batiment_C_Collection);
            // Builds the regulation-generation map that get_main_energy_vector_per_usage uses at
            // finalization.
            Creation_generationEtBatimentsConnectes(aRT_Data_Sortie_Batiment_C_Collection);
            // Builds the PCAD map used in the same way.
            Creation_pcadEtBatimentsConnectes(aRT_Data_Sortie_Batiment_C_Collection);

            // Counts taken after the output tree is built fix the sizes of the parallel COMETH
            // arrays.
            int iNb_Batiment = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            int iNb_Ascenseur = m_RT_Data_Sortie_Ascenseur_C_Global_Collection.Count;
            int iNb_Escalator = m_RT_Data_Sortie_Escalator_C_Global_Collection.Count;
            int iNb_Zone = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int iNb_Groupe = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[iNb_Batiment];
            m_Data_Ascenseur_Sortie_Collection = new COMETH_Data_Sortie_Ascenseur[iNb_Ascenseur];
            m_Data_Escalator_Sortie_Collection = new COMETH_Data_Sortie_Escalator[iNb_Escalator];
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[iNb_Zone];
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[iNb_Groupe];

            // Temporary flat lists of the COMETH outputs, searched by Index below and then
            // released before the method returns.
            List<COMETH_Data_Sortie_Batiment> lCOMETH_Data_Sortie_Batiment_Collection = new List<COMETH_Data_Sortie_Batiment>();
            List<COMETH_Data_Sortie_Ascenseur> lCOMETH_Data_Sortie_Ascenseur_Collection = new List<COMETH_Data_Sortie_Ascenseur>();
            List<COMETH_Data_Sortie_Escalator> lCOMETH_Data_Sortie_Escalator_Collection = new List<COMETH_Data_Sortie_Escalator>();
            List<COMETH_Data_Sortie_Zone> lCOMETH_Data_Sortie_Zone_Collection = new List<COMETH_Data_Sortie_Zone>();
            List<COMETH_Data_Sortie_Groupe> lCOMETH_Data_Sortie_Groupe_Collection = new List<COMETH_Data_Sortie_Groupe>();

            // Walks the COMETH building tree in its own order; the Find calls below do not depend
            // on that order matching the RT tree.
            foreach (COMETH_Data_Sortie_Batiment lCOMETH_Data_Sortie_Batiment in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                lCOMETH_Data_Sortie_Batiment_Collection.Add(lCOMETH_Data_Sortie_Batiment);

                //---------- Gestion des ascenseurs ----------
                foreach (COMETH_Data_Sortie_Ascenseur lCOMETH_Data_Sortie_Ascenseur in lCOMETH_Data_Sortie_Batiment.Data_Sortie_Ascenseur_Collection)
                {
                    lCOMETH_Data_Sortie_Ascenseur_Collection.Add(lCOMETH_Data_Sortie_Ascenseur);
                }

                //---------- Gestion des escalators ----------
                foreach (COMETH_Data_Sortie_Escalator lCOMETH_Data_Sortie_Escalator in lCOMETH_Data_Sortie_Batiment.Data_Sortie_Escalator_Collection)
                {
                    lCOMETH_Data_Sortie_Escalator_Collection.Add(lCOMETH_Data_Sortie_Escalator);
                }

                //---------- Gestion des zones ----------
                foreach (COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone in lCOMETH_Data_Sortie_Batiment.Data_Sortie_Zone_Collection)
                {
                    lCOMETH_Data_Sortie_Zone_Collection.Add(lCOMETH_Data_Sortie_Zone);
                    //---------- Gestion des groupes ----------
                    foreach (COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe in lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection)
                    {
                        lCOMETH_Data_Sortie_Groupe_Collection.Add(lCOMETH_Data_Sortie_Groupe);
                    }
                }
            }

            //Tri par batiment
            for (int lBatiment_Num = 0; lBatiment_Num < iNb_Batiment; lBatiment_Num++)
            {
                // Find returns the first COMETH building with the same Index, or null if none
                // exists, so slot i always matches RT building i or stays null for the handlers to
                // receive.
                m_Data_Batiment_Sortie_Collection[lBatiment_Num] = lCOMETH_Data_Sortie_Batiment_Collection.Find(e => e.Index == m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num].Index);
            }

            //Tri par ascenseurs
            for (int lAscenseur_Num = 0; lAscenseur_Num < iNb_Ascenseur; lAscenseur_Num++)
            {
                // Same Index alignment for lifts; with duplicate Indexes only the first COMETH
                // lift is ever matched.
                m_Data_Ascenseur_Sortie_Collection[lAscenseur_Num] = lCOMETH_Data_Sortie_Ascenseur_Collection.Find(e => e.Index == m_RT_Data_Sortie_Ascenseur_C_Global_Collection[lAscenseur_Num].Index);
            }

            //Tri par escalateurs
            for (int lEscalator_Num = 0; lEscalator_Num < iNb_Escalator; lEscalator_Num++)
            {
                // Same Index alignment for escalators.
                m_Data_Escalator_Sortie_Collection[lEscalator_Num] = lCOMETH_Data_Sortie_Escalator_Collection.Find(e => e.Index == m_RT_Data_Sortie_Escalator_C_Global_Collection[lEscalator_Num].Index);
            }
            
            //Tri par zones
            for (int lZone_Num = 0; lZone_Num < iNb_Zone; lZone_Num++)
            {
                // Zone slot i pairs with zone i of the flat RT list, which is what
                // Calcul_Exigences_Reglementaires_Groupes relies on when it reads the array at the
                // RT position.
                m_Data_Zone_Sortie_Collection[lZone_Num] = lCOMETH_Data_Sortie_Zone_Collection.Find(e => e.Index == m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].Index);
            }

            //Tri par Groupes
            for (int lGroupe_Num = 0; lGroupe_Num < iNb_Groupe; lGroupe_Num++)
            {
                // Group slot i pairs with group i of the flat RT list; the hourly and final group
                // calculators depend on this.
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = lCOMETH_Data_Sortie_Groupe_Collection.Find(e => e.Index == m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num].Index);
            }

            // Surfaces must be ready before the loop below divides lift, escalator, parking and
            // lighting figures by O_SREF; a zero surface would give infinity or NaN rather than an
            // exception.
            Calcul_SREF_Zone_Batiment(aRT_Data_Projet);

            // Hauteur sous plafond moyenne de chaque zone
            var Hbat = new Dictionary<int, double>();
            // Maps each zone Index to its mean ceiling height; a duplicate zone Index keeps the
            // value of the last zone visited.
            foreach (RT_Data_Batiment batiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone zone in batiment.Zone_Collection)
                {
                    Hbat[zone.Index] = zone.HSP_moy;
                }
            }

            // Per output building: lift and escalator figures, then the zone ceilings of the whole
            // project, then each zone's per-m² figures and fictive-cooling allowance.
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
            {

                foreach (RT_Data_Sortie_Ascenseur_C lRT_Data_Sortie_Ascenseur_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Ascenseur_C_Collection)
                {
                    // A lift output with no COMETH lift of the same Index makes Find return null,
                    // and the next line then throws.
                    COMETH_Data_Sortie_Ascenseur lCOMETH_Data_Sortie_Ascenseur = lCOMETH_Data_Sortie_Ascenseur_Collection.Find(e => e.Index == lRT_Data_Sortie_Ascenseur_C.Index);
                    // Lift energies are divided by 1000 before they are stored.
                    lRT_Data_Sortie_Ascenseur_C.O_Eti = lCOMETH_Data_Sortie_Ascenseur.O_Eti / 1000;
                    lRT_Data_Sortie_Ascenseur_C.O_Etm = lCOMETH_Data_Sortie_Ascenseur.O_Etm / 1000;
                    lRT_Data_Sortie_Ascenseur_C.O_Emoy = lCOMETH_Data_Sortie_Ascenseur.O_Emoy / 1000;
                    lRT_Data_Sortie_Ascenseur_C.O_Etot = lCOMETH_Data_Sortie_Ascenseur.O_Etot / 1000;
                    // Lift Cef per m² of building: O_Etot 500000 gives 500 after division by 1000,
                    // and with a building O_SREF of 250 the result is 2.
                    lRT_Data_Sortie_Ascenseur_C.m_O_Cef_asc = (lCOMETH_Data_Sortie_Ascenseur.O_Etot / 1000) / lRT_Data_Sortie_Batiment_C.O_SREF;
                    // Demand count and mobility time are copied unscaled.
                    lRT_Data_Sortie_Ascenseur_C.O_Ndem = lCOMETH_Data_Sortie_Ascenseur.O_Ndem;
                    lRT_Data_Sortie_Ascenseur_C.O_Tmobh = lCOMETH_Data_Sortie_Ascenseur.O_Tmobh;
                }
                foreach (RT_Data_Sortie_Escalator_C lRT_Data_Sortie_Escalator_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Escalator_C_Collection)
                {
                    // Escalator power and Cef are copied as they are, with no division by surface.
                    COMETH_Data_Sortie_Escalator lCOMETH_Data_Sortie_Escalator = lCOMETH_Data_Sortie_Escalator_Collection.Find(e => e.Index == lRT_Data_Sortie_Escalator_C.Index);
                    lRT_Data_Sortie_Escalator_C.O_Pesc_h = lCOMETH_Data_Sortie_Escalator.O_Pesc_h;
                    lRT_Data_Sortie_Escalator_C.O_Cef_esc = lCOMETH_Data_Sortie_Escalator.O_Cef_esc;
                }

                //---------- Usages ----------

                // Calcul des exigences réglementaires par zone (surface et hauteur moyenne par bâtiment et par usage)
                foreach (RT_Data_Batiment batimentEnCours in aRT_Data_Projet.Batiment_Collection)
                {
                    // For every zone of the project, the zones of the same building and the same
                    // usage are summed: total SREF and SREF-weighted ceiling height. For zones of
                    // 100 m² at 2.5 m and 300 m² at 3.0 m, Hmoy = (250 + 900) / 400 = 2.875. The
                    // whole pass sits inside the loop over output buildings, so it runs again on
                    // every pass of that loop.
                    foreach (RT_Data_Zone zoneMetierEnCours in batimentEnCours.Zone_Collection)
                    {
                        // Both totals are reset for every zone, because each zone's usage chooses
                        // which zones of its building are summed.
                        double SHONRT_Usage_batiment = 0;
                        double Hmoy = 0;
                        foreach (RT_Data_Sortie_Batiment_C lBat in m_RT_Data_Sortie_Batiment_C_Global_Collection)
                        {
                            if (batimentEnCours.Index == lBat.Index)
                            {
                                foreach (RT_Data_Sortie_Zone_C lZone_Sortie in lBat.Data_Sortie_Zone_C_Collection)
                                {
                                    if (lZone_Sortie.Usage == zoneMetierEnCours.Usage)
                                    {
                                        SHONRT_Usage_batiment += lZone_Sortie.O_SREF;
                                        // Hbat must contain every output zone Index, otherwise the
                                        // dictionary lookup throws KeyNotFoundException.
                                        Hmoy += Hbat[lZone_Sortie.Index] * lZone_Sortie.O_SREF;
                                    }
                                }
                            }
                        }

                        // With no matching surface, the mean height is 0 instead of the NaN that
                        // 0/0 would give.
                        Hmoy = SHONRT_Usage_batiment != 0 ? Hmoy / SHONRT_Usage_batiment : 0;
                        // Computes each group's O_SREF, Cep_Max, Cep_nr_Max, modulation terms and
                        // BEPOS figures for this zone; the fictive-cooling weighting below reads
                        // the group O_SREF it writes.
                        Calcul_Exigences_Reglementaires_Groupes(zoneMetierEnCours, aRT_Data_Projet.Simu.Altitude, SHONRT_Usage_batiment, aRT_Data_Projet.Simu._dateDepotPC, batimentEnCours.Type_Reseau, batimentEnCours.Is_Reseau_Classe, Hmoy);
                    }
                }

                // Per zone of the current building: annual per-m² Cef of lifts, escalators and
                // parkings, common-area lighting, surface totals, then the fictive-cooling
                // allowance.
                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    // Finds the COMETH zone by Index; a missing match gives null and the next line
                    // throws.
                    COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = lCOMETH_Data_Sortie_Zone_Collection.Find(e => e.Index == lRT_Data_Sortie_Zone_C.Index);
                    // Each hourly series is summed, divided by 1000, then by the zone surface: a
                    // sum of 2000000 over 100 m² gives 2000 / 100 = 20.
                    lRT_Data_Sortie_Zone_C.O_Cef_asc = lCOMETH_Data_Sortie_Zone.O_Wascenseurs.Sum() / 1000 / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cef_esc = lCOMETH_Data_Sortie_Zone.O_Wescalators.Sum() / 1000 / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cef_park_ecl = lCOMETH_Data_Sortie_Zone.O_Wecl_parkings.Sum() / 1000 / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cef_park_vent = lCOMETH_Data_Sortie_Zone.O_Wvent_parkings.Sum() / 1000 / lRT_Data_Sortie_Zone_C.O_SREF;



                    // Only collective housing gets a computed common-area lighting figure; every
                    // other usage gets 0.
                    if (RT_Usage.Residentiel_collectif == lRT_Data_Sortie_Zone_C.Usage)
                    {
                        // The lighting profile is computed from the typology's mobility and the
                        // zone surface.
                        PostPro_EclairageCirculation lPostPro_EclairageCirculation = new PostPro_EclairageCirculation(lRT_Data_Sortie_Zone_C.Typologie.Mobilite, lRT_Data_Sortie_Zone_C.O_SREF);
                        // The computed hourly lighting series is written into the COMETH zone
                        // output, replacing whatever series it held.
                        lCOMETH_Data_Sortie_Zone.O_Wecl_parties_communes = lPostPro_EclairageCirculation.O_Cef_circ_ecl;
                        lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel = lPostPro_EclairageCirculation.O_Cef_circ_ecl.Sum() / 1000d / lRT_Data_Sortie_Zone_C.O_SREF;
                    }
                    else
                    {
                        // Zero for every usage other than collective housing, so a rerun does not
                        // keep an old value.
                        lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel = 0;
                    }

                    // Zone SHAB and SU are set to 0 and rebuilt from the groups, so each equals
                    // the sum of its groups' values.
                    lRT_Data_Sortie_Zone_C.O_SHAB = 0;
                    lRT_Data_Sortie_Zone_C.O_SU = 0;
                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        lRT_Data_Sortie_Zone_C.O_SHAB += lRT_Data_Sortie_Groupe_C.O_SHAB;
                        lRT_Data_Sortie_Zone_C.O_SU += lRT_Data_Sortie_Groupe_C.O_SU;
                    }

                    // calcul Cef_fr_fictif
                    lRT_Data_Sortie_Zone_C.Cef_fr_elec_annuel_forfait_clim_fictive = 0;
                    // Each group first gets its reference surface and, for ERP groups, a
                    // fictive-cooling allowance; the allowance is then added to the zone weighted
                    // by surface.
                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.Find(e => e.Index == lRT_Data_Sortie_Groupe_C.Index);

                        // surface de référence du groupe
                        if (lRT_Data_Sortie_Zone_C.Typologie.Usage != RT_Usage.Maison_individuelle && lRT_Data_Sortie_Zone_C.Typologie.Usage != RT_Usage.Residentiel_collectif)
                        {
                            // Non-residential group surface is SU times the typology coefficient:
                            // SU 200 with a coefficient of 1.1 gives 220. The zone total below
                            // uses this value as its weight.
                            lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SU * lRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();
                        }
                        else
                        {
                            // Residential groups use SHAB times the same coefficient.
                            lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SHAB * lRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();
                        }
                        // Degree-hours, usage and group type are copied only when the group
                        // appears in the comfort results; other groups keep whatever values they
                        // already hold.
                        if (aRT_Data_Sortie_Projet.Groupe_Inconf_Collection.Find(e => e.Index == lRT_Data_Sortie_Groupe_C.Index) != null)
                        {
                            lRT_Data_Sortie_Groupe_C.O_NbDegresHeures = aRT_Data_Sortie_Projet.Groupe_Inconf_Collection.Find(e => e.Index == lRT_Data_Sortie_Groupe_C.Index).O_NbDegresHeures;
                            lRT_Data_Sortie_Groupe_C.Usage = aRT_Data_Sortie_Projet.Groupe_Inconf_Collection.Find(e => e.Index == lRT_Data_Sortie_Groupe_C.Index).Usage;
                            lRT_Data_Sortie_Groupe_C.Altitude = aRT_Data_Projet.Simu.Altitude;
                            lRT_Data_Sortie_Groupe_C.O_Type_Groupe = aRT_Data_Sortie_Projet.Groupe_Inconf_Collection.Find(e => e.Index == lRT_Data_Sortie_Groupe_C.Index).O_Type_Groupe;
                        }
                        // Only groups whose type is ERP can receive a fictive-cooling allowance;
                        // all others are set to 0 below.
                        if (lRT_Data_Sortie_Groupe_C.O_Type_Groupe == E_Type_Groupe.ERP)
                        {
                            //S'il y a clim fictive on la rajoute.
                            // calcul de clim fictive par groupe
                            double dh = lRT_Data_Sortie_Groupe_C.O_NbDegresHeures;
                            double CCS = 350;// toujours 350 pour le calcul des degrés heures max
                            double SHON = lRT_Data_Sortie_Zone_C.O_SREF;// on prend la sref de la zone, on opère un découpage MAIS l'inconfort pour la climatisation sera calculé par zone pas par groupe
                            // Dwelling count, CE category, cooled flag and raised-temperature flag
                            // start at neutral values and are filled by searching the whole
                            // project for this zone and this group.
                            double NbrLgtInd = 0;
                            RT_Oui_Non ClimGroupe = RT_Oui_Non.Non;
                            RT_Oui_Non ElevatedTemp = RT_Oui_Non.Non;
                            E_Categorie_CE lCategorieCeGroupe = E_Categorie_CE.Sans_objet;
                            // Every building and zone is scanned without stopping early, so with
                            // duplicate Indexes the last match wins.
                            foreach (RT_Data_Batiment batiment in aRT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lRT_Data_Zone in batiment.Zone_Collection)
                                {
                                    if (lRT_Data_Zone.Index == lRT_Data_Sortie_Zone_C.Index)
                                    {
                                        // The dwelling count comes from the input zone with the
                                        // same Index as this output zone.
                                        NbrLgtInd = lRT_Data_Zone.NB_logement;
                                    }
                                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        if (lRT_Data_Groupe.Index == lRT_Data_Sortie_Groupe_C.Index)
                                        {
                                            lCategorieCeGroupe = lRT_Data_Groupe.Categorie_CE;
                                            ClimGroupe = lRT_Data_Groupe.Is_Climatise;
                                            ElevatedTemp = lRT_Data_Groupe.Is_Surelevation_Clim;
                                        }
                                    }
                                }
                            }


                            // The climate zone is passed to Get_DH_max as its enum name in string
                            // form.
                            string Zclim = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString();
                            // Surface per dwelling; with a dwelling count of 0 the double division
                            // gives infinity, or NaN when the surface is also 0, instead of
                            // throwing.
                            double Sthr = SHON / NbrLgtInd;
                            // on calcule les dh max en fonction de la catégorie CE
                            double DH_max = lRT_Data_Sortie_Zone_C.Typologie.Get_DH_max(Zclim, Sthr, lCategorieCeGroupe, ClimGroupe, lRT_Data_Sortie_Zone_C.Usage, ElevatedTemp);
                            // Degree-hours are capped at the limit for this category, climate
                            // zone, surface per dwelling, cooling state, usage and raised
                            // temperature, so the allowance below never uses more than DH_max.
                            if (dh > DH_max)
                            {
                                dh = DH_max;
                            }
                            // The allowance starts only when the capped degree-hours reach the CCS
                            // threshold; below it the group's allowance is left unchanged.
                            if (dh >= CCS)
                            {
                                climFictiveActive = 1;
                                double forfait_gradue_clim_fictif = 0;
                                double coefficient_IL = 0;
                                double climfictive_containt = 0;


                                //On donne en fonction de l'usage du groupe et du Zclim du projet la valeur de la constante du forfait gradué de clim fictive.
                                if (lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.Maison_individuelle || lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.Residentiel_collectif)
                                {
                                    // The graduated fictive-cooling constant depends on the group
                                    // usage: housing 0.011, offices 0.009, primary and secondary
                                    // day schools 0.016, any other usage 0.009.
                                    forfait_gradue_clim_fictif = 0.011;
                                }
                                else if (lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.Bureaux)
                                {
                                    forfait_gradue_clim_fictif = 0.009;
                                }
                                else if (lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.Ecole_Primaire || lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.Secondaire_partie_jour)
                                {
                                    forfait_gradue_clim_fictif = 0.016;
                                }
                                else
                                {
                                    forfait_gradue_clim_fictif = 0.009;
                                }


                                //On rentre dans l'un des 24 cas si l'on a 600m d'altitude et en zone H1C on prend le coefficient du cas.
                                switch (lRT_Data_Sortie_Groupe_C.Altitude)
                                {
                                    // Three altitude bands are handled: up to 400 m, 400 to 800 m,
                                    // and every other class through default. Each band maps eight
                                    // climate zones to a coefficient, and a climate zone not
                                    // listed leaves coefficient_IL at 0, which makes the allowance
                                    // 0.
                                    case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                                        if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1A)//H1A,H1B,H1C,H2D,H3
                                        {
                                            coefficient_IL = 0.8;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1B)
                                        {
                                            coefficient_IL = 1;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1C)
                                        {
                                            coefficient_IL = 1.0;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2A)
                                        {
                                            coefficient_IL = 0.7;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2B)
                                        {
                                            coefficient_IL = 1.0;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2C)
                                        {
                                            coefficient_IL = 1.1;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2D)
                                        {
                                            coefficient_IL = 1.2;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H3)
                                        {
                                            coefficient_IL = 1.2;
                                        }
                                        break;
                                    // Same eight zones, lower coefficients than the band up to 400
                                    // m.
                                    case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                                        if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1A)//H1A,H1B,H1C,H2D,H3
                                        {
                                            coefficient_IL = 0.6;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1B)
                                        {
                                            coefficient_IL = 0.8;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1C)
                                        {
                                            coefficient_IL = 0.8;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2A)
                                        {
                                            coefficient_IL = 0.5;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2B)
                                        {
                                            coefficient_IL = 0.8;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2C)
                                        {
                                            coefficient_IL = 0.9;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2D)
                                        {
                                            coefficient_IL = 1;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H3)
                                        {
                                            coefficient_IL = 1;
                                        }
                                        break;

                                    // Any altitude class other than the first two falls here, with
                                    // the lowest set of coefficients.
                                    default:

                                        if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1A)//H1A,H1B,H1C,H2D,H3
                                        {
                                            coefficient_IL = 0.4;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1B)
                                        {
                                            coefficient_IL = 0.6;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1C)
                                        {
                                            coefficient_IL = 0.6;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2A)
                                        {
                                            coefficient_IL = 0.3;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2B)
                                        {
                                            coefficient_IL = 0.6;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2C)
                                        {
                                            coefficient_IL = 0.7;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H2D)
                                        {
                                            coefficient_IL = 0.8;
                                        }
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H3)
                                        {
                                            coefficient_IL = 0.8;
                                        }
                                        break;
                                }
                                // Constant and coefficient are combined: a residential group in
                                // H1A below 400 m gives 0.011 × 0.8 = 0.0088.
                                climfictive_containt = forfait_gradue_clim_fictif * coefficient_IL;

                                // The allowance grows linearly with degree-hours above CCS: with
                                // dh 500, (500 − 350) = 150, so 0.0088 × 150 / 2.3 ≈ 0.574.
                                lRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive = climfictive_containt * (dh - CCS) / 2.3;
                            }
                        }
                        else
                        {
                            // Non-ERP groups get an allowance of exactly 0, whatever an earlier
                            // run stored.
                            lRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive = 0;
                        }

                        // RAPPEL : les PCAD (non gÃ©rÃ©s par POST TRAITEMENT) ont aussi des cef de fraicheurs
                        // du coup, pour le moment, la formule de gain est repercutÃ© sur les PCAD ( et donc l'ED) :-o
                        lRT_Data_Sortie_Zone_C.Cef_fr_elec_annuel_forfait_clim_fictive += lRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive * lRT_Data_Sortie_Groupe_C.O_SREF / lRT_Data_Sortie_Zone_C.O_SREF;
                    }
                    // The building adds each zone's allowance weighted by zone surface over
                    // building surface: a zone value of 0.344 over 100 m² in a 400 m² building
                    // adds 0.086. The zone value is built the same way from its groups, so 0.574
                    // on 60 of a zone's 100 m² gives 0.344.
                    lRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive += lRT_Data_Sortie_Zone_C.Cef_fr_elec_annuel_forfait_clim_fictive * lRT_Data_Sortie_Zone_C.O_SREF / lRT_Data_Sortie_Batiment_C.O_SREF;
                }
            }

            // A second pass over every zone after the building loop: it computes the same
            // usage-based surface and height for each zone and runs the group ceilings again, so
            // they hold after the fictive-cooling step.
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                //On itÃ¨re sur les zones du batiment
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // Same grouping as in the pass inside the building loop: zones of the same
                    // building and the same usage.
                    double SHONRT_Usage_batiment = 0;
                    double Hmoy = 0;
                    foreach (RT_Data_Sortie_Batiment_C lBat in m_RT_Data_Sortie_Batiment_C_Global_Collection)
                    {
                        if (lRT_Data_Batiment.Index == lBat.Index)
                        {
                            foreach (RT_Data_Sortie_Zone_C lZone_Sortie in lBat.Data_Sortie_Zone_C_Collection)
                            {
                                if (lZone_Sortie.Usage == lRT_Data_Zone.Usage)
                                {
                                    SHONRT_Usage_batiment += lZone_Sortie.O_SREF;
                                    Hmoy += Hbat[lZone_Sortie.Index] * lZone_Sortie.O_SREF;
                                }
                            }
                        }
                    }
                    // Zero surface gives a height of 0 rather than NaN.
                    Hmoy = SHONRT_Usage_batiment != 0 ? Hmoy / SHONRT_Usage_batiment : 0;
                    // Group ceilings must be final before the zone and building weighting that
                    // follows.
                    Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude, SHONRT_Usage_batiment, aRT_Data_Projet.Simu._dateDepotPC, lRT_Data_Batiment.Type_Reseau, lRT_Data_Batiment.Is_Reseau_Classe, Hmoy);
                }
            }

            // On Ã©crase les Cep_Max pour ZONE et BATIMENT maintenant qu'on a les CEP_MAX de chaque groupe
            double batRefConsoChauffage = 0;
            // Accumulators for the SREF-weighted sums; the building ones reset per building and
            // the zone ones per zone inside the loop.
            double batRefConsoECS = 0;
            double zoneRefConsoChauffage = 0;
            double zoneRefConsoECS = 0;
            double zoneRefCoef = 0;
            // Zone ceilings are SREF-weighted means of their groups, and building ceilings are
            // SREF-weighted means of their zones. With a typology coefficient of 1, groups of 60
            // m² at 10 and 40 m² at 20 give a zone value of (600 + 800) / 100 = 14.
            foreach (var batiment in m_RT_Data_Sortie_Batiment_C_Global_Collection)
            {
                batRefConsoChauffage = 0;
                batRefConsoECS = 0;
                foreach (var zone in batiment.Data_Sortie_Zone_C_Collection)
                {
                    zoneRefConsoChauffage = 0;
                    zoneRefConsoECS = 0;
                    zoneRefCoef = 0;
                    foreach (var groupe in zone.Data_Sortie_Groupe_C_Collection)
                    {
                        // The ceiling of each group is weighted by its own O_SREF, which includes
                        // the typology coefficient.
                        zoneRefConsoChauffage += groupe.O_Cep_Max * groupe.O_SREF;
                        zoneRefConsoECS += groupe.O_Cep_nr_Max * groupe.O_SREF;
                        zoneRefCoef += groupe.O_Mccat * groupe.O_SREF;
                    }
                    // Divided by the zone O_SREF from Calcul_SREF_Zone_Batiment; a zone with
                    // surface 0 gets NaN or infinity here.
                    zone.O_Mccat = zoneRefCoef / zone.O_SREF;
                    zone.O_Cep_Max = zoneRefConsoChauffage / zone.O_SREF;
                    zone.O_Cep_nr_Max = zoneRefConsoECS / zone.O_SREF;

                    // The building adds back each zone's total (mean × surface) so it can divide
                    // by the building surface below.
                    batRefConsoChauffage += zone.O_Cep_Max * zone.O_SREF;
                    batRefConsoECS += zone.O_Cep_nr_Max * zone.O_SREF;
                }

                // Building ceiling = sum of zone totals / building O_SREF.
                batiment.O_Cep_Max = batRefConsoChauffage / batiment.O_SREF;
                batiment.O_Cep_nr_Max = batRefConsoECS / batiment.O_SREF;
            }

            // The flat COMETH lists are only needed for the Index lookups above and are released
            // here.
            lCOMETH_Data_Sortie_Groupe_Collection = null;
            lCOMETH_Data_Sortie_Zone_Collection = null;
            lCOMETH_Data_Sortie_Batiment_Collection = null;

            // Handlers are attached only after every structure is ready. Each += adds another
            // subscription, so Clear must run before a second Initialisation, or each event would
            // run the handlers twice.
            Cadenceur.OnFinalization += Post_Traitement_Final;
            Cadenceur.OnEndHour += Post_Traitement_Horaire;
        }

        /// <summary>
        /// Runs once per simulated hour: all groups, then all zones, then all buildings, each RT
        /// output paired by position with its COMETH output, so zone figures can use the hour's
        /// group results and building figures the zone results.
        /// </summary>
        private void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            {
                int iNb_Groupe = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;
                for (int lGroupe_Num = 0; lGroupe_Num < iNb_Groupe; lGroupe_Num++)
                {
                    // Position lGroupe_Num pairs the RT group with the COMETH group that
                    // Initialisation placed in the same slot.
                    m_PostPro_RT_Calcul_Groupe_C.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
                }
            }
            {
                int iNb_Zone = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
                for (int lZone_Num = 0; lZone_Num < iNb_Zone; lZone_Num++)
                {
                    // Zones run after every group of the hour has been processed.
                    m_PostPro_RT_Calcul_Zone_C.Post_Traitement_Horaire(m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num]);
                }
            }
            {
                int iNb_Batiment = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
                for (int lBatiment_Num = 0; lBatiment_Num < iNb_Batiment; lBatiment_Num++)
                {
                    // Buildings run last in the hour.
                    m_PostPro_RT_Calcul_Batiment_C.Post_Traitement_Horaire(m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num], m_Data_Batiment_Sortie_Collection[lBatiment_Num]);
                }
            }
        }

        /// <summary>
        /// Runs once at the end of the simulation with the same group-zone-building order, then
        /// works out each building's main energy carrier and main generator.
        /// </summary>
        private void Post_Traitement_Final(object Sender, EventArgs e)
        {
            int iNb_Batiment = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            int iNb_Zone = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int iNb_Groupe = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            for (int lGroupe_Num = 0; lGroupe_Num < iNb_Groupe; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_C.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }

            for (int lZone_Num = 0; lZone_Num < iNb_Zone; lZone_Num++)
            {
                // The zone final step is called once for each group of the zone, with that group
                // passed in; a zone with no groups gets no final call.
                foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].Data_Sortie_Groupe_C_Collection)
                {
                    m_PostPro_RT_Calcul_Zone_C.Post_Traitement_Final(m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num], lRT_Data_Sortie_Groupe_C);
                }
            }

            for (int lBatiment_Num = 0; lBatiment_Num < iNb_Batiment; lBatiment_Num++)
            {
                // The building final step receives the building's own zone list along with its RT
                // and COMETH outputs.
                m_PostPro_RT_Calcul_Batiment_C.Post_Traitement_Final(m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num], m_Data_Batiment_Sortie_Collection[lBatiment_Num], m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num].Data_Sortie_Zone_C_Collection);

                // The consumption-based carrier is set first, and get_main_generator_per_usage may
                // then overwrite it with the energy of the highest-priority generator, or with
                // Sans when no generator qualifies.
                get_main_energy_vector_per_usage(m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num], lRT_Data_Projet, lData_Sortie_Projet);
                get_main_generator_per_usage(m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num], lRT_Data_Projet);
            }

        }

        /// <summary>
        /// Chooses the main energy carrier for heating, hot water and cooling of one building from
        /// annual per-m² consumptions. Solar wins a use whenever its figure is positive; otherwise
        /// the largest column wins, with electricity multiplied by 2.3 for the comparison. Gas and
        /// GPL come from summing the hourly outputs of the generators of the generations and PCADs
        /// that serve the building, and fuel oil, wood, electricity and network come from annual
        /// fields already on the building output.
        /// </summary>
        public void get_main_energy_vector_per_usage(RT_Data_Sortie_Batiment_C sortie_Batiment_C, RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet)
        {
            // Row = use (heating, hot water, cooling), column = energy carrier as listed below;
            // column 12 holds solar.
            double[,] Consommations = new double[3, 13]; // 0 = Chauffage ; 1 = ECS ; 2 = Froid -- Colonnes : vecteurs énergétiques
            //Consommations[0, 0] -> Conso Chauffage - Gaz
            //Consommations[0, 1] -> Conso Chauffage - GPL
            //Consommations[0, 2] -> Conso Chauffage - Fioul 
            //Consommations[0, 3] -> Conso Chauffage - Charbon 
            //Consommations[0, 4] -> Conso Chauffage - Bois granulé
            //Consommations[0, 5] -> Conso Chauffage - Bois buche
            //Consommations[0, 6] -> Conso Chauffage - Bois plaquette
            //Consommations[0, 7] -> Conso Chauffage - Bois granulé - poêle
            //Consommations[0, 8] -> Conso Chauffage - Bois buche -poêle
            //Consommations[0, 9] -> Conso Chauffage - Bois plaquette - poêle
            //Consommations[0, 10] -> Conso Chauffage - Electricité
            //Consommations[0, 11] -> Conso Chauffage - Reseau
            //Consommations[0, 12] -> Conso Chauffage - Solaire
            //Consommations[1, 0] -> Conso ECS - Gaz
            //Consommations[1, 1] -> Conso ECS - GPL
            //Consommations[1, 2] -> Conso ECS - Fioul
            //Consommations[1, 3] -> Conso ECS - Charbon 
            //Consommations[1, 4] -> Conso ECS - Bois granulé
            //Consommations[1, 5] -> Conso ECS - Bois buche
            //Consommations[1, 6] -> Conso ECS - Bois plaquette
            //Consommations[1, 7] -> Conso ECS - Bois granulé - poêle
            //Consommations[1, 8] -> Conso ECS - Bois buches - poêle
            //Consommations[1, 9] -> Conso ECS - Bois plaquette - poêle
            //Consommations[1, 10] -> Conso ECS - Electricité
            //Consommations[1, 11] -> Conso ECS - Reseau
            //Consommations[1, 12] -> Conso ECS - Solaire
            //Consommations[2, 0] -> Conso Froid - Gaz
            //Consommations[2, 1] -> Conso Froid - GPL
            //Consommations[2, 2] -> Conso Froid - Fioul 
            //Consommations[2, 3] -> Conso Froid - Charbon 
            //Consommations[2, 4] -> Conso Froid - Bois granulé
            //Consommations[2, 5] -> Conso Froid - Bois buche
            //Consommations[2, 6] -> Conso Froid - Bois plaquette
            //Consommations[2, 10] -> Conso Froid - Electricité
            //Consommations[2, 11] -> Conso Froid - Reseau
            // Récupérer pour chaque usage les besoins sol ECS
            foreach (RT_Data_Generation aRT_Data_Generation in aRT_Data_Projet.Generation_Collection)
            {
                // Every hot-water storage of every generation in the project is visited, and for
                // each one every zone of this building adds its solar contribution.
                foreach (IRT_Data_Production_Stockage lRT_Data_Production_Stockage in aRT_Data_Generation.Production_Stockage_ECS_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                    {
                        // Only the concrete RT_Data_Production_Stockage type exposes
                        // Type_prod_stockage; any other storage type goes straight to the
                        // hot-water-only line.
                        if (lRT_Data_Production_Stockage is RT_Data_Production_Stockage)
                        {
                            if (((RT_Data_Production_Stockage)lRT_Data_Production_Stockage).Type_prod_stockage == RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant || ((RT_Data_Production_Stockage)lRT_Data_Production_Stockage).Type_prod_stockage == RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde)
                            {
                                // Combined solar systems split the zone's solar energy evenly
                                // between heating and hot water: O_E_Sol_zone 500000 over 100 m²
                                // gives 500000 / 100 / 1000 = 5, so 2.5 goes to each, rounded to
                                // one decimal.
                                Consommations[0, 12] += Math.Round(lRT_Data_Sortie_Zone_C.O_E_Sol_zone / lRT_Data_Sortie_Zone_C.O_SREF / 1000 / 2, 1);
                                Consommations[1, 12] += Math.Round(lRT_Data_Sortie_Zone_C.O_E_Sol_zone / lRT_Data_Sortie_Zone_C.O_SREF / 1000 / 2, 1);
                                // continue skips the hot-water-only addition, so a combined
                                // system's solar is not counted a second time.
                                continue;
                            }
                        }
                        // For every other storage the whole per-m² solar figure goes to hot water.
                        Consommations[1, 12] += Math.Round(lRT_Data_Sortie_Zone_C.O_E_Sol_zone / lRT_Data_Sortie_Zone_C.O_SREF / 1000, 1);
                    }
                }
            }
            // When the project has any PCAD, the building's own solar figure per m² is added to
            // hot water as well.
            if (aRT_Data_Projet.PCAD_Collection.Count > 0)
            {
                Consommations[1, 12] += Math.Round(sortie_Batiment_C.O_E_Sol_bat / sortie_Batiment_C.O_SREF / 1000, 1);
            }


            //---------- Vecteurs d'énergie : Consommations données pour chaque génération connectée au bâtiment, il faut passer par 
            //la gestion des régulations ----------

            double iEp_Conso_Cumul_Annuel_Gaz_ch = 0;
            // Annual per-m² totals for gas, GPL and each kind of wood, split between boiler and
            // stove, collected over every generator that serves the building.
            double iEp_Conso_Cumul_Annuel_Gaz_ecs = 0;
            double iEp_Conso_Cumul_Annuel_Gaz_fr = 0;

            double iEp_Conso_Cumul_Annuel_GPL_ch = 0;
            double iEp_Conso_Cumul_Annuel_GPL_ecs = 0;
            double iEp_Conso_Cumul_Annuel_GPL_fr = 0;

            double iEp_Conso_Cumul_Annuel_Bois_Granule_ch = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Buche_ch = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Plaquette_ch = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ch = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ch = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ch = 0;

            double iEp_Conso_Cumul_Annuel_Bois_Granule_ecs = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Buche_ecs = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Plaquette_ecs = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ecs = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ecs = 0;
            double iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ecs = 0;

            // SREF × 1000, so one division turns an annual sum into a per-m² figure in thousands:
            // a total of 1200000 over 100 m² gives 1200000 / 100000 = 12.
            double surface = sortie_Batiment_C.O_SREF * 1000;

            foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation grg in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
            {
                // True when the map entry for this regulation generation lists the building's
                // Index, so only generations serving this building add to the totals.
                if (generationEtBatimentsConnectes.Where(generation => generation.Key.Equals(grg.Index)).Select(generation => generation.Value).Cast<List<int>>().SelectMany(batiments => batiments.Where(batiment => batiment.Equals(sortie_Batiment_C.Index))).Any())
                {

                    // Generators attached directly to the regulation generation.
                    foreach (COMETH_Data_Sortie_Generateur generateur in grg.Data_Sortie_Generateur_Collection)
                    {
                        double Generateur_hourly_Bois_ch = 0;
                        double Generateur_hourly_Bois_ecs = 0;

                        double Generateur_Annual_Gaz_ch = 0;
                        double Generateur_Annual_Gaz_ecs = 0;
                        double Generateur_Annual_Gaz_fr = 0;

                        // 8760 hourly steps; each step is indexed by use and by energy, and only
                        // gas and wood are read here.
                        for (int h = 0; h < 8760; h++)
                        {
                            // GAZ
                            Generateur_Annual_Gaz_ch += generateur.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
                            Generateur_Annual_Gaz_ecs += generateur.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
                            Generateur_Annual_Gaz_fr += generateur.O_Q_Cef[h][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];

                            //Bois 

                            Generateur_hourly_Bois_ch += generateur.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                            Generateur_hourly_Bois_ecs += generateur.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
                        }

                        // The sums become per-m² figures before they are sorted into the totals.
                        Generateur_Annual_Gaz_ch /= surface;
                        Generateur_Annual_Gaz_ecs /= surface;
                        Generateur_Annual_Gaz_fr /= surface;

                        Generateur_hourly_Bois_ch /= surface;
                        Generateur_hourly_Bois_ecs /= surface;

                        // Stoves are sorted by wood type into the stove totals only; their gas
                        // sums are not added anywhere.
                        if (generateur.Is_Generateur_Poel)
                        {
                            if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                            {
                                iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ch += Generateur_hourly_Bois_ch;
                                iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ecs += Generateur_hourly_Bois_ecs;
                            }
                            if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                            {
                                iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ch += Generateur_hourly_Bois_ch;
                                iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ecs += Generateur_hourly_Bois_ecs;
                            }
                            if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                            {
                                iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ch += Generateur_hourly_Bois_ch;
                                iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ecs += Generateur_hourly_Bois_ecs;
                            }
                        }
                        else
                        {
                            // Gas sums count only for a generator whose energy is gas, split
                            // between natural gas and GPL by its Combustible_Gaz.
                            if (generateur.O_Id_En_Gen == E_Id_En_Gen.Gaz)
                            {
                                if (generateur.Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                                {
                                    iEp_Conso_Cumul_Annuel_Gaz_ch += Generateur_Annual_Gaz_ch;
                                    iEp_Conso_Cumul_Annuel_Gaz_ecs += Generateur_Annual_Gaz_ecs;
                                    iEp_Conso_Cumul_Annuel_Gaz_fr += Generateur_Annual_Gaz_fr;
                                }
                                if (generateur.Combustible_Gaz == E_Combustible_Gaz.GPL)
                                {
                                    iEp_Conso_Cumul_Annuel_GPL_ch += Generateur_Annual_Gaz_ch;
                                    iEp_Conso_Cumul_Annuel_GPL_ecs += Generateur_Annual_Gaz_ecs;
                                    iEp_Conso_Cumul_Annuel_GPL_fr += Generateur_Annual_Gaz_fr;
                                }
                            }
                            // Wood sums are added for non-stove generators according to their wood
                            // type; a generator with no matching wood type adds nothing.
                            if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                            {
                                iEp_Conso_Cumul_Annuel_Bois_Granule_ch += Generateur_hourly_Bois_ch;
                                iEp_Conso_Cumul_Annuel_Bois_Granule_ecs += Generateur_hourly_Bois_ecs;
                            }
                            if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                            {
                                iEp_Conso_Cumul_Annuel_Bois_Buche_ch += Generateur_hourly_Bois_ch;
                                iEp_Conso_Cumul_Annuel_Bois_Buche_ecs += Generateur_hourly_Bois_ecs;
                            }
                            if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                            {
                                iEp_Conso_Cumul_Annuel_Bois_Plaquette_ch += Generateur_hourly_Bois_ch;
                                iEp_Conso_Cumul_Annuel_Bois_Plaquette_ecs += Generateur_hourly_Bois_ecs;
                            }
                        }
                    }
                    // Generators inside instantaneous storage assemblies are summed and sorted
                    // exactly like the direct generators.
                    foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane assemblage in grg.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                    {
                        foreach (COMETH_Data_Sortie_Generateur generateur in assemblage.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                        {
                            double Generateur_Annual_Gaz_ch = 0;
                            double Generateur_Annual_Gaz_ecs = 0;
                            double Generateur_Annual_Gaz_fr = 0;
                            double Generateur_hourly_Bois_ch = 0;
                            double Generateur_hourly_Bois_ecs = 0;

                            for (int h = 0; h < 8760; h++)
                            {
                                // GAZ
                                Generateur_Annual_Gaz_ch += generateur.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
                                Generateur_Annual_Gaz_ecs += generateur.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
                                Generateur_Annual_Gaz_fr += generateur.O_Q_Cef[h][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];

                                //Bois 

                                Generateur_hourly_Bois_ch += generateur.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                                Generateur_hourly_Bois_ecs += generateur.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
                            }

                            Generateur_Annual_Gaz_ch /= surface;
                            Generateur_Annual_Gaz_ecs /= surface;
                            Generateur_Annual_Gaz_fr /= surface;

                            Generateur_hourly_Bois_ch /= surface;
                            Generateur_hourly_Bois_ecs /= surface;

                            if (generateur.Is_Generateur_Poel)
                            {
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ecs += Generateur_hourly_Bois_ecs;
                                }
                            }
                            else
                            {
                                if (generateur.O_Id_En_Gen == E_Id_En_Gen.Gaz)
                                {
                                    if (generateur.Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                                    {
                                        iEp_Conso_Cumul_Annuel_Gaz_ch += Generateur_Annual_Gaz_ch;
                                        iEp_Conso_Cumul_Annuel_Gaz_ecs += Generateur_Annual_Gaz_ecs;
                                        iEp_Conso_Cumul_Annuel_Gaz_fr += Generateur_Annual_Gaz_fr;
                                    }
                                    if (generateur.Combustible_Gaz == E_Combustible_Gaz.GPL)
                                    {
                                        iEp_Conso_Cumul_Annuel_GPL_ch += Generateur_Annual_Gaz_ch;
                                        iEp_Conso_Cumul_Annuel_GPL_ecs += Generateur_Annual_Gaz_ecs;
                                        iEp_Conso_Cumul_Annuel_GPL_fr += Generateur_Annual_Gaz_fr;
                                    }
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_ecs += Generateur_hourly_Bois_ecs;
                                }
                            }
                        }
                    }

                    // Generators inside the other storage assemblies follow the same rules again.
                    foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre assemblage in grg.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                    {
                        foreach (COMETH_Data_Sortie_Generateur generateur in assemblage.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                        {
                            double Generateur_Annual_Gaz_ch = 0;
                            double Generateur_Annual_Gaz_ecs = 0;
                            double Generateur_Annual_Gaz_fr = 0;
                            double Generateur_hourly_Bois_ch = 0;
                            double Generateur_hourly_Bois_ecs = 0;

                            for (int h = 0; h < 8760; h++)
                            {
                                // GAZ
                                Generateur_Annual_Gaz_ch += generateur.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
                                Generateur_Annual_Gaz_ecs += generateur.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
                                Generateur_Annual_Gaz_fr += generateur.O_Q_Cef[h][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];

                                //Bois 

                                Generateur_hourly_Bois_ch += generateur.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                                Generateur_hourly_Bois_ecs += generateur.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
                            }

                            Generateur_Annual_Gaz_ch /= surface;
                            Generateur_Annual_Gaz_ecs /= surface;
                            Generateur_Annual_Gaz_fr /= surface;

                            Generateur_hourly_Bois_ch /= surface;
                            Generateur_hourly_Bois_ecs /= surface;

                            if (generateur.Is_Generateur_Poel)
                            {
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ecs += Generateur_hourly_Bois_ecs;
                                }
                            }
                            else
                            {
                                if (generateur.O_Id_En_Gen == E_Id_En_Gen.Gaz)
                                {
                                    if (generateur.Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                                    {
                                        iEp_Conso_Cumul_Annuel_Gaz_ch += Generateur_Annual_Gaz_ch;
                                        iEp_Conso_Cumul_Annuel_Gaz_ecs += Generateur_Annual_Gaz_ecs;
                                        iEp_Conso_Cumul_Annuel_Gaz_fr += Generateur_Annual_Gaz_fr;
                                    }
                                    if (generateur.Combustible_Gaz == E_Combustible_Gaz.GPL)
                                    {
                                        iEp_Conso_Cumul_Annuel_GPL_ch += Generateur_Annual_Gaz_ch;
                                        iEp_Conso_Cumul_Annuel_GPL_ecs += Generateur_Annual_Gaz_ecs;
                                        iEp_Conso_Cumul_Annuel_GPL_fr += Generateur_Annual_Gaz_fr;
                                    }
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Granule_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Buche_ecs += Generateur_hourly_Bois_ecs;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                {
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_ch += Generateur_hourly_Bois_ch;
                                    iEp_Conso_Cumul_Annuel_Bois_Plaquette_ecs += Generateur_hourly_Bois_ecs;
                                }
                            }
                        }
                    }
                }
            }

            // PCADs that serve the building add their own hourly gas and wood sums.
            foreach (COMETH_Data_Sortie_PCAD pcad in m_Data_PCAD_Collection)
            {

                if (pcadEtBatimentsConnectes.Where(PCAD => PCAD.Key.Equals(pcad.Index)).Select(PCAD => PCAD.Value).Cast<List<int>>().SelectMany(batiments => batiments.Where(batiment => batiment.Equals(sortie_Batiment_C.Index))).Any())
                {
                    double Generateur_hourly_Bois_ch = 0;
                    double Generateur_hourly_Bois_ecs = 0;

                    double Generateur_Annual_Gaz_ch = 0;
                    double Generateur_Annual_Gaz_ecs = 0;
                    double Generateur_Annual_Gaz_fr = 0;



                    // The sums use the PCAD's own hourly outputs, not those of its storage
                    // generators.
                    for (int h = 0; h < 8760; h++)
                    {
                        // GAZ
                        Generateur_Annual_Gaz_ch += pcad.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
                        Generateur_Annual_Gaz_ecs += pcad.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];
                        Generateur_Annual_Gaz_fr += pcad.O_Q_Cef[h][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];

                        //Bois 

                        Generateur_hourly_Bois_ch += pcad.O_Q_Cef[h][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                        Generateur_hourly_Bois_ecs += pcad.O_Q_Cef[h][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
                    }

                    Generateur_Annual_Gaz_ch /= surface;
                    Generateur_Annual_Gaz_ecs /= surface;
                    Generateur_Annual_Gaz_fr /= surface;

                    Generateur_hourly_Bois_ch /= surface;
                    Generateur_hourly_Bois_ecs /= surface;

                    foreach (COMETH_Data_Sortie_Ballon_PCAD ballon in pcad.Data_Sortie_Ballon_Distribution_PCAD_Collection)
                    {
                        // Only storages whose name contains "Ballon_Decentralise" are looked at;
                        // their generators decide which totals receive the PCAD sums.
                        if (ballon.Name.Contains("Ballon_Decentralise"))
                        {
                            foreach (COMETH_Data_Sortie_Generateur generateur in ballon.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                            {
                                // The generator combining that name, zero rated power and
                                // electricity is skipped. Every other generator adds the
                                // PCAD-level sums again, so a PCAD with two qualifying generators
                                // adds them twice.
                                if (!(generateur.Name == "BallonDecentralise_BaseFictive" && generateur.Pn_Gen == 0 && generateur.O_Id_En_Gen == E_Id_En_Gen.Electricite))
                                {
                                    if (generateur.Is_Generateur_Poel)
                                    {
                                        if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                        {
                                            iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ch += Generateur_hourly_Bois_ch;
                                            iEp_Conso_Cumul_Annuel_Bois_Granule_poel_ecs += Generateur_hourly_Bois_ecs;
                                        }
                                        if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                        {
                                            iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ch += Generateur_hourly_Bois_ch;
                                            iEp_Conso_Cumul_Annuel_Bois_Buche_poel_ecs += Generateur_hourly_Bois_ecs;
                                        }
                                        if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                        {
                                            iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ch += Generateur_hourly_Bois_ch;
                                            iEp_Conso_Cumul_Annuel_Bois_Plaquette_poel_ecs += Generateur_hourly_Bois_ecs;
                                        }
                                    }
                                    else
                                    {
                                        if (generateur.O_Id_En_Gen == E_Id_En_Gen.Gaz)
                                        {
                                            if (generateur.Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                                            {
                                                iEp_Conso_Cumul_Annuel_Gaz_ch += Generateur_Annual_Gaz_ch;
                                                iEp_Conso_Cumul_Annuel_Gaz_ecs += Generateur_Annual_Gaz_ecs;
                                                iEp_Conso_Cumul_Annuel_Gaz_fr += Generateur_Annual_Gaz_fr;
                                            }
                                            if (generateur.Combustible_Gaz == E_Combustible_Gaz.GPL)
                                            {
                                                iEp_Conso_Cumul_Annuel_GPL_ch += Generateur_Annual_Gaz_ch;
                                                iEp_Conso_Cumul_Annuel_GPL_ecs += Generateur_Annual_Gaz_ecs;
                                                iEp_Conso_Cumul_Annuel_GPL_fr += Generateur_Annual_Gaz_fr;
                                            }
                                        }
                                        if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                        {
                                            iEp_Conso_Cumul_Annuel_Bois_Granule_ch += Generateur_hourly_Bois_ch;
                                            iEp_Conso_Cumul_Annuel_Bois_Granule_ecs += Generateur_hourly_Bois_ecs;
                                        }
                                        if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                        {
                                            iEp_Conso_Cumul_Annuel_Bois_Buche_ch += Generateur_hourly_Bois_ch;
                                            iEp_Conso_Cumul_Annuel_Bois_Buche_ecs += Generateur_hourly_Bois_ecs;
                                        }
                                        if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                        {
                                            iEp_Conso_Cumul_Annuel_Bois_Plaquette_ch += Generateur_hourly_Bois_ch;
                                            iEp_Conso_Cumul_Annuel_Bois_Plaquette_ecs += Generateur_hourly_Bois_ecs;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }



            //Par usage, on met dans les cases référence
            //GAZ
            Consommations[0, 0] = Math.Round(iEp_Conso_Cumul_Annuel_Gaz_ch, 1);    // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            // Gas and GPL totals are rounded to one decimal before the comparison, so values under
            // 0.05 become 0 and cannot win.
            Consommations[1, 0] = Math.Round(iEp_Conso_Cumul_Annuel_Gaz_ecs, 1);
            Consommations[2, 0] = Math.Round(iEp_Conso_Cumul_Annuel_Gaz_fr, 1);
            //GPL	
            Consommations[0, 1] = Math.Round(iEp_Conso_Cumul_Annuel_GPL_ch, 1); // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            Consommations[1, 1] = Math.Round(iEp_Conso_Cumul_Annuel_GPL_ecs, 1);
            Consommations[2, 1] = Math.Round(iEp_Conso_Cumul_Annuel_GPL_fr, 1);
            // Fioul
            Consommations[0, 2] = Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel, 1);
            Consommations[1, 2] = Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel, 1);
            Consommations[2, 2] = Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel, 1);
            // Non encore gérré pour les consos mais là pour la cohérence des tableaux de consos des rapports PCSTU
            // Charbon
            Consommations[0, 3] = 0;
            Consommations[1, 3] = 0;
            Consommations[2, 3] = 0;
            // Bois granule chaudiere
            Consommations[0, 4] = Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ch_annuel, 1); // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            // Wood boiler and stove columns are read from the building's annual fields; the wood
            // totals gathered above are not used in the table.
            Consommations[1, 4] = Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ecs_annuel, 1);
            // Bois buche chaudiere
            Consommations[0, 5] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ch_annuel, 1);  // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            Consommations[1, 5] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ecs_annuel, 1);
            // Bois plaquette chaudiere
            Consommations[0, 6] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ch_annuel, 1);  // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            Consommations[1, 6] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ecs_annuel, 1);
            // Bois granule poele
            Consommations[0, 7] = Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel, 1); // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            Consommations[1, 7] = Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1);
            // Bois buche poele
            Consommations[0, 8] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1);   // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            Consommations[1, 8] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1);
            // Bois plaquette poele
            Consommations[0, 9] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1); // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            Consommations[1, 9] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1);
            // ELEC - La redondance n'est pas très propre, l'idée serait de mettre les Cef_ch_annuel dans des tableaux 2D et les sortir deux par deux dans les bons éléments
            Consommations[0, 10] = Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ch_annuel, 1);  // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            // Electricity for all three uses comes from the building's annual fields.
            Consommations[1, 10] = Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel, 1);
            Consommations[2, 10] = Math.Round(sortie_Batiment_C.O_Cef_elec_imp_fr_annuel, 1);
            // RESEAU
            Consommations[0, 11] = Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel, 1);   // Ratio ENR au rdch appliqué dans la sous routine globale POST_PROCESSING
            // Network consumption for all three uses also comes from building fields.
            Consommations[1, 11] = Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel, 1);
            Consommations[2, 11] = Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel, 1);
            // ----------------------------------------------------------------------


            //////////////////////////////////////////////////////////////
            // CALCUL DE L'ENERGIE PRINCIPALE PAR USAGE ET PAR BATIMENT //

            // On fixe maintenant les valeurs de vecteurs énergétiques par bâtiment, de chauf, ecs et fr								  
            E_PEBN_Energie_Principale[] lEnergiesPrincipales = new E_PEBN_Energie_Principale[]{
                    E_PEBN_Energie_Principale.Sans,
                    E_PEBN_Energie_Principale.Gaz_naturel,
                    E_PEBN_Energie_Principale.GPL_butane_et_propane,
                    E_PEBN_Energie_Principale.Fioul,
                    E_PEBN_Energie_Principale.Charbon,
                    E_PEBN_Energie_Principale.Bois_granules,
                    E_PEBN_Energie_Principale.Bois_buches,
                    E_PEBN_Energie_Principale.Bois_plaquettes,
                    E_PEBN_Energie_Principale.Bois_granules_poel,
                    E_PEBN_Energie_Principale.Bois_buches_poel,
                    E_PEBN_Energie_Principale.Bois_plaquettes_poel,
                    E_PEBN_Energie_Principale.Electricite,
                    E_PEBN_Energie_Principale.Reseau,
                    E_PEBN_Energie_Principale.solaire,
                };

            // Sans stays the result when every column is 0 or negative.
            sortie_Batiment_C.vecteur_energie_principal_ch = lEnergiesPrincipales[0];
            double Conso_max_comp_ch = 0;


            // S'il y a du solaire on le retient, sinon on prend l'énergie la plus consommée (l'élec étant pondérée par 2.3)
            if (Consommations[0, 12] > 0)
            {
                // Any positive solar figure picks solar outright, whatever the other columns hold.
                sortie_Batiment_C.vecteur_energie_principal_ch = lEnergiesPrincipales[13];
            }
            else
            {
                // Columns 0 to 12 are compared; the result index is the column plus one, because
                // index 0 of lEnergiesPrincipales is Sans.
                for (int lEnergie_Num = 0; lEnergie_Num < (lEnergiesPrincipales.Length - 1); lEnergie_Num++)
                {

                    double lEnergie;
                    // Column 10 is multiplied by 2.3 before the comparison: gas 40 against
                    // electricity 20 gives 40 against 46, so electricity wins.
                    if (lEnergie_Num == 10)
                    { lEnergie = Consommations[0, lEnergie_Num] * 2.3; }
                    else
                    {
                        lEnergie = Consommations[0, lEnergie_Num];
                    }

                    // A strict comparison means that on a tie the earlier column keeps the choice.
                    if (Conso_max_comp_ch < lEnergie)
                    {
                        if (lEnergie_Num == 10)
                        { Conso_max_comp_ch = Consommations[0, lEnergie_Num] * 2.3; }
                        else
                        {
                            Conso_max_comp_ch = Consommations[0, lEnergie_Num];
                        }
                        // Column n maps to entry n + 1, so gas (column 0) becomes Gaz_naturel and
                        // electricity (column 10) becomes Electricite.
                        sortie_Batiment_C.vecteur_energie_principal_ch = lEnergiesPrincipales[lEnergie_Num + 1];
                    }
                }
            }


            // Hot water follows the same rule on row 1, where solar from storages and PCADs often
            // decides.
            sortie_Batiment_C.vecteur_energie_principal_ecs = lEnergiesPrincipales[0];
            double Conso_max_comp_ecs = 0;

            if (Consommations[1, 12] > 0)
            {
                sortie_Batiment_C.vecteur_energie_principal_ecs = lEnergiesPrincipales[13];
            }
            else
            {
                for (int lEnergie_Num = 0; lEnergie_Num < (lEnergiesPrincipales.Length - 1); lEnergie_Num++)
                {
                    double lEnergie;
                    if (lEnergie_Num == 10)
                    { lEnergie = Consommations[1, lEnergie_Num] * 2.3; }
                    else
                    {
                        lEnergie = Consommations[1, lEnergie_Num];
                    }

                    if (Conso_max_comp_ecs < lEnergie)
                    {
                        if (lEnergie_Num == 10)
                        { Conso_max_comp_ecs = Consommations[1, lEnergie_Num] * 2.3; }
                        else
                        {
                            Conso_max_comp_ecs = Consommations[1, lEnergie_Num];
                        }
                        sortie_Batiment_C.vecteur_energie_principal_ecs = lEnergiesPrincipales[lEnergie_Num + 1];
                    }
                }
            }


            // Cooling uses row 2; nothing above writes column 12 of that row, so it is 0 and the
            // loop makes the choice.
            sortie_Batiment_C.vecteur_energie_principal_fr = lEnergiesPrincipales[0];
            double Conso_max_comp_fr = 0;

            if (Consommations[2, 12] > 0)
            {
                sortie_Batiment_C.vecteur_energie_principal_fr = lEnergiesPrincipales[13];
            }
            else
            {
                for (int lEnergie_Num = 0; lEnergie_Num < (lEnergiesPrincipales.Length - 1); lEnergie_Num++)
                {
                    double lEnergie;
                    if (lEnergie_Num == 10)
                    { lEnergie = Consommations[2, lEnergie_Num] * 2.3; }
                    else
                    {
                        lEnergie = Consommations[2, lEnergie_Num];
                    }

                    if (Conso_max_comp_fr < lEnergie)
                    {
                        if (lEnergie_Num == 10)
                        { Conso_max_comp_fr = Consommations[2, lEnergie_Num] * 2.3; }
                        else
                        {
                            Conso_max_comp_fr = Consommations[2, lEnergie_Num];
                        }
                        sortie_Batiment_C.vecteur_energie_principal_fr = lEnergiesPrincipales[lEnergie_Num + 1];
                    }
                }
            }

        }

        /// <summary>
        /// Finds, for each use, the emitter of the building with the largest share × surface,
        /// follows its distribution to a generation or PCAD, gathers that source's generators whose
        /// usage code fits the use, and picks the one with the best priority. The generator type
        /// goes on the building, and its energy may replace the carrier chosen by consumption.
        /// </summary>
        public void get_main_generator_per_usage(RT_Data_Sortie_Batiment_C sortieBatC, RT_Data_Projet aRT_Data_Projet)
        {

            //on va chercher le generateur de chauffage du groupe ayant le plus de rat_s
            RT_Data_Emetteur emetteur_chaud = new RT_Data_Emetteur();
            RT_Data_Emetteur emetteur_froid = new RT_Data_Emetteur();
            RT_Data_Emetteur_ECS emetteurEcs = new RT_Data_Emetteur_ECS();
            // The maxima start at −1, so the first emitter is taken even when its product is 0;
            // later emitters must be strictly larger to replace it.
            double max_rats_ch = -1;
            double max_rats_fr = -1;
            double max_rats_ecs = -1;
            double surface = 0;

            // Only the input building with the same Index as the output building is searched.
            foreach (RT_Data_Batiment batiment in aRT_Data_Projet.Batiment_Collection)
            {
                if (batiment.Index == sortieBatC.Index)
                {
                    foreach (RT_Data_Zone zone in batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe groupe in zone.Groupe_Collection)
                        {

                            // Residential groups weigh their emitters by SHAB, others by SU.
                            if (zone.Usage == RT_Usage.Maison_individuelle || zone.Usage == RT_Usage.Residentiel_collectif)
                            {
                                surface = groupe.SHAB;                          
                            }
                            else
                            {
                                surface = groupe.SU;
                            }
                            foreach (RT_Data_Emetteur emetteur in groupe.Emetteur_Collection)
                            {
                                if (emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                {
                                    // The score is the emitter's heating share times the group
                                    // surface: 0.6 on 100 m² (60) beats 1.0 on 50 m² (50).
                                    if (max_rats_ch < emetteur.Rat_s_ch * surface)
                                    {
                                        max_rats_ch = emetteur.Rat_s_ch * surface;
                                        emetteur_chaud = emetteur;
                                    }
                                }
                                if (emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                {
                                    if (max_rats_fr < emetteur.Rat_s_fr * surface)
                                    {
                                        max_rats_fr = emetteur.Rat_s_fr * surface;
                                        emetteur_froid = emetteur;
                                    }
                                }
                            }



                            // Emitters attached to air terminals compete on the same scores as the
                            // group's direct emitters.
                            foreach (RT_Data_Bouche_Conduit bouche in groupe.Bouche_Conduit_Collection)
                            {
                                foreach (RT_Data_Emetteur emetteur in bouche.Emetteur_Collection)
                                {
                                    if (emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                    {
                                        if (max_rats_ch < emetteur.Rat_s_ch * surface)
                                        {
                                            max_rats_ch = emetteur.Rat_s_ch * surface;
                                            emetteur_chaud = emetteur;
                                        }
                                    }
                                    if (emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                    {
                                        if (max_rats_fr < emetteur.Rat_s_fr * surface)
                                        {
                                            max_rats_fr = emetteur.Rat_s_fr * surface;
                                            emetteur_froid = emetteur;
                                        }
                                    }
                                }
                            }

                            // Hot-water emitters are ranked by Rat_em_e times surface.
                            foreach (RT_Data_Emetteur_ECS emetteurECS in groupe.Emetteur_ECS_Collection)
                            {
                                if (max_rats_ecs < emetteurECS.Rat_em_e * surface)
                                {
                                    max_rats_ecs = emetteurECS.Rat_em_e * surface;
                                    emetteurEcs = emetteurECS;
                                }
                            }
                        }
                    }
                }
            }
            // DECLARATION ON RETROUVE LES GENERATEURS ASSOCIES A CES GROUPES SOUS CE TYPE :
            RT_Data_Generation g_ch = new RT_Data_Generation { projetParentData = aRT_Data_Projet };
            // Empty objects are created before the searches; when no distribution matches, the
            // loops below iterate these instead of a real source.
            RT_Data_PCAD pcad_ch = new RT_Data_PCAD();

            RT_Data_Generation g_fr = new RT_Data_Generation() { projetParentData = aRT_Data_Projet };

            RT_Data_Generation g_ecs = new RT_Data_Generation() { projetParentData = aRT_Data_Projet };
            RT_Data_PCAD pcad_ecs = new RT_Data_PCAD();


            // Chaud
            if (emetteur_chaud.Distribution_Groupe_Chaud != null)
            {
                // An Id_Dist_1re above 0 means the heating emitter goes through an intergroup
                // distribution, whose Id_Gen names the generation.
                if (emetteur_chaud.Distribution_Groupe_Chaud.Id_Dist_1re > 0)
                {
                    if (aRT_Data_Projet.Distribution_Intergroupe_Chaud_Collection.Count > 0)
                    {
                        int idDistriChaud = emetteur_chaud.Distribution_Groupe_Chaud.Id_Dist_1re;
                        foreach (RT_Data_Distribution_Intergroupe_Chaud distri in aRT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                        {
                            // The first distribution with the same Index is used; the inner break
                            // stops at the first generation with that Index.
                            if (distri.Index == idDistriChaud)
                            {
                                foreach (RT_Data_Generation g in aRT_Data_Projet.Generation_Collection)
                                {
                                    if (g.Index == distri.Id_Gen)
                                    {
                                        g_ch = g;
                                        break;
                                    }
                                }
                                break;
                            }
                        }
                    }
                }
                // An Id_Ballon above 0 means heat comes from a decentralised storage; the PCAD
                // owning that storage becomes the heating PCAD.
                if (emetteur_chaud.Distribution_Groupe_Chaud.Id_Ballon > 0)
                {
                    if (aRT_Data_Projet.PCAD_Collection.Count > 0)
                    {
                        int idballonDeccentralise = emetteur_chaud.Distribution_Groupe_Chaud.Id_Ballon;

                        foreach (RT_Data_PCAD pc in aRT_Data_Projet.PCAD_Collection)
                        {
                            foreach (RT_Data_Ballon_Decentralise ballon in pc.Ballon_Decentralise_Collection)
                            {
                                if (ballon.Index == idballonDeccentralise)
                                {
                                    pcad_ch = pc;
                                    break;
                                }
                            }
                            // Reference equality tells the outer loop that the inner loop found
                            // the storage, so the search stops at the first owning PCAD.
                            if (pcad_ch == pc)
                                break;
                        }

                    }
                }

            }

            //froid
            if (emetteur_froid.Distribution_Groupe_Froid != null)
            {

                // Cooling looks up its distribution directly, without a check on the id or on the
                // collection size; an id with no match leaves the empty generation.
                int idDistriFroid = emetteur_froid.Distribution_Groupe_Froid.Id_Dist_1re;
                foreach (RT_Data_Distribution_Intergroupe_Froid distri in aRT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                {
                    if (distri.Index == idDistriFroid)
                    {
                        foreach (RT_Data_Generation g in aRT_Data_Projet.Generation_Collection)
                        {
                            if (g.Index == distri.Id_Gen)
                            {
                                g_fr = g;
                                break;
                            }
                        }
                        break;
                    }
                }
            }

            //ecs
            if (emetteurEcs.Distribution_Groupe_ECS != null)
            {
                // Hot water follows its primary distribution to a generation in the same way as
                // heating.
                if (emetteurEcs.Distribution_Groupe_ECS.Id_Dist_Primaire > 0)
                {
                    if (aRT_Data_Projet.Distribution_Intergroupe_ECS_Collection.Count > 0)
                    {
                        int idDistriECS = emetteurEcs.Distribution_Groupe_ECS.Id_Dist_Primaire;

                        foreach (IRT_Data_Distribution_Intergroupe_ECS distri in aRT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                        {
                            if (distri.Index == idDistriECS)
                            {
                                foreach (RT_Data_Generation g in aRT_Data_Projet.Generation_Collection)
                                {
                                    if (g.Index == distri.Id_Gen)
                                    {
                                        g_ecs = g;
                                        break;
                                    }
                                }
                                break;
                            }
                        }

                    }
                }
                // And also its decentralised storage to a PCAD, so both a generation and a PCAD
                // can supply hot-water candidates.
                if (emetteurEcs.Distribution_Groupe_ECS.Id_Ballon > 0)
                {
                    if (aRT_Data_Projet.PCAD_Collection.Count > 0)
                    {
                        int idballonDeccentralise = emetteurEcs.Distribution_Groupe_ECS.Id_Ballon;

                        foreach (RT_Data_PCAD pc in aRT_Data_Projet.PCAD_Collection)
                        {
                            foreach (RT_Data_Ballon_Decentralise ballon in pc.Ballon_Decentralise_Collection)
                            {
                                if (ballon.Index == idballonDeccentralise)
                                {
                                    pcad_ecs = pc;
                                    break;
                                }
                            }

                            if (pcad_ecs == pc)
                                break;
                        }
                    }
                }

            }



            // Candidate lists, one per use, filled by the three creation_liste methods.
            List<Liste_Generateur_Generale> listeGene = new List<Liste_Generateur_Generale>();

            List<Liste_Generateur_Generale> listeGeneECS = new List<Liste_Generateur_Generale>();
            List<Liste_Generateur_Generale> listeGeneFR = new List<Liste_Generateur_Generale>();

            // Préparation des listes d'usages
            ListeUsageCh = new List<RT_Types_Fonctionnements_Generateur>();
            ListeUsageFR = new List<RT_Types_Fonctionnements_Generateur>();
            ListeUsageECS = new List<RT_Types_Fonctionnements_Generateur>();

            // The usage-code lists must be filled before the candidate builders run, because each
            // builder tests membership in them.
            creationListeUsageCH();
            creationListeUsageFR();
            creationListeUsageECS();


            // Base sources are visited before backup sources, and only storages of the concrete
            // RT_Data_Production_Stockage type are passed on, since the builder needs their
            // Id_Fou_Sto and priorities.
            foreach (IRT_Data_Production_Stockage prodStock in g_ch.Production_Stockage_ECS_Collection)
            {
                foreach (IRT_Data_Generateur genCh in prodStock.Source_Ballon_Base_Collection)
                {
                    if (prodStock is RT_Data_Production_Stockage)
                    {
                        creation_liste_generateur_par_Id_Fou_GenCH(listeGene, genCh, RT_Types_Fonctionnements_Generateur.Chauffage, (RT_Data_Production_Stockage)prodStock);
                    }
                }
                foreach (IRT_Data_Generateur genCh in prodStock.Source_Ballon_Appoint_Collection)
                {

                    if (prodStock is RT_Data_Production_Stockage)
                    {
                        creation_liste_generateur_par_Id_Fou_GenCH(listeGene, genCh, RT_Types_Fonctionnements_Generateur.Chauffage, ( RT_Data_Production_Stockage)prodStock);
                    }

                }
            }

            // Direct generators pass a null storage; builder branches that read the storage cannot
            // be reached with these.
            foreach (IRT_Data_Generateur genCh in g_ch.Generateur_Collection)
            {
                creation_liste_generateur_par_Id_Fou_GenCH(listeGene, genCh, RT_Types_Fonctionnements_Generateur.Chauffage, null);
            }

            // Only backup sources of the PCAD's decentralised storages are heating candidates.
            foreach (IRT_Data_Ballon_Decentralise prodStock in pcad_ch.Ballon_Decentralise_Collection)
            {

                foreach (IRT_Data_Generateur genCh in prodStock.Source_Ballon_Appoint_Collection)
                {
                    if (prodStock is RT_Data_Ballon_Decentralise)
                    {
                        creation_liste_generateur_par_Id_Fou_GenCH(listeGene, genCh, RT_Types_Fonctionnements_Generateur.Chauffage, null);
                    }
                }
            }

            //ecs
            foreach (IRT_Data_Production_Stockage prodStock in g_ecs.Production_Stockage_ECS_Collection)
            {
                // Base sources of concrete storages become hot-water candidates with their storage
                // passed along.
                foreach (IRT_Data_Generateur genEcs in prodStock.Source_Ballon_Base_Collection)
                {
                    if (prodStock is RT_Data_Production_Stockage)
                    {
                        creation_liste_generateur_par_Id_Fou_GenECS(listeGeneECS, genEcs, RT_Types_Fonctionnements_Generateur.ECS, (RT_Data_Production_Stockage)prodStock);
                    }
                    // For this storage type the current generator is passed once per base source
                    // of the storage.
                    if (prodStock is T5_BELDAVIO_PACF7_Ballon_stockage_Data)
                    {
                        foreach (IRT_Data_Source_Ballon_Base src in prodStock.Source_Ballon_Base_Collection)
                        {
                            //on refait passer le  même générateur que celui en cours dans la boucle
                            creation_liste_generateur_par_Id_Fou_GenECS(listeGeneECS, genEcs, RT_Types_Fonctionnements_Generateur.ECS, prodStock);
                        }
                    }
                }
            }

            // Direct generators of the hot-water generation, with no storage.
            foreach (IRT_Data_Generateur genEcs in g_ecs.Generateur_Collection)
            {
                creation_liste_generateur_par_Id_Fou_GenECS(listeGeneECS, genEcs, RT_Types_Fonctionnements_Generateur.ECS, null);
            }

            //Ballon PCAD
            if (pcad_ecs.Boucle_Solaire_ProdCAD_Collection != null)
            {
                // The PCAD's solar loops are hot-water candidates; the null test guards the PCAD
                // created empty above.
                foreach (IRT_Data_Boucle_Solaire bs in pcad_ecs.Boucle_Solaire_ProdCAD_Collection)
                {
                    creation_liste_generateur_par_Id_Fou_GenECS(listeGeneECS, bs, RT_Types_Fonctionnements_Generateur.ECS, null);
                }
            }

            // Only sources of RT_Data_Production_Stockage storages are considered for cooling.
            foreach (IRT_Data_Production_Stockage prodStock in g_fr.Production_Stockage_ECS_Collection)
            {

                // Only base sources of concrete storages and the generation's direct generators
                // feed the cooling list.
                foreach (IRT_Data_Generateur genFr in prodStock.Source_Ballon_Base_Collection)
                {
                    if (prodStock is RT_Data_Production_Stockage)
                        creation_liste_generateur_par_Id_Fou_GenFR(listeGeneFR, genFr, RT_Types_Fonctionnements_Generateur.Refroidissement, (RT_Data_Production_Stockage)prodStock);

                }
            }

            foreach (IRT_Data_Generateur genCh in g_fr.Generateur_Collection)
            {
                creation_liste_generateur_par_Id_Fou_GenFR(listeGeneFR, genCh, RT_Types_Fonctionnements_Generateur.Refroidissement, null);

            }


            // Chauffage 
            if (listeGene != null && listeGene.Count > 0)
            {

                // Only when candidates exist is the choice made, and the chosen generator's energy
                // may replace the consumption-based carrier.
                sortieBatC.generateur_principal_ch = get_main_generator_from_liste(listeGene, RT_Types_Fonctionnements_Generateur.Chauffage, sortieBatC);

            }
            else
            {
                // No candidate means no main generator, and the carrier is forced to Sans even if
                // the consumption pass had set one.
                sortieBatC.generateur_principal_ch = E_Generateur.SansObjet;
                sortieBatC.vecteur_energie_principal_ch = E_PEBN_Energie_Principale.Sans;
            }


            //Froid
            if (listeGeneFR != null && listeGeneFR.Count > 0)
            {
                // Cooling follows the same rule as heating.
                sortieBatC.generateur_principal_fr = get_main_generator_from_liste(listeGeneFR, RT_Types_Fonctionnements_Generateur.Refroidissement, sortieBatC);

            }
            else
            {
                sortieBatC.generateur_principal_fr = E_Generateur.SansObjet;
                sortieBatC.vecteur_energie_principal_fr = E_PEBN_Energie_Principale.Sans;
            }

            //ECS

            if (listeGeneECS != null && listeGeneECS.Count > 0)
            {
                // Hot water follows the same rule.
                sortieBatC.generateur_principal_ecs = get_main_generator_from_liste(listeGeneECS, RT_Types_Fonctionnements_Generateur.ECS, sortieBatC);
            }
            else
            {
                sortieBatC.generateur_principal_ecs = E_Generateur.SansObjet;
                sortieBatC.vecteur_energie_principal_ecs = E_PEBN_Energie_Principale.Sans;

            }

        }

        /// <summary>
        /// Maps a generator object to an energy carrier by its runtime type. The tests run in order
        /// and the first match returns, so the electric list is checked before the combustion,
        /// cogeneration, heat pump, stove, network and solar families. Wood generators with an
        /// undefined wood type throw InputDataException naming the generator, and any type not
        /// listed returns Sans.
        /// </summary>
        public E_PEBN_Energie_Principale energie_par_type_generateur(IRT_Data_Generateur gen)
        {


            // Every type in this list counts as electricity, whatever its other properties.
            if (gen is RT_Data_Generateur_Effet_Joule || gen is RT_Data_Generateur_Thermodynamique_Elec_Autre || gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible ||
               gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService || gen is RT_Data_Source_Ballon_Base_Effet_Joule || gen is RT_Data_Source_Ballon_Appoint_Effet_Joule ||
               gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec || gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService || gen is T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data ||
               gen is BRAROTO_Appoint_Thermodynamique_ECS_Data || gen is BRAROTO_Appoint_Thermodynamique_DS_Data ||
               gen is T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data || gen is T5_Qrad_Data ||
               gen is T5_pelviLin_Data || gen is T5_Teldatia_Data || gen is T5_SELRAREL_ERS_Data || gen is T5_Elvilio_Boostherm_Data || gen is T5_Obridex_Pkom4_Data ||
               gen is T5_SelberaX_Data || gen is T5_BELDAVIO_PACF7_Ballon_stockage_Data || gen is T5_Twido_Data || gen is T5_MelmelorBionic_Data)
            {
                return E_PEBN_Energie_Principale.Electricite;
            }

            //Pour le bois, les gaz, GPL d'abord puis fioul 
            if (gen is RT_Data_Generateur_Combustion)
            {
                // A wood boiler is classed by wood type; granules, logs and chips are separate
                // carriers.
                if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    if (((RT_Data_Generateur_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                    {
                        return E_PEBN_Energie_Principale.Bois_granules;
                    }
                    else if (((RT_Data_Generateur_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                    {
                        return E_PEBN_Energie_Principale.Bois_buches;
                    }
                    else if (((RT_Data_Generateur_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                    {
                        return E_PEBN_Energie_Principale.Bois_plaquettes;
                    }
                    else { throw new InputDataException("Chaudière bois (" + gen.Name + "): le type de combustible bois n'est pas défini.", gen); }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard || ((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || ((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    // The three fuel-oil boiler modes return Fioul.
                    return E_PEBN_Energie_Principale.Fioul;
                }
                else
                {
                    // Every other combustion mode is gas-fired: natural gas when so flagged,
                    // otherwise GPL.
                    if (((RT_Data_Generateur_Combustion)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                    {
                        return E_PEBN_Energie_Principale.Gaz_naturel;
                    }
                    else
                    {
                        return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                    }
                }
            }
            //2.A Pour les combustion associés Ã  un ballon de stockage 
            if (gen is RT_Data_Source_Ballon_Base_Combustion)
            {
                // Combustion sources of a base storage follow the same rules as direct combustion
                // generators.
                if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                    {
                        return E_PEBN_Energie_Principale.Bois_granules;
                    }
                    else if (((RT_Data_Source_Ballon_Base_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                    {
                        return E_PEBN_Energie_Principale.Bois_buches;
                    }
                    else if (((RT_Data_Source_Ballon_Base_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                    {
                        return E_PEBN_Energie_Principale.Bois_plaquettes;
                    }
                    else { throw new InputDataException("Chaudière bois (" + gen.Name + "): le type de combustible bois n'est pas défini.", gen); }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard || ((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || ((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    return E_PEBN_Energie_Principale.Fioul;
                }
                else
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                    {
                        return E_PEBN_Energie_Principale.Gaz_naturel;
                    }
                    else
                    {
                        return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                    }
                }
            }
            //2.B Pour les combustion associés Ã  un ballon d'appoint 
            if (gen is RT_Data_Source_Ballon_Appoint_Combustion)
            {
                // Combustion sources of a backup storage follow the same rules again.
                if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                    {
                        return E_PEBN_Energie_Principale.Bois_granules;
                    }
                    else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                    {
                        return E_PEBN_Energie_Principale.Bois_buches;
                    }
                    else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                    {
                        return E_PEBN_Energie_Principale.Bois_plaquettes;
                    }
                    else { throw new InputDataException("Chaudière bois (" + gen.Name + "): le type de combustible bois n'est pas défini.", gen); }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard || ((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || ((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    return E_PEBN_Energie_Principale.Fioul;
                }
                else
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                    {
                        return E_PEBN_Energie_Principale.Gaz_naturel;
                    }
                    else
                    {
                        return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                    }
                }
            }
            //3. MICROCOGÃ‰NÃ‰RATEUR
            if (gen is RT_Data_Generateur_Micro_Cogenerateur)
            {
                // Micro-cogeneration is classed by its own fuel enum, which covers gas, GPL, fuel
                // oil and three wood types; any other value throws.
                if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.GazNaturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.GPL)
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
                //3A. MICROCOGÃ‰NÃ‰RATEUR COMBUSTIBLE FIOUL
                else if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.FioulDomestique)
                {
                    return E_PEBN_Energie_Principale.Fioul;
                }
                //3B.MICROCOGÃ‰NÃ‰RATEUR COMBUSTIBLE BOis
                else if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.BoisBuches)
                {
                    return E_PEBN_Energie_Principale.Bois_buches;
                }
                else if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.BoisGranules)
                {
                    return E_PEBN_Energie_Principale.Bois_granules;
                }
                else if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.BoisPlaquettes)
                {
                    return E_PEBN_Energie_Principale.Bois_plaquettes;
                }
                else { throw new InputDataException("Micro cogénérateur (" + gen.Name + "): le type de combustible n'est pas défini.", gen); }
            }
            //3C. MICROCOGÃ‰NÃ‰RATEUR ASSOCIÃ‰ A UN BALLON
            if (gen is RT_Data_Source_Ballon_Base_MicroCogenerationChp)
            {
                // Storage-based micro-cogeneration uses the same fuel mapping.
                if (((RT_Data_Source_Ballon_Base_MicroCogenerationChp)gen).Combustible == E_Combustible.GazNaturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else if (((RT_Data_Source_Ballon_Base_MicroCogenerationChp)gen).Combustible == E_Combustible.GPL)
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
                //3A. MICROCOGÃ‰NÃ‰RATEUR COMBUSTIBLE FIOUL
                else if (((RT_Data_Source_Ballon_Base_MicroCogenerationChp)gen).Combustible == E_Combustible.FioulDomestique)
                {
                    return E_PEBN_Energie_Principale.Fioul;
                }
                //3B.MICROCOGÃ‰NÃ‰RATEUR COMBUSTIBLE BOis
                else if (((RT_Data_Source_Ballon_Base_MicroCogenerationChp)gen).Combustible == E_Combustible.BoisBuches)
                {
                    return E_PEBN_Energie_Principale.Bois_buches;
                }
                else if (((RT_Data_Source_Ballon_Base_MicroCogenerationChp)gen).Combustible == E_Combustible.BoisGranules)
                {
                    return E_PEBN_Energie_Principale.Bois_granules;
                }
                else if (((RT_Data_Source_Ballon_Base_MicroCogenerationChp)gen).Combustible == E_Combustible.BoisPlaquettes)
                {
                    return E_PEBN_Energie_Principale.Bois_plaquettes;
                }
                else { throw new InputDataException("Micro cogénérateur (" + gen.Name + "): le type de combustible n'est pas défini.", gen); }

            }

            //5.PAC absoGaz
            if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
            {
                // Gas-absorption heat pumps are natural gas or, otherwise, GPL.
                if (((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //6.PAC_AbsoGaz
            if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
            {
                if (((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //7. ballonABaseThermodynamiqueAbsoGaz
            if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
            {
                if (((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //8. Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService
            if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)
            {
                if (((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //9.PAC AbsoMoteurGaz sansECS_nr
            if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
            {
                // Gas-engine heat pumps use the same gas-or-GPL rule.
                if (((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //10
            // PAC_Moteur_Gaz Reversible
            if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
            {
                if (((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //11.RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible
            if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)
            {
                if (((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //12.RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible 
            if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)
            {
                if (((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)gen).Combustible_Gaz == E_Combustible_Gaz.Gaz_naturel)
                {
                    return E_PEBN_Energie_Principale.Gaz_naturel;
                }
                else
                {
                    return E_PEBN_Energie_Principale.GPL_butane_et_propane;
                }
            }
            //13. POELE Ã€ BOIS 
            if (gen is RT_Data_Generateur_Poele_Insert)
            {
                // Wood stoves get the stove-specific wood carriers, separate from boiler wood.
                if (((RT_Data_Generateur_Poele_Insert)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                {
                    return E_PEBN_Energie_Principale.Bois_granules_poel;
                }
                else if (((RT_Data_Generateur_Poele_Insert)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                {
                    return E_PEBN_Energie_Principale.Bois_buches_poel;
                }
                else if (((RT_Data_Generateur_Poele_Insert)gen).TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                {
                    return E_PEBN_Energie_Principale.Bois_plaquettes_poel;
                }
                else { throw new InputDataException("Poêle à bois (" + gen.Name + "): le type de combustible bois n'est pas défini.", gen); }
            }
            ///////////////////41.RESEAU DE CHALEUR
            if (gen is RT_Data_Generateur_Reseau_Fourniture
                  || gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture
                  || gen is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture
                  )
            {
                // Network supply, whether direct or through a base or backup storage, returns
                // Reseau.
                return E_PEBN_Energie_Principale.Reseau;
            }

            if (gen is RT_Data_Source_Ballon_Base_Boucle_Solaire
                || gen is RT_Data_PCAD
                || gen is RT_Data_Boucle_Solaire_ProdCAD
                )
            {
                // Solar storage sources, PCADs and PCAD solar loops return solar.
                return E_PEBN_Energie_Principale.solaire;
            }




            // Types not covered above, including several thermodynamic and fuel-cell types, return
            // Sans.
            return E_PEBN_Energie_Principale.Sans;
        }

        /// <summary>
        /// Maps a generator to a generator category for reporting. Combustion objects are classed
        /// by mode, and a cogeneration flag of Oui turns any gas mode into gas cogeneration, fuel
        /// oil into fuel-oil cogeneration, wood into biomass cogeneration, and hot-air generators
        /// into plain cogeneration. Micro-cogenerators are classed by fuel and electric heat pumps
        /// by category; anything unmatched returns SansObjet.
        /// </summary>
        public E_Generateur type_generateur_principal(IRT_Data_Generateur gen)
        {
            if (gen is RT_Data_Generateur_Combustion)
            {
                if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    // With the cogeneration flag set, the gas-fired system is reported as
                    // cogeneration whatever its boiler mode.
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Condensation_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Basse_Temperature_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Standard_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Condensation_Fioul;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Basse_Temperature_Fioul;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Standard_Fioul;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_biomasse;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_au_Bois;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Radiateurs_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chauffe_Eau_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard || ((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Accumulateur_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        // Hot-air generators with cogeneration map to the generic cogeneration
                        // category, not the gas one.
                        return E_Generateur.Systeme_cogeneration;
                    }
                    else
                    {
                        return E_Generateur.Generateur_Air_Chaud_Standard;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration;
                    }
                    else
                    {
                        return E_Generateur.Generateur_Air_Chaud_Condensation;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Tube_Radiant_Gaz;
                    }
                }
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                {
                    if (((RT_Data_Generateur_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Panneau_Radiant_Au_Gaz;
                    }
                }
            }
            else if (gen is RT_Data_Source_Ballon_Base_Combustion)
            {
                // Base-storage combustion sources use the same mapping, with the two gas
                // accumulator modes tested separately but giving the same result.
                if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Condensation_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Basse_Temperature_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Standard_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Condensation_Fioul;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Basse_Temperature_Fioul;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Standard_Fioul;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_biomasse;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_au_Bois;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Radiateurs_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chauffe_Eau_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Accumulateur_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Accumulateur_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration;
                    }
                    else
                    {
                        return E_Generateur.Generateur_Air_Chaud_Standard;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration;
                    }
                    else
                    {
                        return E_Generateur.Generateur_Air_Chaud_Condensation;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Tube_Radiant_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                {
                    if (((RT_Data_Source_Ballon_Base_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Panneau_Radiant_Au_Gaz;
                    }
                }
            }

            else if (gen is RT_Data_Source_Ballon_Appoint_Combustion)
            {
                // Backup-storage combustion sources use the same mapping again.
                if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Condensation_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Basse_Temperature_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Standard_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Condensation_Fioul;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Basse_Temperature_Fioul;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_fioul;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_Standard_Fioul;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_biomasse;
                    }
                    else
                    {
                        return E_Generateur.Chaudiere_au_Bois;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Radiateurs_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Chauffe_Eau_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Accumulateur_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Accumulateur_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration;
                    }
                    else
                    {
                        return E_Generateur.Generateur_Air_Chaud_Standard;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration;
                    }
                    else
                    {
                        return E_Generateur.Generateur_Air_Chaud_Condensation;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Tube_Radiant_Gaz;
                    }
                }
                else if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                {
                    if (((RT_Data_Source_Ballon_Appoint_Combustion)gen).Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        return E_Generateur.Systeme_cogeneration_gaz;
                    }
                    else
                    {
                        return E_Generateur.Panneau_Radiant_Au_Gaz;
                    }
                }
            }
            ///MICROCOGÃ‰NÃ‰RATEUR
            else if (gen is RT_Data_Generateur_Micro_Cogenerateur)
            {
                // Gas and GPL share one cogeneration category; fuel oil and the three wood fuels
                // have their own.
                if ((((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.GazNaturel) || (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.GPL))
                {
                    return E_Generateur.Systeme_cogeneration_gaz;
                }
                else if (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.FioulDomestique)
                {
                    return E_Generateur.Systeme_cogeneration_fioul;
                }
                else if ((((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.BoisBuches) || (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.BoisGranules) || (((RT_Data_Generateur_Micro_Cogenerateur)gen).Combustible == E_Combustible.BoisPlaquettes))
                {
                    return E_Generateur.Systeme_cogeneration_biomasse;
                }
            }
            else if (gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                // Electric heat pumps of the generic kind are told apart by category; a category
                // not listed falls through to SansObjet.
                if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Ou_Climatisteur_Reversible)
                {
                    return E_Generateur.PAC_Electrique_Reversible;
                }
                if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.DRV)
                {
                    return E_Generateur.Generateur_DRV;
                }
                if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Thermofrigopompe)
                {
                    return E_Generateur.Thermofrigopompe;
                }
                if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Sour_Boucle_Eau)
                {
                    return E_Generateur.Pac_Sur_Boucle_Eau;
                }
            }

            return E_Generateur.SansObjet;
        }

        /// <summary>
        /// Adds a heating candidate for gen when its runtime type is handled and, in most branches,
        /// when its usage code is in ListeUsageCh. Each entry holds the generator Index, its
        /// heating priority, the usage code, the energy from energie_par_type_generateur, a storage
        /// tag and the generator category. The "Source_Ballon_Base" tag lets a base-storage entry
        /// win ties in get_main_generator_from_liste.
        /// </summary>
        public void creation_liste_generateur_par_Id_Fou_GenCH(List<Liste_Generateur_Generale> Listegenerateur, IRT_Data_Generateur gen, RT_Types_Fonctionnements_Generateur usageDeBase, RT_Data_Production_Stockage production_Stockage)
        {
            // The usage argument is checked first, so passing any other use adds nothing.
            if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
            {
                if (gen is RT_Data_Generateur_Effet_Joule)
                {
                    // The supply code is cast to the usage enum; a heating-only or mixed code that
                    // includes heating passes the test.
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Effet_Joule)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Generateur_Effet_Joule_Direct));

                    }
                }
                else if (gen is RT_Data_Generateur_Pile_Combustible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen))
                    {
                        // Fuel cells already expose the usage enum, so no cast is needed.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Pile_Combustible)gen).Idpriorite_Ch, ((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Pile_Combustible));

                    }
                }
                else if (gen is RT_Data_Generateur_Reseau_Fourniture)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Reseau_Fourniture)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Reseau_De_Chaleur));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_A_Absorption));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_A_Absorption));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_NonReversible));
                    }

                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    // Reversible gas-engine sources are added without a usage test and recorded as
                    // heating, cooling and hot water.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)gen).Idpriorite_Ch, RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS, energie_par_type_generateur(gen), null, E_Generateur.Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_Reversible));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Moteur_Gaz));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Moteur_Gaz));
                    }
                }
                else if (gen is RT_Data_Generateur_Micro_Cogenerateur)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen))
                    {
                        // Micro-cogenerators and combustion generators take their category from
                        // type_generateur_principal rather than a fixed value.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Micro_Cogenerateur)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Generateur_Combustion)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Combustion)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1, energie_par_type_generateur(gen), null, type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Electrique_NonReversible));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                {
                    if (ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Generateur_Poele_Insert)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        // Stoves are recorded as heating-only with the stove category.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Poele_Insert)gen).Idpriorite_Ch, RT_Types_Fonctionnements_Generateur.Chauffage, energie_par_type_generateur(gen), null, E_Generateur.Poele_a_bois));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        // Triple-service sources are recorded as heating with the base-storage
                        // tag, with no supply-code test.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)gen).Idpriorite_Ch, RT_Types_Fonctionnements_Generateur.Chauffage, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.PAC_Electrique_TripleService));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)gen).Idpriorite_Ch, RT_Types_Fonctionnements_Generateur.Chauffage, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.PAC_Electrique_DoubleService));
                    }
                }
                else if (gen is BRAROTO_Appoint_Thermodynamique_DS_Data)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        // This backup source is recorded as heating and hot water, tagged as a
                        // backup source.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((BRAROTO_Appoint_Thermodynamique_DS_Data)gen).Idpriorite_Ch, RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS, energie_par_type_generateur(gen), "Source_Ballon_Appoint", E_Generateur.PAC_Electrique_DoubleService));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Combustion)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1))
                    {
                        // Combustion sources of storages keep their own supply code and priority
                        // plus the storage tag.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Combustion)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1, energie_par_type_generateur(gen), "Source_Ballon_Base", type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Combustion)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Combustion)gen).Id_Fou_Gen_1))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Appoint_Combustion)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Combustion)gen).Id_Fou_Gen_1, energie_par_type_generateur(gen), "Source_Ballon_Appoint", type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_MicroCogenerationChp)
                {
                    // For this type the usage code and the priority come from the storage, which
                    // therefore must not be null.
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)(production_Stockage.Id_Fou_Sto)))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, production_Stockage.Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)production_Stockage.Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_base_micro_cogeneration));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)(production_Stockage.Id_Fou_Sto)))
                    {
                        // Double-service absorption sources also take usage and priority from the
                        // storage.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, production_Stockage.Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)production_Stockage.Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_PAC_Absorption_Gaz_DoubleService));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Effet_Joule)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Effet_Joule));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Effet_Joule)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Effet_Joule)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Appoint_Effet_Joule)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Effet_Joule)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Appoint", E_Generateur.Ballon_appoint_effet_joule));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Reseau_fourniture));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Appoint", E_Generateur.Ballon_appoint_reseau_fourniture));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)(production_Stockage.Id_Fou_Sto)))
                    {
                        // Absorption sources take their priority from the generator but their
                        // usage code from the storage.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)production_Stockage.Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_PAC_Absorption_Gaz));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage && ListeUsageCh.Contains((RT_Types_Fonctionnements_Generateur)production_Stockage.Id_Fou_Sto))
                    {
                        // Solar base sources take both usage and priority from the storage.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, production_Stockage.Idpriorite_Ch, (RT_Types_Fonctionnements_Generateur)production_Stockage.Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Sur_Boucle_Solaire));
                    }
                }
            }
        }

        /// <summary>
        /// Hot-water counterpart of the heating builder: same entry layout, with the hot-water
        /// priority and ListeUsageECS. Several branches add the generator without a usage test, and
        /// branches that read the storage cast it to RT_Data_Production_Stockage, so the caller
        /// must pass that type for them.
        /// </summary>
        public void creation_liste_generateur_par_Id_Fou_GenECS(List<Liste_Generateur_Generale> Listegenerateur, IRT_Data_Generateur gen, RT_Types_Fonctionnements_Generateur usageDeBase, IRT_Data_Production_Stockage production_Stockage)
        {
            if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
            {
                if (gen is RT_Data_Generateur_Effet_Joule)
                {

                    if (ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Effet_Joule)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Generateur_Effet_Joule_Direct));

                    }
                }
                else if (gen is RT_Data_Generateur_Pile_Combustible)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Pile_Combustible)gen).Idpriorite_Ecs, ((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Pile_Combustible));

                    }
                }
                else if (gen is RT_Data_Generateur_Reseau_Fourniture)
                {
                    // District network generators are added for hot water without a usage-code
                    // test.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Reseau_Fourniture)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Reseau_De_Chaleur));

                }
                else if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
                {
                    // Gas-absorption heat pumps are added with the same values whether or not
                    // their usage code is in ListeUsageECS.
                    if (ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_A_Absorption));
                    }
                    else
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_A_Absorption));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)
                {
                    if (ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_NonReversible));
                    }

                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    // Reversible gas-engine sources are added unconditionally, recorded as
                    // heating, cooling and hot water.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)gen).Idpriorite_Ecs, RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS, energie_par_type_generateur(gen), null, E_Generateur.Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_Reversible));
                }
                else if (gen is RT_Data_Generateur_Micro_Cogenerateur)
                {
                    if (ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Micro_Cogenerateur)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Generateur_Combustion)
                {
                    if (ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Combustion)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1, energie_par_type_generateur(gen), null, type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    if (ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Electrique_NonReversible));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
                {
                    // Triple-service sources are added as hot water without a test.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)gen).Idpriorite_Ecs, RT_Types_Fonctionnements_Generateur.ECS, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.PAC_Electrique_TripleService));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)gen).Idpriorite_Ecs, RT_Types_Fonctionnements_Generateur.ECS, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.PAC_Electrique_DoubleService));
                    }
                }
                else if (gen is T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        // Grey-water heat pumps are recorded as hot water with the base-storage
                        // tag.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)gen).Idpriorite_Ecs, RT_Types_Fonctionnements_Generateur.ECS, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Generateur_Thermodynamique_Elec_Eaux_grises));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Combustion)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Combustion)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1, energie_par_type_generateur(gen), "Source_Ballon_Base", type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Combustion)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Combustion)gen).Id_Fou_Gen_1))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Appoint_Combustion)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Combustion)gen).Id_Fou_Gen_1, energie_par_type_generateur(gen), "Source_Ballon_Appoint", type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                    {
                        // Electric base heat pumps take their usage code from the storage after a
                        // cast to the concrete storage type.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.PAC_Compression_Electrique));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Production_Stockage)production_Stockage).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Sur_Boucle_Solaire));
                    }
                }
                else if (gen is RT_Data_Boucle_Solaire_ProdCAD)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        // PCAD solar loops get a fixed priority of 1 and the base-storage tag, so
                        // they beat any candidate with a larger priority value.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, 1, RT_Types_Fonctionnements_Generateur.ECS, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Sur_Boucle_Solaire));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_MicroCogenerationChp)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                    {
                        // Storage-based micro-cogeneration and double-service absorption take
                        // usage and priority from the storage.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Production_Stockage)production_Stockage).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_base_micro_cogeneration));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Production_Stockage)production_Stockage).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_PAC_Absorption_Gaz_DoubleService));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Effet_Joule)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Effet_Joule));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Effet_Joule)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Effet_Joule)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Appoint_Effet_Joule)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Effet_Joule)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Appoint", E_Generateur.Ballon_appoint_effet_joule));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Reseau_fourniture));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Id_Fou_Gen))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Appoint", E_Generateur.Ballon_appoint_reseau_fourniture));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
                {
                    // Absorption base sources accept two storage shapes: the concrete type and
                    // IData_Production_Stockage_Extension, each read through its own Id_Fou_Sto.
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && production_Stockage is RT_Data_Production_Stockage && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_PAC_Absorption_Gaz));

                    }
                    else if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && production_Stockage is IData_Production_Stockage_Extension && ListeUsageECS.Contains((RT_Types_Fonctionnements_Generateur)((IData_Production_Stockage_Extension)production_Stockage).Id_Fou_Sto))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Ecs, (RT_Types_Fonctionnements_Generateur)((IData_Production_Stockage_Extension)production_Stockage).Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_PAC_Absorption_Gaz));
                    }
                }
            }
        }

        /// <summary>
        /// Cooling counterpart: same entry layout with the cooling priority and ListeUsageFR; fewer
        /// types are handled, and several are added without a usage test.
        /// </summary>
        public void creation_liste_generateur_par_Id_Fou_GenFR(List<Liste_Generateur_Generale> Listegenerateur, IRT_Data_Generateur gen, RT_Types_Fonctionnements_Generateur usageDeBase, RT_Data_Production_Stockage production_Stockage)
        {

            if (usageDeBase == RT_Types_Fonctionnements_Generateur.Refroidissement)
            {

                if (gen is RT_Data_Generateur_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Refroidissement && ListeUsageFR.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen))
                    {
                        // District network generators become district-cooling candidates when
                        // their code includes cooling.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Reseau_Fourniture)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), null, E_Generateur.Reseau_De_Froid));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)
                {
                    // Non-reversible gas-engine storage sources are added for cooling with their
                    // own code, without a membership test.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_NonReversible));

                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible)gen).Idpriorite_Fr, RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS, energie_par_type_generateur(gen), null, E_Generateur.Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_Reversible));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
                {
                    if (ListeUsageFR.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Moteur_Gaz));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
                {
                    if (ListeUsageFR.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Moteur_Gaz));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    // Non-reversible electric heat pumps are added for cooling without a usage
                    // test.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, E_Generateur.PAC_Electrique_NonReversible));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                {
                    if (ListeUsageFR.Contains((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod))
                    {
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod, energie_par_type_generateur(gen), null, type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Refroidissement)
                    {
                        // Triple-service sources count for cooling, recorded as heating, cooling
                        // and hot water.
                        Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)gen).Idpriorite_Fr, RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.PAC_Electrique_TripleService));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                {
                    // Network storage sources get priority 10000, so any candidate with a smaller
                    // priority value is chosen before them.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, 10000, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_Reseau_fourniture));
                }
                else if (gen is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)
                {
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, 10000, (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)gen).Id_Fou_Gen, energie_par_type_generateur(gen), "Source_Ballon_Appoint", E_Generateur.Ballon_appoint_reseau_fourniture));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
                {
                    // Absorption base sources take the usage code from the storage, which must be
                    // non-null here.
                    Listegenerateur.Add(new Liste_Generateur_Generale(gen.Index, ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Fr, (RT_Types_Fonctionnements_Generateur)production_Stockage.Id_Fou_Sto, energie_par_type_generateur(gen), "Source_Ballon_Base", E_Generateur.Ballon_Base_PAC_Absorption_Gaz));
                }
            }
        }


        /// <summary>
        /// Heating codes: heating alone, or combined with hot water, cooling, or both.
        /// </summary>
        public void creationListeUsageCH()
        {
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Chauffage);
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS);
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement);
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS);
        }
        /// <summary>
        /// Hot-water codes: hot water alone, or combined with heating, cooling, or both.
        /// </summary>
        public void creationListeUsageECS()
        {
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.ECS);
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS);
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS);
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS);
        }
        /// <summary>
        /// Cooling codes: cooling alone, or combined with hot water, heating, or both.
        /// </summary>
        public void creationListeUsageFR()
        {
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Refroidissement);
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS);
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement);
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS);
        }



        //Exigence réglementaire par groupe
        private void Calcul_Exigences_Reglementaires_Groupes(RT_Data_Zone aRT_Data_Zone, E_Classe_Altitude aE_Classe_Altitude, double aSREF_Batiment_usage_zone, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe, double aHSPmoy_Batiment_usage_zone)
        {
            // Finds the zone's position in the flat zone list by Index and uses the same position
            // in the COMETH zone array; a zone with no output makes the position equal the count
            // and the indexing throws.
            int iRT_Data_Sortie_Zone_C_Num = 0;
            RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C = null;
            foreach (RT_Data_Sortie_Zone_C lTemp_RT_Data_Sortie_Zone_C in m_RT_Data_Sortie_Zone_C_Global_Collection)
            {
                if (lTemp_RT_Data_Sortie_Zone_C.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                iRT_Data_Sortie_Zone_C_Num++;
            }
            // The COMETH zone is read at the RT position, which relies on the Index alignment done
            // in Initialisation.
            COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = m_Data_Zone_Sortie_Collection[iRT_Data_Sortie_Zone_C_Num];
            lRT_Data_Sortie_Zone_C = m_RT_Data_Sortie_Zone_C_Global_Collection[iRT_Data_Sortie_Zone_C_Num];
            // The zone surface from Calcul_SREF_Zone_Batiment, passed to every group call of this
            // zone.
            double Sref_zone = lRT_Data_Sortie_Zone_C.O_SREF;

            // On cherche la CatenCE max de la zone
            E_Categorie_CE lE_Categporie_CE_Zone = E_Categorie_CE.Categorie_2;
            // The zone counts as category 1 as soon as one group is, otherwise category 2; this
            // zone value only feeds GetM_CSurf.
            foreach (RT_Data_Groupe lTemp_RT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                if (lTemp_RT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_1)
                {
                    lE_Categporie_CE_Zone = E_Categorie_CE.Categorie_1;
                    break;
                }
            }

            //On itÃ¨re une premiÃ¨re fois sur les groupes pour calculer m_O_Cep_Max, m_O_Cep_nr_Max, les M individuels
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // Each group of the zone gets its ceilings computed with the zone surface,
                // dwelling count, typology, zone category and the usage-level surface and height.
                Calcul_Exigences_Reglementaires_Groupe(lRT_Data_Sortie_Zone_C, lCOMETH_Data_Sortie_Zone, aE_Classe_Altitude, lRT_Data_Groupe, Sref_zone, aRT_Data_Zone.NB_logement, aRT_Data_Zone.Typologie, lE_Categporie_CE_Zone, aRT_Data_Zone.Usage, aSREF_Batiment_usage_zone, date_depot_PC, aType_Reseau, aIs_Reseau_Classe, aHSPmoy_Batiment_usage_zone);
            }
        }

        //Exigence réglementaire par groupe
        private void Calcul_Exigences_Reglementaires_Groupe(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C, COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone,
            E_Classe_Altitude aE_Classe_Altitude,
            RT_Data_Groupe aRT_Data_Groupe, double aSREF_Zone, int aNB_logement, RE2020.Services.Typologie.Typologie_Base aTypologie, E_Categorie_CE aE_Categorie_CE_Zone, RT_Usage aRT_Data_Usage, double aSREF_Batiment_usage_zone, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe, double aHSPmoy_Batiment_usage_zone)
        {
            // The group's position is found by linear search and used in both the RT list and the
            // COMETH group array.
            int iRT_Data_Sortie_Groupe_C_Num = 0;
            RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C = null;
            foreach (RT_Data_Sortie_Groupe_C lTemp_RT_Data_Sortie_Groupe_C in m_RT_Data_Sortie_Groupe_C_Global_Collection)
            {
                if (lTemp_RT_Data_Sortie_Groupe_C.Index == aRT_Data_Groupe.Index)
                {
                    break;
                }
                iRT_Data_Sortie_Groupe_C_Num++;
            }
            COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[iRT_Data_Sortie_Groupe_C_Num];
            lRT_Data_Sortie_Groupe_C = m_RT_Data_Sortie_Groupe_C_Global_Collection[iRT_Data_Sortie_Groupe_C_Num];
            // Zone surface per dwelling; a dwelling count of 0 gives infinity, or NaN for an empty
            // zone, instead of an exception.
            double m_SREF_logt = aSREF_Zone / aNB_logement;


            // surface de référence du groupe
            if (aRT_Data_Usage != RT_Usage.Maison_individuelle && aRT_Data_Usage != RT_Usage.Residentiel_collectif)
            {
                // The group surface is SU or SHAB times the typology coefficient, the same rule as
                // in Initialisation; the zone and building weighting use this value.
                lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SU * aRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();
            }
            else
            {
                lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SHAB * aRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();
            }
            double m_GR_SREF = lRT_Data_Sortie_Groupe_C.O_SREF;


            // Base values of both ceilings for the usage, read from the typology.
            double m_BEP0 = aTypologie.GetCep_MaxMoyen(aRT_Data_Usage);
            double m_BEP0_nr = aTypologie.GetCep_nr_MaxMoyen(aRT_Data_Usage);

            //On lance les calculs de mofications intermédiaires
            double m_CGeo = aTypologie.GetM_CGeo(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aE_Classe_Altitude, aRT_Data_Usage, date_depot_PC);
            // Each modulation term comes from the typology and depends on surface, usage, climate
            // zone, altitude class, permit date, network or ceiling height.
            double m_CCombles = aTypologie.GetM_CCombles(m_GR_SREF, aRT_Data_Groupe.S_combles, aRT_Data_Usage);
            double m_CSurf_moy = aTypologie.GetM_CSurf_moy(m_BEP0_nr, m_SREF_logt, aRT_Data_Usage);
            double m_CSurf_tot = aTypologie.GetM_CSurf_tot(m_BEP0_nr, aSREF_Batiment_usage_zone, aRT_Data_Usage, date_depot_PC, aType_Reseau, aIs_Reseau_Classe);
            double m_CCat = aTypologie.GetM_CCat(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aRT_Data_Groupe.Categorie_CE, aRT_Data_Usage);
            double m_CHsp = aTypologie.GetM_CHsp(aSREF_Batiment_usage_zone, aRT_Data_Usage, aHSPmoy_Batiment_usage_zone, date_depot_PC);


            //Calcul du Cep_Max_ch à l'intérieur du groupe remplit également les coeff M
            lRT_Data_Sortie_Groupe_C.O_Cep_Max = m_BEP0 * (1 + m_CGeo + m_CCombles + m_CSurf_moy + m_CSurf_tot + m_CCat + m_CHsp);
            // Both ceilings scale their base by one plus the sum of the six terms: a base of 12
            // with terms summing to 0.25 gives 12 × 1.25 = 15.
            lRT_Data_Sortie_Groupe_C.O_Cep_nr_Max = m_BEP0_nr * (1 + m_CGeo + m_CCombles + m_CSurf_moy + m_CSurf_tot + m_CCat + m_CHsp);
            // The terms are stored on the group, and Initialisation later weights O_Mccat by
            // surface into the zone value.
            lRT_Data_Sortie_Groupe_C.O_Mcgeo = m_CGeo;
            lRT_Data_Sortie_Groupe_C.O_Mccombles = m_CCombles;
            lRT_Data_Sortie_Groupe_C.O_Mcsurf_moy = m_CSurf_moy;
            lRT_Data_Sortie_Groupe_C.O_Mcsurf_tot = m_CSurf_tot;
            lRT_Data_Sortie_Groupe_C.O_Mccat = m_CCat;
            lRT_Data_Sortie_Groupe_C.O_Mchsp = m_CHsp;

            RE2020.Services.Typologie.Typologie_Base lTypologie = aTypologie;
            //Calcul du Bilan_BEPOS_Max
            double fRT_Constante_BEPOS_Niveau_De_Base = 50;
            // GetM_Bilan must return at least three values; index 0, 1 and 2 feed the first three
            // bilan figures.
            double[] lM_bilan_nouveaubepos = lTypologie.GetM_Bilan();
            double m_ProdRef = lTypologie.GetProdEnR_Ref3(aRT_Data_Groupe);
            double m_Ctype = aTypologie.GetM_CType(aRT_Data_Groupe.Categorie_CE);
            double m_Calt = aTypologie.GetM_CAlt(aE_Classe_Altitude, aRT_Data_Groupe.Categorie_CE);
            // The surface term uses the zone's category rather than the group's own.
            double m_Csurf = aTypologie.GetM_CSurf(m_Ctype, aSREF_Zone, aNB_logement, aE_Categorie_CE_Zone);
            //Pour les bilans BEPOS , on verifie si le bâtiment est de type logement, le cas échéant, conditions dérogatoires


            //logements
            //bepos-effinergie sans prod enR
            if (lTypologie.Usage == RT_Usage.Residentiel_collectif)
            {
                // Collective housing uses fixed factors of 55 and 50 instead of the base constant
                // times the first two bilan multipliers.
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_1_intermediaire = 55 * m_Ctype * (m_CGeo + m_Calt + m_Csurf);  // cep_cogé
                                                                                                                         //bepos-effinergie avec prod enR
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_2_intermediaire = 50 * m_Ctype * (m_CGeo + m_Calt + m_Csurf);// cep_cogé


            }
            //Pas logements
            else
            {
                //bepos-effinergie sans prod enR
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_1_intermediaire = fRT_Constante_BEPOS_Niveau_De_Base * lM_bilan_nouveaubepos[0] * m_Ctype * (m_CGeo + m_Calt + m_Csurf);
                //bepos-effinergie avec prod enR
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_2_intermediaire = fRT_Constante_BEPOS_Niveau_De_Base * lM_bilan_nouveaubepos[1] * m_Ctype * (m_CGeo + m_Calt + m_Csurf);
            }
            //bepos / dÃ©cret tertiaire - complÃ©ment RE2020
            lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_3_intermediaire = fRT_Constante_BEPOS_Niveau_De_Base * lM_bilan_nouveaubepos[2] * m_Ctype * (m_CGeo + m_Calt + m_Csurf) - m_ProdRef;
            //effinergie+ V1
            lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_4_intermediaire = 0;



            // The three multipliers and the reference production are stored for the reports.
            lRT_Data_Sortie_Groupe_C.O_McbilanBEPOS_1 = lM_bilan_nouveaubepos[0];
            lRT_Data_Sortie_Groupe_C.O_McbilanBEPOS_2 = lM_bilan_nouveaubepos[1];
            lRT_Data_Sortie_Groupe_C.O_McbilanBEPOS_3 = lM_bilan_nouveaubepos[2];
            lRT_Data_Sortie_Groupe_C.O_ProdRef = m_ProdRef;
        }


        //---------- Création des structures de sortie ----------
        private void Creation_Data_Sortie_Generation(RT_Data_Projet aRT_Data_Projet)
        {
            // Creates one generation output per project generation, carrying only its Index, and
            // replaces any previous list.
            m_RT_Data_Sortie_Generation_Global_Collection = new List<RT_Data_Sortie_Generation>();

            foreach (RT_Data_Generation lRT_Data_Generation in aRT_Data_Projet.Generation_Collection)
            {
                RT_Data_Sortie_Generation lRT_Data_Sortie_Generation = new RT_Data_Sortie_Generation();

                lRT_Data_Sortie_Generation.Index = lRT_Data_Generation.Index;

                m_RT_Data_Sortie_Generation_Global_Collection.Add(lRT_Data_Sortie_Generation);
            }
        }


        public void Clear()
        {
            // Removes both handlers so a later Cadenceur run no longer calls into this object,
            // then nulls the arrays and lists that the handlers read.
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;
            Cadenceur.OnFinalization -= Post_Traitement_Final;
            m_Data_Batiment_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            m_Data_Groupe_Sortie_Collection = null;
            m_RT_Data_Sortie_Zone_C_Global_Collection = null;
            m_RT_Data_Sortie_Groupe_C_Global_Collection = null;
            m_RT_Data_Sortie_Generation_Global_Collection = null;
        }

        public RT_Types_Fonctionnements_Generateur RecupUsageGenerateur(IRT_Data_Generateur generateur, RT_Types_Fonctionnements_Generateur usageBase)
        {
            // Returns the usage a generator serves for the requested base usage, or Sans_objet.
            // Combustion and non-reversible electric generators must have exactly the base code;
            // generic electric heat pumps accept heating, cooling or both; stoves only heating;
            // double-service sources heating, hot water or both. Storage combustion and some
            // storage sources return their own code whatever was asked.
            RT_Types_Fonctionnements_Generateur lUsage = RT_Types_Fonctionnements_Generateur.Sans_objet;

            if (generateur is RT_Data_Generateur_Combustion)
            {
                // Both enums are compared as integers, so the supply code must equal the requested
                // code exactly, not merely include it.
                if ((int)((RT_Data_Generateur_Combustion)generateur).Id_Fou_Gen_1 == (int)usageBase)
                {
                    lUsage = usageBase;
                }
            }
            else if (generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
            {
                if ((int)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)generateur).Id_FouGen_Mod == (int)usageBase)
                {
                    lUsage = usageBase;
                }
            }
            else if (generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                if (usageBase == RT_Types_Fonctionnements_Generateur.Chauffage || usageBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || usageBase == RT_Types_Fonctionnements_Generateur.Refroidissement)
                {
                    lUsage = usageBase;
                }
            }
            else if (generateur is RT_Data_Generateur_Poele_Insert)
            {
                if (usageBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    lUsage = RT_Types_Fonctionnements_Generateur.Chauffage;
                }
            }
            else if (generateur is RT_Data_Source_Ballon_Appoint_Combustion)
            {
                // Backup combustion sources return their own supply code regardless of the
                // requested usage.
                lUsage = (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Appoint_Combustion)generateur).Id_Fou_Gen_1;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
            {
                lUsage = usageBase;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)
            {
                if (usageBase == RT_Types_Fonctionnements_Generateur.Chauffage || usageBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || usageBase == RT_Types_Fonctionnements_Generateur.ECS)
                {
                    lUsage = usageBase;
                }
            }
            else if (generateur is T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)
            {
                lUsage = RT_Types_Fonctionnements_Generateur.ECS;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Combustion)
            {
                lUsage = (RT_Types_Fonctionnements_Generateur)((RT_Data_Source_Ballon_Base_Combustion)generateur).Id_Fou_Gen_1;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
            {
                // Electric and solar base sources read Id_Fou_Sto through a cast to
                // RT_Data_Ballon_Base.
                lUsage = (RT_Types_Fonctionnements_Generateur)((RT_Data_Ballon_Base)generateur).Id_Fou_Sto;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                lUsage = (RT_Types_Fonctionnements_Generateur)((RT_Data_Ballon_Base)generateur).Id_Fou_Sto;
            }
            else
            {
                lUsage = RT_Types_Fonctionnements_Generateur.Sans_objet;
            }

            return lUsage;
        }




        public E_Generateur get_main_generator_from_liste(List<Liste_Generateur_Generale> Listegenerateur, RT_Types_Fonctionnements_Generateur usageDeBase, RT_Data_Sortie_Batiment_C sortieBatC)
        {
            //on procÃ¨de Ã  la recherche de la prioritÃ© haute (plus petite :D )

            Liste_Generateur_Generale generateurPrincipale = Listegenerateur.FirstOrDefault();
            // Keeps the entry with the smallest priority value, starting from the first. For
            // priorities 2, 1 and 1 where the last one is tagged "Source_Ballon_Base", the second
            // entry replaces the first, and the third replaces the second on the tie. The caller
            // only calls this with a non-empty list.
            foreach (Liste_Generateur_Generale liEntry in Listegenerateur)
            {
                // Reference comparison only skips the starting entry; another entry with equal
                // values is still compared.
                if (generateurPrincipale != liEntry)
                {
                    //On met Ã  jour le rÃ©sultat si la nouvelle valeur est plus petite
                    if (generateurPrincipale.IndicePrioriteGen > liEntry.IndicePrioriteGen)
                    {
                        // A strictly smaller value always replaces the current choice.
                        generateurPrincipale = liEntry;
                    }
                    //Lorsque les priorités sont égales, si l'une des deux combustions est associée à un ballon de stockage (base) on la remonte.
                    else if (generateurPrincipale.IndicePrioriteGen == liEntry.IndicePrioriteGen && liEntry.prodStockage != null && liEntry.prodStockage.Equals("Source_Ballon_Base"))
                    {
                        // On equal priority, a later base-storage entry replaces the current one,
                        // even if the current one is itself a base-storage entry.
                        generateurPrincipale = liEntry;
                    }
                }
            }


            // The carrier is overwritten only when the chosen entry's usage code belongs to the
            // requested use; otherwise the consumption-based carrier stays.
            if (ListeUsageCh.Contains(generateurPrincipale.usageGen) && usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
            {
                sortieBatC.vecteur_energie_principal_ch = generateurPrincipale.energieGen;

            }
            if (ListeUsageECS.Contains(generateurPrincipale.usageGen) && usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
            {
                sortieBatC.vecteur_energie_principal_ecs = generateurPrincipale.energieGen;

            }
            if (ListeUsageFR.Contains(generateurPrincipale.usageGen) && usageDeBase == RT_Types_Fonctionnements_Generateur.Refroidissement)
            {
                sortieBatC.vecteur_energie_principal_fr = generateurPrincipale.energieGen;

            }

            //on retourne le résultat (n'oublions pas que tous les gÃ©nÃ©rateurs qui n'ont pas Ã©tÃ© crÃ©Ã©s ou rattachÃ©s Ã  un usage ne sont pas dans cette liste
            return generateurPrincipale.typeGen;

        }

    }
}
