/*
 * Turns the generation-side outputs of a COMETH simulation into RT2012 output objects and adds
 * per-building results to them hour by hour. Initialisation walks every generation, its ECS tanks
 * and instantaneous tanks, and every PCAD. It creates RT generator, storage and PCAD records,
 * flattens all generators into two index-aligned lists (RT and COMETH), collects solar loops and
 * maps each group to its building. It then hooks the scheduler's end-of-hour and finalization
 * events: the hourly pass splits each hour's results by building using need ratios, and the final
 * pass, in Th_C mode only, sets O_Aepenr per building. Clear unhooks those events and drops the
 * state, so it belongs between runs.
 */
using System.Collections.Generic;
using System.Linq;

using COMETH.Data.Sortie;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane;
using COMETH.Moteur.Cadenceur;

using RT2012.Entree.Eex;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// All state lives in static fields, so only one project can be post-processed at a time;
    /// Initialisation fills them and the two event handlers read them.
    /// </summary>
    internal static class PostPro_RT_Gen
    {
        /// <summary>
        /// Building outputs taken from the RT project; Initialisation uses them to build
        /// m_Dico_Gr_Bat, and both event handlers iterate them.
        /// </summary>
        static RT_Data_Sortie_Batiment_C_Collection m_RT_Data_Sortie_Batiment_C_Collection;

        /// <summary>
        /// Every solar loop found on an ECS tank, an instantaneous tank or a PCAD; each hour a loop
        /// is processed for every building and every owner whose O_List_BS lists its Index.
        /// </summary>
        static COMETH_Data_Sortie_Boucle_Solaire_Collection m_Data_Sortie_Boucle_Solaire_Collection;
        /// <summary>
        /// Index-aligned with m_RT_Data_Sortie_Generateur_Collection: entry i is the COMETH source
        /// of RT generator i, because Initialisation adds to both lists at the same step.
        /// </summary>
        static COMETH_Data_Sortie_Generateur_Collection m_Data_Generateur_Sortie_Collection;
        /// <summary>
        /// One regulation object per generation, in generation order; the hourly pass reads its
        /// group lists, need ratios and O_List_BS for each building.
        /// </summary>
        static List<COMETH_Data_Sortie_Gestion_Regulation_Generation> m_Data_Gestion_Regulation_Generation_Sortie_Collection;
        /// <summary>
        /// COMETH PCADs kept for the hourly pass, where only their hot water ratios and solar loops
        /// are used.
        /// </summary>
        static List<COMETH_Data_Sortie_PCAD> m_Data_PCAD_Collection;

        /// <summary>
        /// Flat list of every RT generator, whether it comes from a generation, a tank or a PCAD;
        /// the hourly pass pairs entry i with entry i of m_Data_Generateur_Sortie_Collection.
        /// </summary>
        static RT_Data_Sortie_Generateur_Collection m_RT_Data_Sortie_Generateur_Collection;
        /// <summary>
        /// Maps a group Index to the Index of the building holding it; groups 3 and 5 in building 1
        /// give the entries 3 to 1 and 5 to 1. Filled only in Th_C mode.
        /// </summary>
        static Dictionary<int, int> m_Dico_Gr_Bat;

        /// <summary>
        /// Calculation mode passed to Initialisation; Post_Traitement_Final does nothing unless it
        /// is Th_C.
        /// </summary>
        static E_Mode_de_calcul m_Mode;

        /// <summary>
        /// Must run before the simulation hours start, since the handlers it subscribes at the end
        /// read the collections built here. Calling it again without Clear would subscribe both
        /// handlers a second time and run each pass twice per event.
        /// </summary>
        public static void Initialisation(E_Mode_de_calcul aMode, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, COMETH_Data_Sortie_Projet aSortie_Projet)
        {
            m_Mode = aMode;

            m_Data_Sortie_Boucle_Solaire_Collection = new COMETH_Data_Sortie_Boucle_Solaire_Collection();

            m_RT_Data_Sortie_Generateur_Collection = new RT_Data_Sortie_Generateur_Collection();
            m_Data_Generateur_Sortie_Collection = new COMETH_Data_Sortie_Generateur_Collection();
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = new List<COMETH_Data_Sortie_Gestion_Regulation_Generation>();
            m_Data_PCAD_Collection = new List<COMETH_Data_Sortie_PCAD>();

            // Holds a reference to the project's own collection, so the handlers work on the same
            // building objects the project exposes.
            m_RT_Data_Sortie_Batiment_C_Collection = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection;

            m_Dico_Gr_Bat = new Dictionary<int, int>();
            m_Dico_Gr_Bat.Clear();
            // Group indexes must be unique across the whole project, because Dictionary.Add throws
            // on a duplicate key.
            if (aMode == E_Mode_de_calcul.Th_C)
            {
                foreach (RT_Data_Sortie_Batiment_C data_sortie_bat in m_RT_Data_Sortie_Batiment_C_Collection)
                {
                    int IdIndex = data_sortie_bat.Index;

                    foreach (RT_Data_Sortie_Zone_C data_sortie_zone in data_sortie_bat.Data_Sortie_Zone_C_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_C data_sortie_groupe_c in data_sortie_zone.Data_Sortie_Groupe_C_Collection)
                        {
                            m_Dico_Gr_Bat.Add(data_sortie_groupe_c.Index, IdIndex);
                        }
                    }
                }
            }

            // Each generation yields one RT_Data_Sortie_Generation, which is added to the project
            // only after its generators and storage records are built.
            foreach (COMETH_Data_Sortie_Generation COMETH_generation in aSortie_Projet.Data_Sortie_Generation_Collection)
            {
                RT_Data_Sortie_Generation RT_generation = new RT_Data_Sortie_Generation();
                RT_generation.Index = COMETH_generation.Index;
                RT_generation.Name = COMETH_generation.Name;

                RT_generation.O_Idsousdim_Court_Ch = COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch;
                RT_generation.O_Idsousdim_Court_Fr = COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr;
                RT_generation.O_Idsousdim_Long_Ch = COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch;
                RT_generation.O_Idsousdim_Long_Fr = COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr;

                // Stored at the same position as its generation, for the hourly per-building pass.
                m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(COMETH_generation.Data_Sortie_Gestion_Regulation_Generation);

                // Directly attached generators keep their own IdGeneration, which the hourly pass
                // matches against a regulation object's Index.
                foreach (COMETH_Data_Sortie_Generateur COMETH_generateur in COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                {
                    RT_Data_Sortie_Generateur RT_generateur = new RT_Data_Sortie_Generateur();
                    RT_generateur.Index = COMETH_generateur.Index;
                    RT_generateur.IdGeneration = COMETH_generateur.IdGeneration;
                    RT_generateur.Name = COMETH_generateur.Name;
                    RT_generateur.IsBoucleSolaire = COMETH_generateur.IsBoucleSolaire;
                    RT_generateur.O_IsRd_Chaleur = COMETH_generateur.O_IsRd_Chaleur;
                    RT_generateur.O_IsGen_Thermo = COMETH_generateur.O_IsGen_Thermo;
                    RT_generateur.O_Id_En_Gen = COMETH_generateur.O_Id_En_Gen;

                    RT_generation.Data_Sortie_Generateur_Collection.Add(RT_generateur);
                    // Adding to the RT list here and to the COMETH list two lines below keeps both
                    // lists at the same count and order.
                    m_RT_Data_Sortie_Generateur_Collection.Add(RT_generateur);

                    m_Data_Generateur_Sortie_Collection.Add(COMETH_generateur);

                    // Opens zeroed per-building accumulators on this generator for each building
                    // served by the generation's groups.
                    ConnecteGenerateurASonBatiment(COMETH_generation, RT_generateur); // attention boucle solaire
                }

                // Cas des générateurs posés sur les baltons ECS
                foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre COMETH_generation_distribution_PS in COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                {
                    // The storage record gathers the generators sitting on this tank under the
                    // generation.
                    RT_Data_Sortie_Production_Stockage RT_stockage = new RT_Data_Sortie_Production_Stockage();
                    RT_stockage.Index = COMETH_generation_distribution_PS.Index;
                    RT_stockage.Name = COMETH_generation_distribution_PS.Name;

                    RT_generation.Data_Sortie_Production_Stockage_Collection.Add(RT_stockage);

                    // A tank's solar loop is recorded twice: in the shared loop list, and by Index
                    // in the generation's O_List_BS, which is how the hourly pass finds the loops
                    // that belong to each generation.
                    if (COMETH_generation_distribution_PS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
                    {
                        m_Data_Sortie_Boucle_Solaire_Collection.Add(COMETH_generation_distribution_PS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
                        COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(COMETH_generation_distribution_PS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
                    }

                    foreach (COMETH_Data_Sortie_Generateur COMETH_generateur in COMETH_generation_distribution_PS.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        RT_Data_Sortie_Generateur RT_generateur = new RT_Data_Sortie_Generateur();
                        RT_generateur.Index = COMETH_generateur.Index;
                        // IdGeneration comes from the tank, not the generator, so the hourly pass
                        // groups this generator with the tank's generation.
                        RT_generateur.IdGeneration = COMETH_generation_distribution_PS.IdGeneration;
                        RT_generateur.Name = COMETH_generateur.Name;
                        RT_generateur.O_Id_En_Gen = COMETH_generateur.O_Id_En_Gen;
                        RT_generateur.IsBoucleSolaire = COMETH_generateur.IsBoucleSolaire;
                        RT_generateur.O_IsGen_Thermo = COMETH_generateur.O_IsGen_Thermo; // attention boucle solaire

                        RT_stockage.Data_Sortie_Generateur_Collection.Add(RT_generateur);
                        m_RT_Data_Sortie_Generateur_Collection.Add(RT_generateur);

                        m_Data_Generateur_Sortie_Collection.Add(COMETH_generateur);

                        // Uses the parent generation's group lists, so a tank generator gets
                        // entries for the same buildings as the generation.
                        ConnecteGenerateurASonBatiment(COMETH_generation, RT_generateur);
                    }
                }

                // Cas des générateurs posés sur les baltons Chauffage/Refroidissement instantanés
                foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane COMETH_baltons_ASI in COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                {
                    // Same treatment as the ECS tanks above: a storage record, registration of the
                    // solar loop, and generators tied to the tank's IdGeneration.
                    RT_Data_Sortie_Production_Stockage RT_stockage = new RT_Data_Sortie_Production_Stockage();
                    RT_stockage.Index = COMETH_baltons_ASI.Index;
                    RT_stockage.Name = COMETH_baltons_ASI.Name;

                    RT_generation.Data_Sortie_Production_Stockage_Collection.Add(RT_stockage);
                        
                    if (COMETH_baltons_ASI.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
                    {
                        m_Data_Sortie_Boucle_Solaire_Collection.Add(COMETH_baltons_ASI.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
                        COMETH_generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(COMETH_baltons_ASI.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
                    }

                    foreach (COMETH_Data_Sortie_Generateur COMETH_generateur in COMETH_baltons_ASI.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        RT_Data_Sortie_Generateur RT_generateur = new RT_Data_Sortie_Generateur();
                        RT_generateur.Index = COMETH_generateur.Index;
                        RT_generateur.IdGeneration = COMETH_baltons_ASI.IdGeneration;
                        RT_generateur.Name = COMETH_generateur.Name;
                        RT_generateur.O_Id_En_Gen = COMETH_generateur.O_Id_En_Gen;
                        RT_generateur.IsBoucleSolaire = COMETH_generateur.IsBoucleSolaire;
                        RT_generateur.O_IsGen_Thermo = COMETH_generateur.O_IsGen_Thermo;
                        
                        RT_stockage.Data_Sortie_Generateur_Collection.Add(RT_generateur);
                        m_RT_Data_Sortie_Generateur_Collection.Add(RT_generateur);

                        m_Data_Generateur_Sortie_Collection.Add(COMETH_generateur);

                        ConnecteGenerateurASonBatiment(COMETH_generation, RT_generateur);
                    }
                }

                // Added last, once its generator and storage collections are complete.
                aRT_Data_Sortie_Projet.Data_Sortie_Generation_Collection.Add(RT_generation);
            }

            // Cas des générateurs posés sur les baltons ECS
            foreach (COMETH_Data_Sortie_PCAD COMETH_PCAD in aSortie_Projet.Data_Sortie_PCAD_Collection)
            {
                // Each PCAD yields an RT_Data_Sortie_PCAD; unlike a generation, a PCAD records its
                // solar loop in its own O_List_BS.
                RT_Data_Sortie_PCAD RT_PCAD = new RT_Data_Sortie_PCAD();
                RT_PCAD.Index = COMETH_PCAD.Index;

                aRT_Data_Sortie_Projet.Data_Sortie_PCAD_Collection.Add(RT_PCAD);

                m_Data_PCAD_Collection.Add(COMETH_PCAD);

                if (COMETH_PCAD.Data_Sortie_Boucle_Solaire != null)
                {
                    m_Data_Sortie_Boucle_Solaire_Collection.Add(COMETH_PCAD.Data_Sortie_Boucle_Solaire);
                    COMETH_PCAD.O_List_BS.Add(COMETH_PCAD.Data_Sortie_Boucle_Solaire.Index);
                }

                foreach (COMETH_Data_Sortie_Ballon_PCAD COMETH_ballon_distribution_PCAD in COMETH_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
                {
                    // Only Index and Name are set here. Index comes from the tank's generator and
                    // Name from the tank, and ConnecteGenerateurASonBatiment is not called for
                    // this generator.
                    RT_Data_Sortie_Generateur RT_PCAD_generateur = new RT_Data_Sortie_Generateur();
                    RT_PCAD_generateur.Index = COMETH_ballon_distribution_PCAD.Data_Sortie_Generateur.Index;
                    RT_PCAD_generateur.Name = COMETH_ballon_distribution_PCAD.Name;

                    RT_PCAD.Data_Sortie_Generateur_Collection.Add(RT_PCAD_generateur);
                    m_RT_Data_Sortie_Generateur_Collection.Add(RT_PCAD_generateur);

                    // Stored at the same position as RT_PCAD_generateur, keeping the two flat
                    // lists aligned.
                    m_Data_Generateur_Sortie_Collection.Add(COMETH_ballon_distribution_PCAD.Data_Sortie_Generateur);

                }
            }

            // Subscribed last, once every collection the handlers read is filled.
            COMETH_Cadenceur.get_Cadenceur().OnFinalization += Post_Traitement_Final;
            COMETH_Cadenceur.get_Cadenceur().OnEndHour += Post_Traitement_Horaire;
        }

        /// <summary>
        /// For every group the generation serves, looks up the group's building. It then adds a
        /// zero entry keyed by that building to the generator's final and primary energy
        /// dictionaries for the matching use, and to O_Ef_prelec_bat for any use. A building
        /// appears once per dictionary however many of its groups are listed: groups 3 and 5 both
        /// in building 1 give a single key 1. Every listed group needs an entry in m_Dico_Gr_Bat.
        /// </summary>
        static void ConnecteGenerateurASonBatiment(COMETH_Data_Sortie_Generation aData_Generation, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
        {
            foreach (int gr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
            {
                // Only the Cef dictionary is checked; the Cep dictionary is added in the same
                // branch, so this method keeps both on the same keys.
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(m_Dico_Gr_Bat[gr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }

                // O_Ef_prelec_bat is shared by every use, so each loop checks it on its own to
                // avoid a duplicate key when one building is served for several uses.
                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }
            }

            // Cooling groups fill the O_Cef_fr_bat and O_Cep_fr_bat pair in the same way.
            foreach (int gr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_bat.Add(m_Dico_Gr_Bat[gr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_fr_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }
            }

            // Hot water groups fill the O_Cef_ecs_bat and O_Cep_ecs_bat pair in the same way.
            foreach (int gr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(m_Dico_Gr_Bat[gr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }
            }

            foreach (int gr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
            {
                // A combined heating and hot water group opens both the heating and hot water
                // entries, each one only if an O_List_Gr_Ch or O_List_Gr_ECS group has not
                // already opened it.
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(m_Dico_Gr_Bat[gr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(m_Dico_Gr_Bat[gr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.ContainsKey(m_Dico_Gr_Bat[gr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat.Add(m_Dico_Gr_Bat[gr], 0);
                }
            }
        }

        /// <summary>
        /// Unsubscribes both handlers before dropping the fields, so no later scheduler event
        /// reaches a handler whose collections are null.
        /// </summary>
        public static void Clear()
        {
            COMETH_Cadenceur.get_Cadenceur().OnEndHour -= Post_Traitement_Horaire;
            COMETH_Cadenceur.get_Cadenceur().OnFinalization -= Post_Traitement_Final;

            m_Data_Sortie_Boucle_Solaire_Collection = null;
            m_Data_Generateur_Sortie_Collection = null;
            m_RT_Data_Sortie_Generateur_Collection = null;
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = null;
            m_Dico_Gr_Bat = null;
        }

        /// <summary>
        /// Runs at the end of each simulated hour. First every generator gets its
        /// building-independent hourly pass. Then, for each building, each generation's results are
        /// split by that building's share of the needs and passed to its solar loops and
        /// generators, and each PCAD's hot water share is passed to its solar loops.
        /// </summary>
        static void Post_Traitement_Horaire(object Sender, System.EventArgs e)
        {
            // Current hour, used as the first index into every O_Rat_Bes_Gr_* table.
            int T_Simul = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;

            int countg = m_RT_Data_Sortie_Generateur_Collection.Count;

            #region Post-traitement génération ECS et biens partagés

            for (int i = 0; i < countg; i++)
            {
                // Relies on the two flat lists being index-aligned, so that entry i of each
                // describes the same generator.
                PostPro_RT_Calcul_Generateur.Post_Traitement_Horaire(m_RT_Data_Sortie_Generateur_Collection[i], m_Data_Generateur_Sortie_Collection[i]); 
            }

            #endregion

            #region Post Traitement par batiment
            foreach (RT_Data_Sortie_Batiment_C data_sortie_bat in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                int IdIndex = data_sortie_bat.Index;

                foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation data_sortie_ggrg in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                {
                    // The ratios restart at zero for each regulation object, so they cover only
                    // this generation's groups in this building.
                    double ratio_besoins_ch = 0;
                    double ratio_besoins_fr = 0;
                    double ratio_besoins_ecs = 0;
                    double ratio_besoins_ch_ecs = 0;

                    // Sums the hour's heating need ratios of the groups located in this building.
                    // Groups 3 and 5 in building 1 with ratios 0.4 and 0.2 give 0.6 for building 1
                    // and 0 for any other building.
                    foreach (int gr in data_sortie_ggrg.O_List_Gr_Ch)
                    {
                        if (IdIndex == m_Dico_Gr_Bat[gr])
                        {
                            ratio_besoins_ch += data_sortie_ggrg.O_Rat_Bes_Gr_Ch[T_Simul][gr];
                        }
                    }

                    foreach (int gr in data_sortie_ggrg.O_List_Gr_Fr)
                    {
                        if (IdIndex == m_Dico_Gr_Bat[gr])
                        {
                            ratio_besoins_fr += data_sortie_ggrg.O_Rat_Bes_Gr_Fr[T_Simul][gr];
                        }
                    }

                    foreach (int gr in data_sortie_ggrg.O_List_Gr_ECS)
                    {
                        if (IdIndex == m_Dico_Gr_Bat[gr])
                        {
                            ratio_besoins_ecs += data_sortie_ggrg.O_Rat_Bes_Gr_Ecs[T_Simul][gr];
                        }
                    }

                    // Combined heating and hot water groups have their own ratio table and sum,
                    // kept apart from the heating and ECS sums.
                    foreach (int gr in data_sortie_ggrg.O_List_Gr_Ch_Ecs)
                    {
                        if (IdIndex == m_Dico_Gr_Bat[gr])
                        {
                            ratio_besoins_ch_ecs += data_sortie_ggrg.O_Rat_Bes_Gr_Ch_Ecs[T_Simul][gr];
                        }
                    }

                    #region Post Traitement par Boucle Solaire
                    // A loop is processed once for each building and each owner that lists it,
                    // each time with that building's ratios.
                    foreach (COMETH_Data_Sortie_Boucle_Solaire data_sortie_bouclesolaire in m_Data_Sortie_Boucle_Solaire_Collection)
                    {
                        if (data_sortie_ggrg.O_List_BS.Contains(data_sortie_bouclesolaire.Index))
                        {
                            PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(data_sortie_bat, data_sortie_bouclesolaire, ratio_besoins_ch, ratio_besoins_fr, ratio_besoins_ecs, ratio_besoins_ch_ecs);
                        }
                    }
                    #endregion

                    #region Post Traitement par Generateurs
                    // Only generators whose IdGeneration equals this regulation object's Index get
                    // the per-building call, with the building Index and the four ratios.
                    for (int i = 0; i < countg; i++)
                    {
                        if (m_RT_Data_Sortie_Generateur_Collection[i].IdGeneration == data_sortie_ggrg.Index)
                        {
                            PostPro_RT_Calcul_Generateur.Post_Traitement_Horaire(m_RT_Data_Sortie_Generateur_Collection[i], m_Data_Generateur_Sortie_Collection[i],
                                                                IdIndex, ratio_besoins_ch, ratio_besoins_fr, ratio_besoins_ecs, ratio_besoins_ch_ecs);
                        }
                    }
                    #endregion
                }

                #region Post-traitement génération PCAD

                // Besoins en entrées
                foreach (COMETH_Data_Sortie_PCAD data_sortie_ggrg in m_Data_PCAD_Collection)
                {
                    // A PCAD sums only its hot water need ratios for this building.
                    double ratio_besoins_ecs = 0;

                    foreach (int gr in data_sortie_ggrg.O_List_Gr_Ecs)
                    {
                        if (IdIndex == m_Dico_Gr_Bat[gr])
                        {
                            ratio_besoins_ecs += data_sortie_ggrg.O_Rat_Bes_Gr_Ecs[T_Simul][gr];
                        }
                    }

                    // idem générateur ECS mais à faire uniquement pour les boucles solaires:
                    foreach (COMETH_Data_Sortie_Boucle_Solaire data_sortie_bouclesolaire in m_Data_Sortie_Boucle_Solaire_Collection)
                    {
                        if (data_sortie_ggrg.O_List_BS.Contains(data_sortie_bouclesolaire.Index))
                        {
                            // The heating, cooling and combined ratios are passed as 0, so a
                            // PCAD's loop receives only a hot water share.
                            PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(data_sortie_bat, data_sortie_bouclesolaire, 0, 0, ratio_besoins_ecs, 0);
                        }
                    }
                }
                #endregion
            }
            #endregion
        }

        /// <summary>
        /// Runs once at the end of the simulation and only in Th_C mode; it sets O_Aepenr on every
        /// building.
        /// </summary>
        static void Post_Traitement_Final(object Sender, System.EventArgs e)
        {
            double Shonrt = 0;
            if (m_Mode == E_Mode_de_calcul.Th_C)
            {
                #region Post Traitement par batiment

                #region //Shonrt total pour ratio consommations ENR
                // The total over all buildings is formed before any generator's final pass, since
                // each generator receives the project-wide figure rather than a per-building one.
                foreach (RT_Data_Sortie_Batiment_C data_sortie_bat in m_RT_Data_Sortie_Batiment_C_Collection)
                {
                    Shonrt += data_sortie_bat.O_Shon_RT;
                }
                #endregion

                #region //Post-Traitement spécifique générateur en fin de simulation => RG global défini en dehors par la boucle foreach des batiments
                
                // Every generator, whatever its source, gets its final pass before any building's
                // O_Aepenr is computed below.
                foreach (RT_Data_Sortie_Generateur RT_generateur in m_RT_Data_Sortie_Generateur_Collection)
                {
                    PostPro_RT_Calcul_Generateur.Post_Traitement_Final(RT_generateur, Shonrt);
                }
                #endregion
                
                foreach (RT_Data_Sortie_Batiment_C data_sortie_bat in m_RT_Data_Sortie_Batiment_C_Collection)
                {
                    #region Calculs annuels consommation électricité ENR
                    // Runs for each building before that building's O_Aepenr sum is formed.
                    PostPro_RT_Calcul_Generateur.Calcul_Production_Electrique_Batiment(data_sortie_bat, m_RT_Data_Sortie_Generateur_Collection); // Attention appel fonction spécifique car RG global en dehors de la boucle des batiments
                    // Sums O_Cep_bois_annuel, O_RatENR_rdch times the heating plus hot water
                    // reseau_chaleur terms, O_RatENR_rdfr times the cooling reseau_chaleur term,
                    // the solar loop and generator shares, and O_ep_Pro_PV_annuel. For example,
                    // 100 for bois, O_RatENR_rdch of 0.5 with 40 and 20, and every other term 0
                    // give 100 + 0.5 × 60 = 130.
                    data_sortie_bat.O_Aepenr = data_sortie_bat.O_Cep_bois_annuel +
                                              data_sortie_bat.O_RatENR_rdch * (data_sortie_bat.O_Cep_ch_reseau_chaleur_annuel + data_sortie_bat.O_Cep_ecs_reseau_chaleur_annuel) +
                                              data_sortie_bat.O_RatENR_rdfr * data_sortie_bat.O_Cep_fr_reseau_chaleur_annuel +
                                              PostPro_RT_Calcul_Boucle_Solaire.Aepenr_Boucle_Solaire(data_sortie_bat) +
                                              PostPro_RT_Calcul_Generateur.Aepenr_Generateur(data_sortie_bat, m_RT_Data_Sortie_Generateur_Collection) + data_sortie_bat.O_ep_Pro_PV_annuel;
                    #endregion
                }
                #endregion
            }
        }
    }
}
