/*
 * Turns the output of a finished COMETH generation simulation into regulatory RT output records,
 * and keeps those records up to date while the simulation clock runs. Initialisation maps every
 * group to its building and zone. It mirrors each generation, storage assembly, generator and PCAD
 * into RT objects and applies the long under-sizing checks. It also creates zeroed per-building
 * and per-zone result slots and subscribes to the Cadenceur's hourly and finalization events. Each
 * hour, Post_Traitement_Horaire spreads generator and solar-loop results over buildings, zones and
 * groups using the generations' need ratios. At finalization, Post_Traitement_Final folds
 * cogeneration fuel into building totals, runs each generator's final step, sets per-generation
 * heating and ECS shares and computes each building's Cep_ncr, while Clear detaches the handlers.
 */
#region Namespaces

using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core;
using RE2020.Core.Engine;


#endregion

namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// One instance holds the working state of a single post-processing run, from Initialisation
    /// until Clear. The hourly and final handlers read the lists and maps built during
    /// Initialisation, so neither can run usefully before it.
    /// </summary>
    internal class PostPro_RT_Gen : COMETH_Objet
    {
        #region Fields

        /// <summary>
        /// Static, so it is shared by every instance of this class. Post_Traitement_Final
        /// overwrites it with the Combustible_Gaz of each gas boiler in generator order, so the
        /// last gas boiler in the collection decides the stored value.
        /// </summary>
        private static E_Combustible_Gaz _combustibleGaz;
        /// <summary>
        /// Shared generator calculator that is called once per generator in both the hourly and the
        /// final pass. The building-level attribution also goes through it, while the zone-level
        /// wood attribution uses a fresh instance instead.
        /// </summary>
        private readonly PostPro_RT_Calcul_Generateur m_PostPro_RT_Calcul_Generateur;
        /// <summary>
        /// Solar-loop calculator, called every hour per building and per zone for each loop whose
        /// Index appears in a generation's or a PCAD's O_List_BS.
        /// </summary>
        private readonly PostPro_RT_Calcul_Boucle_Solaire m_PostPro_RT_Calcul_Boucle_Solaire;
        private readonly PostPro_RT_Calcul_Zone_C m_PostPro_RT_Calcul_Zone_C;
        public double Aep_recup_ventil;

        /// <summary>
        /// This is the same list object as the project's Data_Sortie_Batiment_C_Collection, not a
        /// copy, so the totals written to its buildings land directly in the project output.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_C> m_RT_Data_Sortie_Batiment_C_Collection;

        /// <summary>
        /// Solar loops found on storage assemblies and PCADs, kept in discovery order. Each loop is
        /// matched back to its owner only through its Index in that owner's O_List_BS.
        /// </summary>
        private List<COMETH_Data_Sortie_Boucle_Solaire> m_Data_Sortie_Boucle_Solaire_Collection;

        /// <summary>
        /// Parallel to m_RT_Data_Sortie_Generateur_Collection: entry i here is the simulated source
        /// of RT generator i. Initialisation always adds to both lists in the same step and never
        /// removes entries, and the hourly loops depend on that pairing when they index both lists
        /// with one counter.
        /// </summary>
        private List<COMETH_Data_Sortie_Generateur> m_Data_Generateur_Sortie_Collection;
        private List<COMETH_Data_Sortie_Batiment> m_COMETH_Data_Sortie_Batiment_Collection;
        /// <summary>
        /// Holds one regulation object per generation, in generation order. Its Index is compared
        /// with each RT generator's IdGeneration to find the generators it feeds, and its group
        /// lists drive both the hourly and the final pass.
        /// </summary>
        internal List<COMETH_Data_Sortie_Gestion_Regulation_Generation> m_Data_Gestion_Regulation_Generation_Sortie_Collection;
        /// <summary>
        /// Maps a generation index to the indexes of the buildings it is connected to.
        /// Post_Traitement_Final only reads it, and this class adds no entries to it.
        /// </summary>
        internal Dictionary<int, List<int>> generationEtBatimentsConnectes = new Dictionary<int, List<int>>();
        private List<COMETH_Data_Sortie_Echangeur_EG> m_Data_Echangeur_EG_Collection;
        private List<NORBEMEX_Data_Sortie_Ventilation_Mecanique> m_Data_Ventilation_Collection;
        private List<COMETH_Base_Ventilation_Mecanique> m_Base_Ventilation_Collection;

        /// <summary>
        /// PCAD outputs, walked every hour so that their ECS ratios can be passed on to the solar
        /// loops attached to them.
        /// </summary>
        internal List<COMETH_Data_Sortie_PCAD> m_Data_PCAD_Collection;
        /// <summary>
        /// RT mirror of every generator, whether direct, inside a storage assembly or behind a PCAD
        /// tank, in the order Initialisation met them.
        /// </summary>
        private List<RT_Data_Sortie_Generateur> m_RT_Data_Sortie_Generateur_Collection;

        /// <summary>
        /// Maps a group index to a building index. It is filled only in Th_C mode. Every group id
        /// read from a generation's lists must be present here, or the indexer throws
        /// KeyNotFoundException.
        /// </summary>
        private Dictionary<int, int> m_Dico_Gr_Bat;
        /// <summary>
        /// Maps a group index to a zone index, filled in the same loop and with the same keys as
        /// m_Dico_Gr_Bat.
        /// </summary>
        private Dictionary<int, int> m_Dico_Gr_Zone;

        private RT_Data_Sortie_Projet projetParentRT_Data_Sortie;

        /// <summary>
        /// Keeps the exact finalization delegate so that Clear can detach it; a new lambda with the
        /// same body would not compare equal and could not remove the subscription.
        /// </summary>
        private EventHandler m_Finalization_Handler;

        #endregion

        #region Public

        /// <summary>
        /// Creates the calculators once per instance. All working collections stay null until
        /// Initialisation assigns them, so the hourly and final handlers need Initialisation to
        /// have run first.
        /// </summary>
        public PostPro_RT_Gen()
        {
            m_PostPro_RT_Calcul_Generateur = new PostPro_RT_Calcul_Generateur();
            m_PostPro_RT_Calcul_Boucle_Solaire = new PostPro_RT_Calcul_Boucle_Solaire();
            m_PostPro_RT_Calcul_Zone_C = new PostPro_RT_Calcul_Zone_C();
            Aep_recup_ventil = 0;
        }

        /// <summary>
        /// Builds all working state from the simulation facade and the RT project output, then
        /// hooks the post-processing into the Cadenceur. New records are appended to the project's
        /// generation and PCAD collections, so running it twice on the same project adds every
        /// record twice. When no sensitivity study is requested, a long under-sizing throws
        /// InputDataException before the event handlers are subscribed, so a failed initialisation
        /// leaves nothing attached.
        /// </summary>
        public void Initialisation(RT_Data_Simu aSimu, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet,
                                  COMETH_Facade lCOMETH_Facade,
                                   COMETH_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection)
        {
            projetParentRT_Data_Sortie = aRT_Data_Sortie_Projet;
            // Every simulation-side collection read below comes from this project output object of
            // the facade.
            COMETH_Data_Sortie_Projet cOMETH_Data_Sortie_Projet = lCOMETH_Facade.Data_Sortie_Projet;
            // Working lists start empty on every call, so a second initialisation does not carry
            // over generators, loops or PCADs from a previous run.
            m_Data_Sortie_Boucle_Solaire_Collection = [];
            m_RT_Data_Sortie_Generateur_Collection = [];
            m_Data_Generateur_Sortie_Collection = [];
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = [];
            m_Data_Echangeur_EG_Collection = [];
            m_Data_Ventilation_Collection = [];
            m_Base_Ventilation_Collection = [];

            m_Data_PCAD_Collection = [];

            // Both building lists are the callers' own list objects, held by reference rather than
            // copied.
            m_COMETH_Data_Sortie_Batiment_Collection = cOMETH_Data_Sortie_Projet.Data_Sortie_Batiment_Collection;
            m_RT_Data_Sortie_Batiment_C_Collection = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection;
            // The maps are replaced on every call, so groups from an earlier run never remain as
            // keys.
            m_Dico_Gr_Bat = new Dictionary<int, int>();
            m_Dico_Gr_Bat.Clear();
            m_Dico_Gr_Zone = new Dictionary<int, int>();
            m_Dico_Gr_Zone.Clear();
            // Group-to-building and group-to-zone maps are built only in Th_C mode. In any other
            // mode they stay empty, and every later lookup by group id would throw as soon as a
            // generation lists a group.
            if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
                {
                    int bat = lRT_Data_Sortie_Batiment.Index;
                    foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment.Data_Sortie_Zone_C_Collection)
                    {
                        int zone = lRT_Data_Sortie_Zone_C.Index;
                        foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                        {
                            // Add throws ArgumentException on a repeated key, so group indexes
                            // must be unique across all buildings and zones. Example: group 12
                            // under zone 3 of building 1 gives m_Dico_Gr_Bat[12] = 1 and
                            // m_Dico_Gr_Zone[12] = 3.
                            m_Dico_Gr_Bat.Add(lRT_Data_Sortie_Groupe_C.Index, bat);
                            m_Dico_Gr_Zone.Add(lRT_Data_Sortie_Groupe_C.Index, zone);
                        }
                    }
                }
            }

            // Copies the heat exchanger outputs one by one into a list that belongs to this
            // instance.
            foreach (COMETH_Data_Sortie_Echangeur_EG lCOMETH_Data_Sortie_Echangeur_EG in cOMETH_Data_Sortie_Projet.Data_Sortie_Echangeur_EG_Collection)
            {
                m_Data_Echangeur_EG_Collection.Add(lCOMETH_Data_Sortie_Echangeur_EG);
            }

            // Flattens the mechanical ventilation outputs of every zone of every building into one
            // list, in building then zone order.
            foreach (COMETH_Data_Sortie_Batiment lCOMETH_Data_Sortie_Batiment in cOMETH_Data_Sortie_Projet.Data_Sortie_Batiment_Collection)
            {
                foreach (COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone in lCOMETH_Data_Sortie_Batiment.Data_Sortie_Zone_Collection)
                {
                    foreach (NORBEMEX_Data_Sortie_Ventilation_Mecanique lMoteur_Ventilation_Mecanique in lCOMETH_Data_Sortie_Zone.Data_Ventilation_Mecanique_Sortie_Collection)
                    {
                        m_Data_Ventilation_Collection.Add(lMoteur_Ventilation_Mecanique);
                    }
                }
            }

            // Creates one RT generation per simulated generation. It is filled here, but it is
            // appended to the project only after its generators and storage assemblies have been
            // mirrored.
            foreach (COMETH_Data_Sortie_Generation lCOMETH_Data_Sortie_Generation in cOMETH_Data_Sortie_Projet.Data_Sortie_Generation_Collection)
            {
                RT_Data_Sortie_Generation lRT_Data_Sortie_Generation = new RT_Data_Sortie_Generation();
                // Index and Name are copied so the output generation can be matched with the
                // simulated one and named in error messages.
                lRT_Data_Sortie_Generation.Index = lCOMETH_Data_Sortie_Generation.Index;
                lRT_Data_Sortie_Generation.Name = lCOMETH_Data_Sortie_Generation.Name;
                // The four plain under-sizing flags are copied unchanged; the long heating and
                // cooling ones are tested just below.
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Ch = lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch;
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Fr = lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr;
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch = lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch;
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr = lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr;
                // Each _BE dictionary is reduced to one flag. Max over booleans is true as soon as
                // any value is true. The Count test returns false for an empty dictionary, because
                // Max throws on an empty sequence. Example: values {false, true, false} give true,
                // and no values give false.
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Ch_BE = (lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE.Count > 0) ? lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE.Values.Max() : false;
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Fr_BE = (lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE.Count > 0) ? lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE.Values.Max() : false;
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE = (lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Count > 0) ? lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Values.Max() : false;
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE = (lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Count > 0) ? lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Values.Max() : false;

                // The blocking under-sizing checks, including the water-loop check, run only
                // without a sensitivity study. With a study, the flags are still stored on the
                // output and processing continues.
                if(aSimu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {

                    // A long heating or ECS under-sizing stops the whole initialisation. The
                    // generation record travels with the exception so the message can be tied to
                    // it.
                    if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch)
                    {
                        throw new InputDataException("Les besoins conventionnels en chauffage et/ou ECS de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.", lRT_Data_Sortie_Generation);
                    }

                    // The same check for cooling. Heating is tested first, so when both flags are
                    // set only the heating message is raised.
                    if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr)
                    {
                        throw new InputDataException("Les besoins conventionnels en refroidissement de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.", lRT_Data_Sortie_Generation);
                    }

                    // Changement suite meilleur detection des sous_dimensionnement_dual_source

                    SousDimensionnementBoucleEau(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generation);
                }
                // The regulation object is registered for the hourly and final passes at the same
                // position as its generation, before its generators are mirrored.
                m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation);
                // Direct generators of the generation. Unlike the tank generators below, they take
                // IdGeneration from the generator itself. They also copy the electrical
                // production, stove, heat-network and gas boiler fields.
                foreach (COMETH_Data_Sortie_Generateur lCOMETH_Data_Sortie_Generateur in lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                {
                    RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
                    lRT_Data_Sortie_Generateur.Index = lCOMETH_Data_Sortie_Generateur.Index;
                    lRT_Data_Sortie_Generateur.IdGeneration = lCOMETH_Data_Sortie_Generateur.IdGeneration;
                    lRT_Data_Sortie_Generateur.Name = lCOMETH_Data_Sortie_Generateur.Name;
                    lRT_Data_Sortie_Generateur.IsBoucleSolaire = lCOMETH_Data_Sortie_Generateur.IsBoucleSolaire;
                    lRT_Data_Sortie_Generateur.ProdElecName = lCOMETH_Data_Sortie_Generateur.ProdElecName;
                    lRT_Data_Sortie_Generateur.ProdElecCh = lCOMETH_Data_Sortie_Generateur.ProdElecCh;
                    lRT_Data_Sortie_Generateur.ProdElecEcs = lCOMETH_Data_Sortie_Generateur.ProdElecEcs;
                    lRT_Data_Sortie_Generateur.ProdElecFr = lCOMETH_Data_Sortie_Generateur.ProdElecFr;
                    lRT_Data_Sortie_Generateur.Is_Generateur_Poel = lCOMETH_Data_Sortie_Generateur.Is_Generateur_Poel;
                    lRT_Data_Sortie_Generateur.Is_Cogeneration = lCOMETH_Data_Sortie_Generateur.Is_Cogeneration;
                    lRT_Data_Sortie_Generateur.Id_Fou_Gen = lCOMETH_Data_Sortie_Generateur.Id_Fou_Gen;
                    lRT_Data_Sortie_Generateur.Id_app_inte = lCOMETH_Data_Sortie_Generateur.Id_app_inte;
                    // Thermal power for cogeneration. An integrated back-up keeps the simulated
                    // Pn_th_coge, and a separate back-up uses Pn_Gen divided by 1000, so 24000
                    // becomes 24. Any other Id_app_inte value leaves Pn_th_coge at its default.
                    switch (lRT_Data_Sortie_Generateur.Id_app_inte)
                    {
                        case E_Cogeneration_Appoint_Separe_Integre.Appoint_integre: lRT_Data_Sortie_Generateur.Pn_th_coge = lCOMETH_Data_Sortie_Generateur.Pn_th_coge; break;
                        case E_Cogeneration_Appoint_Separe_Integre.Appoint_separe: lRT_Data_Sortie_Generateur.Pn_th_coge = lCOMETH_Data_Sortie_Generateur.Pn_Gen / 1000; break;
                    }
                    // The remaining fields are copied value by value. During the hourly pass, the
                    // simulated source is reached through the parallel list at the same index.
                    lRT_Data_Sortie_Generateur.R_activ_Prelec = lCOMETH_Data_Sortie_Generateur.R_activ_Prelec;
                    lRT_Data_Sortie_Generateur.O_IsRd_Chaleur = lCOMETH_Data_Sortie_Generateur.O_IsRd_Chaleur;
                    lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lCOMETH_Data_Sortie_Generateur.O_IsGen_Thermo;
                    lRT_Data_Sortie_Generateur.O_Id_En_Gen = lCOMETH_Data_Sortie_Generateur.O_Id_En_Gen;
                    lRT_Data_Sortie_Generateur.TypeCombustibleBois = lCOMETH_Data_Sortie_Generateur.TypeCombustibleBois;
                    // IsChaudiereGaz and Combustible_Gaz are copied only for direct generators, so
                    // only these can set the static gas fuel field at finalization.
                    lRT_Data_Sortie_Generateur.IsChaudiereGaz = lCOMETH_Data_Sortie_Generateur.IsChaudiereGaz;
                    lRT_Data_Sortie_Generateur.Combustible_Gaz = lCOMETH_Data_Sortie_Generateur.Combustible_Gaz;

                    // Each generator goes into its generation and then into both flat lists at the
                    // same position, so index i in one list always names the source of index i in
                    // the other.
                    lRT_Data_Sortie_Generation.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                    m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                    m_Data_Generateur_Sortie_Collection.Add(lCOMETH_Data_Sortie_Generateur);
                    // Connection must come after the additions above and relies on the group maps.
                    // It creates zeroed per-building and per-zone slots for every group this
                    // generation serves, which the attribution steps later fill.
                    ConnecteGenerateurASonBatiment(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generateur);
                    ConnecteGenerateurASaZone(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generateur);
                }

                // Storage assemblies: each one becomes a production-storage record that holds its
                // own generators, and any solar loop attached to its tank is collected.
                foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre lCOMETH_Data_Sortie_Assemblage_Ballon_Autre in lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                {
                    RT_Data_Sortie_Production_Stockage lRT_Data_Sortie_Production_Stockage = new RT_Data_Sortie_Production_Stockage();
                    lRT_Data_Sortie_Production_Stockage.Index = lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.Index;
                    lRT_Data_Sortie_Production_Stockage.Name = lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.Name;
                    lRT_Data_Sortie_Generation.Data_Sortie_Production_Stockage_Collection.Add(lRT_Data_Sortie_Production_Stockage);
                    if (lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
                    {
                        m_Data_Sortie_Boucle_Solaire_Collection.Add(lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
                        // Recording the loop's Index in the generation's O_List_BS is what lets
                        // the hourly pass pick out the loops that belong to this generation.
                        lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
                    }
                    // Tank generators take IdGeneration and nb_assembl from the assembly, not from
                    // the generator. Hourly matching by generation id therefore still finds them
                    // under the generation that owns the tank.
                    foreach (COMETH_Data_Sortie_Generateur lCOMETH_Data_Sortie_Generateur in lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
                        lRT_Data_Sortie_Generateur.Index = lCOMETH_Data_Sortie_Generateur.Index;
                        lRT_Data_Sortie_Generateur.IdGeneration = lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.IdGeneration;
                        lRT_Data_Sortie_Generateur.nb_assembl = lCOMETH_Data_Sortie_Assemblage_Ballon_Autre.nb_assembl;
                        lRT_Data_Sortie_Generateur.Name = lCOMETH_Data_Sortie_Generateur.Name;
                        lRT_Data_Sortie_Generateur.O_Id_En_Gen = lCOMETH_Data_Sortie_Generateur.O_Id_En_Gen;
                        lRT_Data_Sortie_Generateur.IsBoucleSolaire = lCOMETH_Data_Sortie_Generateur.IsBoucleSolaire;
                        lRT_Data_Sortie_Generateur.Is_Cogeneration = lCOMETH_Data_Sortie_Generateur.Is_Cogeneration;
                        lRT_Data_Sortie_Generateur.Id_Fou_Gen = lCOMETH_Data_Sortie_Generateur.Id_Fou_Gen;
                        lRT_Data_Sortie_Generateur.Id_app_inte = lCOMETH_Data_Sortie_Generateur.Id_app_inte;
                        switch (lRT_Data_Sortie_Generateur.Id_app_inte)
                        {
                            // The same cogeneration power rule as for direct generators: an
                            // integrated back-up keeps Pn_th_coge, and a separate one uses Pn_Gen
                            // / 1000.
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_integre: lRT_Data_Sortie_Generateur.Pn_th_coge = lCOMETH_Data_Sortie_Generateur.Pn_th_coge; break;
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_separe: lRT_Data_Sortie_Generateur.Pn_th_coge = lCOMETH_Data_Sortie_Generateur.Pn_Gen / 1000; break;
                        }
                        lRT_Data_Sortie_Generateur.R_activ_Prelec = lCOMETH_Data_Sortie_Generateur.R_activ_Prelec;
                        lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lCOMETH_Data_Sortie_Generateur.O_IsGen_Thermo;
                        lRT_Data_Sortie_Generateur.TypeCombustibleBois = lCOMETH_Data_Sortie_Generateur.TypeCombustibleBois;
                        // Only this assembly kind copies the cold water preheating link and the
                        // ECS report count onto its RT generators.
                        lRT_Data_Sortie_Generateur.IsReliePrechauffageCW = lCOMETH_Data_Sortie_Generateur.IsReliePrechauffageCW;
                        lRT_Data_Sortie_Generateur.NbReports_ECS = lCOMETH_Data_Sortie_Generateur.NbReports_ECS;

                        // Tank generators belong to the production-storage record rather than
                        // directly to the generation, but they still join both flat lists together
                        // and are connected to buildings and zones.
                        lRT_Data_Sortie_Production_Stockage.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                        m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                        m_Data_Generateur_Sortie_Collection.Add(lCOMETH_Data_Sortie_Generateur);
                        ConnecteGenerateurASonBatiment(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generateur);
                        ConnecteGenerateurASaZone(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generateur);
                    }
                }

                // Instantaneous storage assemblies, handled like the assemblies above except that
                // the preheating and report fields are not copied.
                foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane in lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                {
                    RT_Data_Sortie_Production_Stockage lRT_Data_Sortie_Production_Stockage = new RT_Data_Sortie_Production_Stockage();
                    lRT_Data_Sortie_Production_Stockage.Index = lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.Index;
                    lRT_Data_Sortie_Production_Stockage.Name = lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.Name;
                    lRT_Data_Sortie_Generation.Data_Sortie_Production_Stockage_Collection.Add(lRT_Data_Sortie_Production_Stockage);
                    // A solar loop on this tank joins the shared loop list, and its Index goes
                    // into the generation's O_List_BS for hourly matching.
                    if (lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
                    {
                        m_Data_Sortie_Boucle_Solaire_Collection.Add(lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
                        lCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
                    }
                    foreach (COMETH_Data_Sortie_Generateur lCOMETH_Data_Sortie_Generateur in lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
                        lRT_Data_Sortie_Generateur.Index = lCOMETH_Data_Sortie_Generateur.Index;
                        lRT_Data_Sortie_Generateur.IdGeneration = lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.IdGeneration;
                        lRT_Data_Sortie_Generateur.nb_assembl = lCOMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.nb_assembl;
                        lRT_Data_Sortie_Generateur.Name = lCOMETH_Data_Sortie_Generateur.Name;
                        lRT_Data_Sortie_Generateur.O_Id_En_Gen = lCOMETH_Data_Sortie_Generateur.O_Id_En_Gen;
                        lRT_Data_Sortie_Generateur.IsBoucleSolaire = lCOMETH_Data_Sortie_Generateur.IsBoucleSolaire;
                        lRT_Data_Sortie_Generateur.Is_Cogeneration = lCOMETH_Data_Sortie_Generateur.Is_Cogeneration;
                        lRT_Data_Sortie_Generateur.Id_Fou_Gen = lCOMETH_Data_Sortie_Generateur.Id_Fou_Gen;
                        lRT_Data_Sortie_Generateur.Id_app_inte = lCOMETH_Data_Sortie_Generateur.Id_app_inte;
                        switch (lRT_Data_Sortie_Generateur.Id_app_inte)
                        {
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_integre: lRT_Data_Sortie_Generateur.Pn_th_coge = lCOMETH_Data_Sortie_Generateur.Pn_th_coge; break;
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_separe: lRT_Data_Sortie_Generateur.Pn_th_coge = lCOMETH_Data_Sortie_Generateur.Pn_Gen / 1000; break;
                        }
                        lRT_Data_Sortie_Generateur.R_activ_Prelec = lCOMETH_Data_Sortie_Generateur.R_activ_Prelec;
                        lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lCOMETH_Data_Sortie_Generateur.O_IsGen_Thermo;
                        lRT_Data_Sortie_Generateur.TypeCombustibleBois = lCOMETH_Data_Sortie_Generateur.TypeCombustibleBois;
                        // Added to its storage record and to both flat lists in the same step,
                        // keeping the parallel lists aligned.
                        lRT_Data_Sortie_Production_Stockage.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                        m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                        m_Data_Generateur_Sortie_Collection.Add(lCOMETH_Data_Sortie_Generateur);
                        ConnecteGenerateurASonBatiment(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generateur);
                        ConnecteGenerateurASaZone(lCOMETH_Data_Sortie_Generation, lRT_Data_Sortie_Generateur);
                    }
                }

                // Appended last, so the project only sees a generation once all of its children
                // are in place.
                aRT_Data_Sortie_Projet.Data_Sortie_Generation_Collection.Add(lRT_Data_Sortie_Generation);
            }

            // PCAD
            foreach (COMETH_Data_Sortie_PCAD lCOMETH_Data_Sortie_PCAD in cOMETH_Data_Sortie_Projet.Data_Sortie_PCAD_Collection)
            {
                // PCAD records are kept apart from generations and go to the project's PCAD
                // collection. Only their Index is copied onto the RT record.
                RT_Data_Sortie_PCAD lRT_Data_Sortie_PCAD = new RT_Data_Sortie_PCAD();
                lRT_Data_Sortie_PCAD.Index = lCOMETH_Data_Sortie_PCAD.Index;
                aRT_Data_Sortie_Projet.Data_Sortie_PCAD_Collection.Add(lRT_Data_Sortie_PCAD);
                m_Data_PCAD_Collection.Add(lCOMETH_Data_Sortie_PCAD);
                // A PCAD's solar loop joins the shared loop list and the PCAD's own O_List_BS,
                // which is the list the hourly PCAD pass checks.
                if (lCOMETH_Data_Sortie_PCAD.Data_Sortie_Boucle_Solaire != null)
                {
                    m_Data_Sortie_Boucle_Solaire_Collection.Add(lCOMETH_Data_Sortie_PCAD.Data_Sortie_Boucle_Solaire);
                    lCOMETH_Data_Sortie_PCAD.O_List_BS.Add(lCOMETH_Data_Sortie_PCAD.Data_Sortie_Boucle_Solaire.Index);
                }

                // Each distribution tank contributes one generator that copies only Index and
                // Name. It is not connected to buildings or zones, but it still joins both flat
                // lists together, so the hourly per-generator step processes it too.
                foreach (COMETH_Data_Sortie_Ballon_PCAD lCOMETH_Data_Sortie_Ballon_PCAD in lCOMETH_Data_Sortie_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
                {
                    RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
                    // Index comes from the tank's generator, while Name comes from the tank
                    // itself.
                    lRT_Data_Sortie_Generateur.Index = lCOMETH_Data_Sortie_Ballon_PCAD.Data_Sortie_Generateur.Index;
                    lRT_Data_Sortie_Generateur.Name = lCOMETH_Data_Sortie_Ballon_PCAD.Name;
                    lRT_Data_Sortie_PCAD.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                    m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
                    m_Data_Generateur_Sortie_Collection.Add(lCOMETH_Data_Sortie_Ballon_PCAD.Data_Sortie_Generateur);
                }
            }


            //Pour coger les Calcul sous_dimensionnement pas long

            m_RT_Data_Sortie_Generateur_Collection.ForEach(g =>
            {
                // Connection sized the hourly arrays from T_Simul at that moment, and any array
                // that came out empty is replaced by one of Duree_Simul length. The loop walks a
                // ToArray snapshot so it can overwrite entries of the dictionary it reads.
                // Example: a length-0 array under building 2 becomes a new array of Duree_Simul
                // zeros, and non-empty arrays are left untouched.
                foreach (KeyValuePair<int, double[]> lKeyValuePair in g.O_Ef_prelec_ch_bat.ToArray())
                {
                    if (g.O_Ef_prelec_ch_bat[lKeyValuePair.Key].Length == 0)
                    {
                        g.O_Ef_prelec_ch_bat[lKeyValuePair.Key] = new double[Cadenceur.Duree_Simul.Valeur];
                    }
                }

                // The same resizing for the ECS arrays. Keys are never added or removed here; only
                // empty values are replaced.
                foreach (KeyValuePair<int, double[]> lKeyValuePair in g.O_Ef_prelec_ecs_bat.ToArray())
                {
                    if (g.O_Ef_prelec_ecs_bat[lKeyValuePair.Key].Length == 0)
                    {
                        g.O_Ef_prelec_ecs_bat[lKeyValuePair.Key] = new double[Cadenceur.Duree_Simul.Valeur];
                    }
                }
            });

            // Reads from the input model rather than the outputs, and keeps every zone ventilation
            // unit of the three double-flow types; all other kinds are skipped.
            foreach (COMETH_Batiment lCOMETH_Batiment in lCOMETH_Facade.Projet.Batiment_Collection)
            {
                foreach (COMETH_Zone lCOMETH_Zone in lCOMETH_Batiment.Zone_Collection)
                {
                    foreach (IMoteur_Ventilation_Mecanique iMoteur_Ventilation_Mecanique in lCOMETH_Zone.Ventilation_Mecanique_Collection)
                    {
                        if (iMoteur_Ventilation_Mecanique is RE2020.Core.Engine.COMETH_VMC_Double_Flux
                        || iMoteur_Ventilation_Mecanique is RE2020.Core.Engine.COMETH_Centrale_Double_Flux_DAC
                        || iMoteur_Ventilation_Mecanique is RE2020.Core.Engine.COMETH_Centrale_Double_Flux_DAV)
                        {
                            m_Base_Ventilation_Collection.Add((COMETH_Base_Ventilation_Mecanique)iMoteur_Ventilation_Mecanique);
                        }
                    }
                }
            }

            // The lambda captures aRT_Data_Sortie_Projet so the finalization step writes to this
            // project. It is stored in a field because only that same delegate instance can be
            // removed later.
            m_Finalization_Handler = new EventHandler((Sender, e) => { Post_Traitement_Final(Sender, e, aRT_Data_Sortie_Projet); });
            // Subscribed last, after every check that can throw. Each call adds one more
            // subscription, so Clear must run between two initialisations, or every hour and the
            // finalization are processed twice.
            Cadenceur.OnFinalization += m_Finalization_Handler;
            // The hourly handler is a method group, so Clear can detach it with a new delegate
            // built from the same method and instance.
            Cadenceur.OnEndHour += new EventHandler(Post_Traitement_Horaire);
        }

        /// <summary>
        /// Rejects a generation whose water-loop generators are long under-sized. The message
        /// depends on which of the two _BE flags are set: heating only, cooling only, or both. With
        /// neither flag set it returns without any effect.
        /// </summary>
        private static void SousDimensionnementBoucleEau(COMETH_Data_Sortie_Generation lData_Generation, RT_Data_Sortie_Generation lRT_Data_Sortie_Generation)
        {

            // The outer test lets the common case skip all three branches. When it passes, exactly
            // one inner branch matches and throws.
            if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE || lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE)
            {
                if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE && !lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE)
                {
                    throw new InputDataException("Un sous dimensionnement long en chauffage pour le(s) générateur(s) de la boucle d'eau de la génération " + lRT_Data_Sortie_Generation.Name);
                }
                if (!lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE && lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE)
                {
                    throw new InputDataException("Un sous dimensionnement long en refroidissement pour le(s) générateur(s) de la boucle d'eau de la génération " + lRT_Data_Sortie_Generation.Name);
                }
                if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE && lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE)
                {
                    throw new InputDataException("Un sous dimensionnement long en chauffage et en refroidissement pour le(s) générateur(s) de la boucle d'eau de la génération " + lRT_Data_Sortie_Generation.Name);
                }
            }

        }

        /// <summary>
        /// Makes sure the RT generator has a zeroed result slot for every building that holds a
        /// group of its generation, across heating, cooling, ECS and combined heating-ECS groups.
        /// Slots are keyed by building index, so groups in the same building share one slot.
        /// Example: heating groups 4 and 7, both in building 2, create the key 2 once.
        /// </summary>
        private void ConnecteGenerateurASonBatiment(COMETH_Data_Sortie_Generation aData_Generation, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
        {
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
            {
                // The three heating dictionaries are added together under one ContainsKey test on
                // O_Cef_ch_bat, so they always hold the same keys. Adding to one alone would make
                // a later Add on the others throw on a duplicate key.
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                }

                // Electrical draw slots are shared by every use and guarded by
                // O_Ef_prelec_bat_annuel alone, so whichever group list reaches the building first
                // creates all eight of them. The hourly arrays take the current T_Simul as their
                // length and are resized later if empty.
                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                }
            }
            // Cooling groups get only the final and primary cooling dictionaries; no combustion
            // slot is created for cooling.
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_fr_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                }
            }
            // ECS groups follow the heating case with the ECS dictionaries, including the ECS
            // cogeneration combustion slot.
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                }
            }
            // A group serving heating and ECS together needs both keys. Each is added unless an
            // earlier heating or ECS group already added it.
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.Add(m_Dico_Gr_Bat[lGr], 0);
                }

                // The shared electrical draw slots for combined groups use the same single guard
                // as the other lists, so they are never created twice.
                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lGr], new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lGr], new RT_Data_Sortie_Mensuelle_Collection());
                }
            }
        }

        /// <summary>
        /// Zone counterpart of ConnecteGenerateurASonBatiment. For each served group it looks up
        /// the zone and adds zeroed final and primary energy slots once per zone and per use. No
        /// electrical draw slots exist at zone level.
        /// </summary>
        private void ConnecteGenerateurASaZone(COMETH_Data_Sortie_Generation aData_Generation, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
        {
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
            {
                // The paired final and primary dictionaries share one guard, so they keep
                // identical keys.
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(m_Dico_Gr_Zone[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                }
            }
            // Cooling groups add only the cooling pair of zone dictionaries.
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_fr_zone.ContainsKey(m_Dico_Gr_Zone[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_fr_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                }
            }
            // ECS groups add only the ECS pair of zone dictionaries.
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(m_Dico_Gr_Zone[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                }
            }
            // Combined groups need both the heating and the ECS zone slots. Each is added only if
            // an earlier list has not already created it for that zone.
            foreach (int lGr in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
            {
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(m_Dico_Gr_Zone[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(m_Dico_Gr_Zone[lGr]))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Add(m_Dico_Gr_Zone[lGr], 0);
                }
            }
        }

        /// <summary>
        /// Detaches both Cadenceur handlers and drops the generator, solar-loop and regulation
        /// lists and the group maps. After this, neither handler runs for this instance until
        /// Initialisation subscribes them again.
        /// </summary>
        public void Clear()
        {
            // Removal works with a new delegate because delegates built from the same instance
            // method on the same object compare equal.
            Cadenceur.OnEndHour -= new EventHandler(Post_Traitement_Horaire);
            // The stored delegate is required here; removing a freshly built lambda would match
            // nothing and leave the handler attached.
            Cadenceur.OnFinalization -= m_Finalization_Handler;
            m_Finalization_Handler = null;

            m_Data_Sortie_Boucle_Solaire_Collection = null;
            m_Data_Generateur_Sortie_Collection = null;
            m_RT_Data_Sortie_Generateur_Collection = null;
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = null;
            m_Dico_Gr_Bat = null;
            m_Dico_Gr_Zone = null;
        }

        #endregion

        #region Private

        /// <summary>
        /// Runs after each simulated hour. First every generator processes its own hour. Then, for
        /// each building and each generation, it sums the hourly need ratios of the generation's
        /// groups that lie in that building and passes them to the solar-loop and generator
        /// attribution steps. PCADs are handled the same way for ECS only. Finally the same work is
        /// repeated per group to feed the zone results.
        /// </summary>
        private void Post_Traitement_Horaire(Object Sender, EventArgs e)
        {
            // Current hour index, used to select the row of every O_Rat_Bes_Gr_* table below.
            int lT_Simul = Cadenceur.T_Simul.Valeur;

            int lNb_gen = m_RT_Data_Sortie_Generateur_Collection.Count;
            // Index i in the two generator lists refers to the same generator, as Initialisation
            // built them in step.
            for (int i = 0; i < lNb_gen; i++)
            {
                m_PostPro_RT_Calcul_Generateur.Post_Traitement_Horaire(m_RT_Data_Sortie_Generateur_Collection[i],
                                                                        m_Data_Generateur_Sortie_Collection[i]);
            }

            // Building pass: one iteration per RT building output, whose Index is compared with
            // m_Dico_Gr_Bat to keep only groups located in it.
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                int lBat_Index = lRT_Data_Sortie_Batiment_C.Index;
                // The four ratio sums restart at zero for each pair of building and generation.
                foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                {
                    double lRat_Bes_Gr_Ch = 0;
                    double lRat_Bes_Gr_Fr = 0;
                    double lRat_Bes_Gr_Ecs = 0;
                    double lRat_Bes_Gr_Ch_Ecs = 0;
                    // Only groups whose building is the current one count. Example: this hour,
                    // heating groups 3 and 5 in building 1 have ratios 0.2 and 0.3, and group 8
                    // lies in building 2. Building 1 then gets 0.5 and group 8's ratio is left
                    // out.
                    foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_Ch)
                    {
                        if (lBat_Index == m_Dico_Gr_Bat[gr])
                        {
                            lRat_Bes_Gr_Ch += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[lT_Simul][gr];
                        }
                    }
                    foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_Fr)
                    {
                        if (lBat_Index == m_Dico_Gr_Bat[gr])
                        {
                            lRat_Bes_Gr_Fr += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[lT_Simul][gr];
                        }
                    }
                    foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_ECS)
                    {
                        if (lBat_Index == m_Dico_Gr_Bat[gr])
                        {
                            lRat_Bes_Gr_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[lT_Simul][gr];
                        }
                    }
                    foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
                    {
                        if (lBat_Index == m_Dico_Gr_Bat[gr])
                        {
                            lRat_Bes_Gr_Ch_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[lT_Simul][gr];
                        }
                    }
                    // Solar loops are matched to the generation by their Index in O_List_BS. A
                    // matching loop is called for every building, with zero ratios when the
                    // generation has no group there.
                    foreach (COMETH_Data_Sortie_Boucle_Solaire lCOMETH_Data_Sortie_Boucle_Solaire in m_Data_Sortie_Boucle_Solaire_Collection)
                    {
                        if (lData_Gestion_Regulation_Generation.O_List_BS.Contains(lCOMETH_Data_Sortie_Boucle_Solaire.Index))
                        {
                            m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(lRT_Data_Sortie_Batiment_C,
                                                                                       lCOMETH_Data_Sortie_Boucle_Solaire,
                                                                                       lRat_Bes_Gr_Ch,
                                                                                       lRat_Bes_Gr_Fr,
                                                                                       lRat_Bes_Gr_Ecs,
                                                                                       lRat_Bes_Gr_Ch_Ecs);
                        }
                    }
                    // A generator belongs to the generation when its IdGeneration equals the
                    // regulation object's Index; for tank generators that id was taken from the
                    // assembly.
                    for (int gen = 0; gen < lNb_gen; gen++)
                    {
                        if (m_RT_Data_Sortie_Generateur_Collection[gen].IdGeneration == lData_Gestion_Regulation_Generation.Index)
                        {
                            // General attribution of this generator's hour to the building,
                            // weighted by the four ratio sums just computed.
                            m_PostPro_RT_Calcul_Generateur.Attribution_Sorties_Generateur_Par_Batiment(m_RT_Data_Sortie_Generateur_Collection[gen],
                                                                m_Data_Generateur_Sortie_Collection[gen],
                                                                lBat_Index,
                                                                lRat_Bes_Gr_Ch,
                                                                lRat_Bes_Gr_Fr,
                                                                lRat_Bes_Gr_Ecs,
                                                                lRat_Bes_Gr_Ch_Ecs);
                            // Wood attribution runs right after the general one for the same
                            // generator and building, with the same ratios.
                            m_PostPro_RT_Calcul_Generateur.Attribution_Sorties_Generateur_BOIS_Par_Batiment(lRT_Data_Sortie_Batiment_C,
                                                                m_RT_Data_Sortie_Generateur_Collection[gen],
                                                                m_Data_Generateur_Sortie_Collection[gen],
                                                                lRT_Data_Sortie_Batiment_C.Index,
                                                                lRat_Bes_Gr_Ch,
                                                                lRat_Bes_Gr_Fr,
                                                                lRat_Bes_Gr_Ecs,
                                                                lRat_Bes_Gr_Ch_Ecs);
                        }
                    }
                }

                // PCADs carry only ECS groups, so their solar loops receive the ECS ratio and zero
                // for the other three uses.
                foreach (COMETH_Data_Sortie_PCAD lData_Sortie_PCAD in m_Data_PCAD_Collection)
                {
                    // A fresh ECS total for each pair of PCAD and building.
                    double lRat_Bes_Gr_Ecs_PCAD = 0;
                    foreach (int gr in lData_Sortie_PCAD.O_List_Gr_Ecs)
                    {
                        if (lBat_Index == m_Dico_Gr_Bat[gr])
                        {
                            lRat_Bes_Gr_Ecs_PCAD += lData_Sortie_PCAD.O_Rat_Bes_Gr_Ecs[lT_Simul][gr];
                        }
                    }
                    foreach (COMETH_Data_Sortie_Boucle_Solaire lCOMETH_Data_Sortie_Boucle_Solaire in m_Data_Sortie_Boucle_Solaire_Collection)
                    {
                        if (lData_Sortie_PCAD.O_List_BS.Contains(lCOMETH_Data_Sortie_Boucle_Solaire.Index))
                        {
                            m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(lRT_Data_Sortie_Batiment_C,
                                                                                       lCOMETH_Data_Sortie_Boucle_Solaire,
                                                                                       0,
                                                                                       0,
                                                                                       lRat_Bes_Gr_Ecs_PCAD,
                                                                                       0);
                        }
                    }
                }

                // Zone pass: each group is taken alone, so every sum below picks up only that
                // group's ratio, and the results feed the zone that holds it.
                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone.Data_Sortie_Groupe_C_Collection)
                    {
                        // Every generation is checked for every group, so the hourly cost grows
                        // with groups times generations times generators.
                        foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                        {
                            double lRat_Bes_Gr_Ch = 0;
                            double lRat_Bes_Gr_Fr = 0;
                            double lRat_Bes_Gr_Ecs = 0;
                            double lRat_Bes_Gr_Ch_Ecs = 0;
                            foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_Ch)
                            {
                                // Matches on the group index itself rather than on its building. A
                                // group listed once yields just its own ratio, and an unlisted
                                // group yields zero.
                                if (lRT_Data_Sortie_Groupe_C.Index == gr)
                                {
                                    lRat_Bes_Gr_Ch += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[lT_Simul][gr];
                                }
                            }
                            foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_Fr)
                            {
                                if (lRT_Data_Sortie_Groupe_C.Index == gr)
                                {
                                    lRat_Bes_Gr_Fr += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[lT_Simul][gr];
                                }
                            }
                            foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_ECS)
                            {
                                if (lRT_Data_Sortie_Groupe_C.Index == gr)
                                {
                                    lRat_Bes_Gr_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[lT_Simul][gr];
                                }
                            }
                            foreach (int gr in lData_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
                            {
                                if (lRT_Data_Sortie_Groupe_C.Index == gr)
                                {
                                    lRat_Bes_Gr_Ch_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[lT_Simul][gr];
                                }
                            }

                            foreach (COMETH_Data_Sortie_Boucle_Solaire lCOMETH_Data_Sortie_Boucle_Solaire in m_Data_Sortie_Boucle_Solaire_Collection)
                            {
                                if (lData_Gestion_Regulation_Generation.O_List_BS.Contains(lCOMETH_Data_Sortie_Boucle_Solaire.Index))
                                {
                                    // Per-zone solar step, called once per group of the zone, so a
                                    // zone with two served groups gets two calls per hour for the
                                    // same loop.
                                    m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire_Zone(lRT_Data_Sortie_Zone,
                                                                                                lCOMETH_Data_Sortie_Boucle_Solaire,
                                                                                                lRat_Bes_Gr_Ch,
                                                                                                lRat_Bes_Gr_Fr,
                                                                                                lRat_Bes_Gr_Ecs,
                                                                                                lRat_Bes_Gr_Ch_Ecs);
                                }
                            }
                            for (int gen = 0; gen < lNb_gen; gen++)
                            {
                                if (m_RT_Data_Sortie_Generateur_Collection[gen].IdGeneration == lData_Gestion_Regulation_Generation.Index)
                                {
                                    // Zone wood attribution uses a new calculator instance for
                                    // each call rather than the shared field.
                                    PostPro_RT_Calcul_Generateur lPostPro_RT_Calcul_Generateur = new PostPro_RT_Calcul_Generateur();
                                    lPostPro_RT_Calcul_Generateur.Attribution_Sorties_Generateur_BOIS_Par_Zone(lRT_Data_Sortie_Zone,
                                                                    m_RT_Data_Sortie_Generateur_Collection[gen],
                                                                    m_Data_Generateur_Sortie_Collection[gen],
                                                                    lRT_Data_Sortie_Zone.Index,
                                                                    lRat_Bes_Gr_Ch,
                                                                    lRat_Bes_Gr_Fr,
                                                                    lRat_Bes_Gr_Ecs,
                                                                    lRat_Bes_Gr_Ch_Ecs);
                                }
                            }
                        }
                    }
                }
            }
        }



        /// <summary>
        /// Runs once when the simulation finishes. First it adds cogeneration fuel to building
        /// totals and sums the reference area. It then runs each generator's final step with that
        /// area and computes each generation's heating and ECS shares of its annual consumption.
        /// Last, it sets each building's Cep_ncr from its annual imports and production.
        /// </summary>
        private void Post_Traitement_Final(Object Sender, EventArgs e, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            int lHeure_Non_Occup = Cadenceur.Htsmd.Valeur;

            // Sum of O_SREF over all buildings. It is complete once the first loop ends, and it is
            // then passed to every generator's final step.
            double lSRef = 0;
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                lSRef += lRT_Data_Sortie_Batiment.O_SREF;
                // The inner loop visits every generator for each building, so a cogeneration
                // generator that serves several buildings contributes to each building only
                // through that building's own key.
                foreach (RT_Data_Sortie_Generateur lRT_Data_Sortie_Genrateur in m_RT_Data_Sortie_Generateur_Collection)
                {
                    // Only cogeneration generators contribute. For each one with a slot for this
                    // building, its yearly heating and ECS combustion is added to the building
                    // totals after dividing by 1000 times the building's O_SREF. Example: 50000
                    // with O_SREF 100 adds 0.5.
                    if (RT_Oui_Non.Oui == lRT_Data_Sortie_Genrateur.Is_Cogeneration)
                    {
                        // A generator without a slot for this building adds nothing, and the
                        // ContainsKey test avoids a KeyNotFoundException.
                        if (lRT_Data_Sortie_Genrateur.O_Cef_Ch_comb_coge_bat.ContainsKey(lRT_Data_Sortie_Batiment.Index))
                        {
                            lRT_Data_Sortie_Batiment.O_Cef_Ch_comb_bat += lRT_Data_Sortie_Genrateur.O_Cef_Ch_comb_coge_bat[lRT_Data_Sortie_Batiment.Index] / (1000 * lRT_Data_Sortie_Batiment.O_SREF);
                        }
                        if (lRT_Data_Sortie_Genrateur.O_Cef_ECS_comb_coge_bat.ContainsKey(lRT_Data_Sortie_Batiment.Index))
                        {
                            lRT_Data_Sortie_Batiment.O_Cef_ECS_comb_bat += lRT_Data_Sortie_Genrateur.O_Cef_ECS_comb_coge_bat[lRT_Data_Sortie_Batiment.Index] / (1000 * lRT_Data_Sortie_Batiment.O_SREF);
                        }

                        // Recomputed after every cogeneration generator, so once the loop ends it
                        // holds the sum of both combustion totals over all of them.
                        lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel = lRT_Data_Sortie_Batiment.O_Cef_Ch_comb_bat + lRT_Data_Sortie_Batiment.O_Cef_ECS_comb_bat;
                        // Overwritten by each cogeneration generator, so the last one in the list
                        // decides whether the building's cogeneration is flagged as wood-fired.
                        lRT_Data_Sortie_Batiment.m_IsProdCogeEnr = lRT_Data_Sortie_Genrateur.TypeCombustibleBois != RT_TypesCombustiblesBois.sansObjet;

                        // The guard keeps the denominator positive when the inputs are
                        // non-negative. Example: combustion total 2, O_Eef_Prod_Coge_AC_annuel 1
                        // and O_Eef_Prod_Coge_annuel 3 give 100 × (2 + 1) / (2 + 3) = 60.
                        if (lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_annuel > 0 || lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel > 0)
                        {
                            lRT_Data_Sortie_Batiment.O_TAC_Global_coge_annuel =
                                100 * (lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel + lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_AC_annuel)
                                    / (lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel + lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_annuel);
                        }
                    }
                }
            }
            // Every generator's final step receives the total area and all buildings. Gas boilers
            // also update the static fuel field in the same pass.
            foreach (RT_Data_Sortie_Generateur lRT_Data_Sortie_Genrateur in m_RT_Data_Sortie_Generateur_Collection)
            {

                // IsChaudiereGaz was copied only for direct generators, so tank and PCAD
                // generators never update this field.
                if (lRT_Data_Sortie_Genrateur.IsChaudiereGaz)
                    _combustibleGaz = lRT_Data_Sortie_Genrateur.Combustible_Gaz;

                m_PostPro_RT_Calcul_Generateur.Post_Traitement_Final(lRT_Data_Sortie_Genrateur, lSRef, m_RT_Data_Sortie_Batiment_C_Collection);
            }

            //! Prise en compte des poids croisés générateurs bâtiments
            //! Pour le calcul du Cep final
            Dictionary<int, List<int>> lGenereBat = new Dictionary<int, List<int>>();



            Dictionary<int, double> lDicQch = new Dictionary<int, double>();
            Dictionary<int, double> lDicQecs = new Dictionary<int, double>();
            Dictionary<int, double> lDicQfr = new Dictionary<int, double>();
            // For each generation, sums the annual final consumption of the groups it serves, over
            // all buildings, for heating, ECS and cooling. A group present in several lists counts
            // in each of them.
            foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
            {
                List<int> lListBat = new List<int>();
                double lQch = 0;
                double lQecs = 0;
                double lQfr = 0;
                bool lPasDeCalcul = false;
                foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
                {
                    List<int> lListGr = new List<int>();
                    lPasDeCalcul = false;
                    foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone in lRT_Data_Sortie_Batiment.Data_Sortie_Zone_C_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone.Data_Sortie_Groupe_C_Collection)
                        {
                            lListGr.Add(lRT_Data_Sortie_Groupe_C.Index);
                            if (lData_Gestion_Regulation_Generation.O_List_Gr_Ch.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1)
                            {
                                if (!lPasDeCalcul)
                                {
                                    lListBat.Add(lRT_Data_Sortie_Batiment.Index);
                                    lPasDeCalcul = true;
                                }
                                // Adds the group's annual heating consumption to the generation's
                                // heating total.
                                lQch += lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel;
                            }
                            if (lData_Gestion_Regulation_Generation.O_List_Gr_ECS.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1)
                            {
                                if (!lPasDeCalcul)
                                {
                                    lListBat.Add(lRT_Data_Sortie_Batiment.Index);
                                    lPasDeCalcul = true;
                                }
                                // Adds the group's annual ECS consumption to the generation's ECS
                                // total.
                                lQecs += lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel;
                            }
                            if (lData_Gestion_Regulation_Generation.O_List_Gr_Fr.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1)
                            {
                                if (!lPasDeCalcul)
                                {
                                    lListBat.Add(lRT_Data_Sortie_Batiment.Index);
                                    lPasDeCalcul = true;
                                }
                                // Adds the group's annual cooling consumption to the generation's
                                // cooling total.
                                lQfr += lRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel;
                            }
                        }
                    }
                    lGenereBat[lRT_Data_Sortie_Batiment.Index] = lListGr;
                }
                lDicQch[lData_Gestion_Regulation_Generation.Index] = lQch;
                lDicQecs[lData_Gestion_Regulation_Generation.Index] = lQecs;
                lDicQfr[lData_Gestion_Regulation_Generation.Index] = lQfr;

                // Heating and ECS shares of the generation's total, with cooling included in the
                // denominator. Example: 30 heating, 10 ECS and 60 cooling give 0.3 and 0.1. When
                // heating plus ECS is zero, both shares are set to zero even if there is cooling,
                // and no division is made.
                if (lQch + lQecs == 0)
                {
                    lData_Gestion_Regulation_Generation.ratioCH_generation = 0;
                }
                else
                {
                    lData_Gestion_Regulation_Generation.ratioCH_generation = lQch / (lQch + lQecs + lQfr);
                }
                if (lQch + lQecs == 0)
                {
                    lData_Gestion_Regulation_Generation.ratioECS_generation = 0;
                }
                else
                {
                    lData_Gestion_Regulation_Generation.ratioECS_generation = lQecs / (lQch + lQecs + lQfr);
                }
            }
            // Per building: gathers the area-weighted furniture electricity of its zones, then
            // combines imports and production into Cep_ncr.
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                double lSommeRepartitionEF_ch = 0;
                double lSommeRepartitionEF_ecs = 0;
                double lSommeTelbeVan_mobilier = 0;

                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone in lRT_Data_Sortie_Batiment.Data_Sortie_Zone_C_Collection)
                {
                    double lSommeCef_zone_ch = 0;
                    double lSommeCef_zone_ecs = 0;
                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone.Data_Sortie_Groupe_C_Collection)
                    {
                        foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                        {
                            // Calcul repartition CEF

                            if (lData_Gestion_Regulation_Generation.O_List_Gr_Ch.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1)
                            {
                                foreach (COMETH_Data_Sortie_Generateur lData_Sortie_Generateur in lData_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                                {
                                    lSommeCef_zone_ch += ((lData_Sortie_Generateur.O_Q_fou_Ch.Sum()) * lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel / lDicQch[lData_Gestion_Regulation_Generation.Index]);

                                }
                                foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lData_Sortie_Assemblage_Ballon_AS_Instantane in lData_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                                {
                                    lSommeCef_zone_ch += ((lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Generateur.O_Q_fou_Ch.Sum()) * lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel / lDicQch[lData_Gestion_Regulation_Generation.Index]);

                                }
                                foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage_Ballon_Autre in lData_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                                {
                                    foreach (COMETH_Data_Sortie_Generateur lData_Sortie_Generateur in lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                                    {
                                        lSommeCef_zone_ch += ((lData_Sortie_Generateur.O_Q_fou_Ch.Sum()) * lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel / lDicQch[lData_Gestion_Regulation_Generation.Index]);
                                    }
                                }
                            }
                            if (lData_Gestion_Regulation_Generation.O_List_Gr_ECS.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1)
                            {
                                foreach (COMETH_Data_Sortie_Generateur lData_Sortie_Generateur in lData_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                                {
                                    lSommeCef_zone_ecs += ((lData_Sortie_Generateur.O_Q_fou_Ecs.Sum()) * lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel / lDicQecs[lData_Gestion_Regulation_Generation.Index]);

                                }
                                foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lData_Sortie_Assemblage_Ballon_AS_Instantane in lData_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                                {
                                    foreach (COMETH_Data_Sortie_Generateur lData_Sortie_Generateur in lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                                    {
                                        lSommeCef_zone_ecs += ((lData_Sortie_Generateur.O_Q_fou_Ecs.Sum()) * lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel / lDicQecs[lData_Gestion_Regulation_Generation.Index]);
                                    }
                                }
                                foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage_Ballon_Autre in lData_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                                {
                                    foreach (COMETH_Data_Sortie_Generateur lData_Sortie_Generateur in lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                                    {
                                        lSommeCef_zone_ecs += ((lData_Sortie_Generateur.O_Q_fou_Ecs.Sum()) * lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel / lDicQecs[lData_Gestion_Regulation_Generation.Index]);
                                    }
                                }
                            }
                        }
                    }

                    lSommeRepartitionEF_ch += lSommeCef_zone_ch;
                    lSommeRepartitionEF_ecs += lSommeCef_zone_ecs;
                    // Zone furniture electricity is weighted by zone area here and divided by the
                    // building area after the zone loop.
                    lSommeTelbeVan_mobilier += lRT_Data_Sortie_Zone.O_Cef_elec_cons_mobilier_annuel * lRT_Data_Sortie_Zone.O_SREF;

                }
                lRT_Data_Sortie_Batiment.Cep_ncr = 0;

                // Turns the area-weighted sum into a per-area value. Example: zones of area 100 at
                // 10 and area 50 at 4, in a building of O_SREF 150, give (1000 + 200) / 150 = 8.
                lSommeTelbeVan_mobilier /= lRT_Data_Sortie_Batiment.O_SREF;

                // Gaz, Fioul and Bois imports use the non-renewable coefficient. Network heat for
                // heating and ECS is first reduced by O_RatENR_rdch, so 0.4 leaves 60 % counted,
                // while network cooling is counted in full with the plain coefficient. Electricity
                // combines imports with PV and cogeneration AC production. It then subtracts the
                // area-weighted furniture use less O_Cef_imp_mobilier_annuel, all times the
                // non-renewable electricity coefficient.
                lRT_Data_Sortie_Batiment.Cep_ncr =
                     lRT_Data_Sortie_Batiment.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Gaz)
                   + lRT_Data_Sortie_Batiment.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Fioul)
                   + lRT_Data_Sortie_Batiment.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Bois)
                   + lRT_Data_Sortie_Batiment.O_Cef_reseau_imp_ch_annuel * (1 - lRT_Data_Sortie_Batiment.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture)
                   + lRT_Data_Sortie_Batiment.O_Cef_reseau_imp_ecs_annuel * (1 - lRT_Data_Sortie_Batiment.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture)
                   + lRT_Data_Sortie_Batiment.O_Cef_reseau_imp_fr_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_fourniture)
                   + (lRT_Data_Sortie_Batiment.O_Cef_elec_imp_annuel
                        + (lRT_Data_Sortie_Batiment.O_Eef_Prod_PV_AC_annuel + lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_AC_annuel)
                        - (lSommeTelbeVan_mobilier - lRT_Data_Sortie_Batiment.O_Cef_imp_mobilier_annuel)) * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Electricite);

                lSRef += lRT_Data_Sortie_Batiment.O_SREF;
            }

            #region NOUVELLE METHODE POUR CALUCLER LES POUSSIERS DE GENERATION

            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                double lconso_bois_poel_PROCH = 0;
                double lconso_bois_buche_PROCH = 0;
                double lconso_bois_plaquette_PROCH = 0;
                double lconso_bois_poel_TERCI = 0;
                double lconso_bois_buche_TERCI = 0;
                double lconso_bois_plaquette_TERCI = 0;

                double lconso_bois_poel_ECS_PROCH = 0;
                double lconso_bois_buche_ECS_PROCH = 0;
                double lconso_bois_plaquette_ECS_PROCH = 0;
                double lconso_bois_poel_ECS_TERCI = 0;
                double lconso_bois_buche_ECS_TERCI = 0;
                double lconso_bois_plaquette_ECS_TERCI = 0;

                double lFraction = 1000 * lRT_Data_Sortie_Batiment.O_SREF;
                foreach (COMETH_Data_Sortie_Gestion_Regulation_Generation grg in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                {
                    if (generationEtBatimentsConnectes.Where(generation => generation.Key.Equals(grg.Index)).Select(generation => generation.Value).SelectMany(batiments => batiments.Where(batiment => batiment.Equals(lRT_Data_Sortie_Batiment.Index))).Any())
                    {
                        foreach (COMETH_Data_Sortie_Generateur generateur in grg.Data_Sortie_Generateur_Collection)
                        {
                            double lCef_ch_gen_bat = 0;
                            double lCef_ECS_gen_bat = 0;
                            for (int lT_Simul = 0; lT_Simul < 8760; lT_Simul++)
                            {
                                lCef_ch_gen_bat += generateur.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                                lCef_ECS_gen_bat += generateur.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
                            }
                            lCef_ch_gen_bat = lCef_ch_gen_bat / lFraction;
                            lCef_ECS_gen_bat = lCef_ECS_gen_bat / lFraction;

                            if (generateur.Is_Generateur_Poel)
                            {
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                {
                                    lconso_bois_poel_TERCI += lCef_ch_gen_bat;
                                    lconso_bois_poel_ECS_TERCI += lCef_ECS_gen_bat;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                {
                                    lconso_bois_buche_TERCI += lCef_ch_gen_bat;
                                    lconso_bois_buche_ECS_TERCI += lCef_ECS_gen_bat;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                {
                                    lconso_bois_plaquette_TERCI += lCef_ch_gen_bat;
                                    lconso_bois_plaquette_ECS_TERCI += lCef_ECS_gen_bat;
                                }
                            }
                            else
                            {
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                {
                                    lconso_bois_poel_PROCH += lCef_ch_gen_bat;
                                    lconso_bois_poel_ECS_PROCH += lCef_ECS_gen_bat;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                {
                                    lconso_bois_buche_PROCH += lCef_ch_gen_bat;
                                    lconso_bois_buche_ECS_PROCH += lCef_ECS_gen_bat;
                                }
                                if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                {
                                    lconso_bois_plaquette_PROCH += lCef_ch_gen_bat;
                                    lconso_bois_plaquette_ECS_PROCH += lCef_ECS_gen_bat;
                                }
                            }
                        }

                        foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lData_Sortie_Assemblage_Ballon_AS_Instantane in grg.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                        {
                            double lNb_assembl = lData_Sortie_Assemblage_Ballon_AS_Instantane.nb_assembl;
                            foreach (COMETH_Data_Sortie_Generateur generateur in lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                            {
                                double lCef_ch_gen_bat_ballon = 0;
                                double lCef_ECS_gen_bat_ballon = 0;
                                for (int lT_Simul = 0; lT_Simul < 8760; lT_Simul++)
                                {
                                    lCef_ch_gen_bat_ballon += generateur.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                                    lCef_ECS_gen_bat_ballon += generateur.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];

                                }

                                lCef_ch_gen_bat_ballon = (lCef_ch_gen_bat_ballon * lNb_assembl) / lFraction;
                                lCef_ECS_gen_bat_ballon = (lCef_ECS_gen_bat_ballon * lNb_assembl) / lFraction;

                                if (generateur.Is_Generateur_Poel)
                                {
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                    {
                                        lconso_bois_poel_TERCI += lCef_ch_gen_bat_ballon;
                                        lconso_bois_poel_ECS_TERCI += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                    {
                                        lconso_bois_buche_TERCI += lCef_ch_gen_bat_ballon;
                                        lconso_bois_buche_ECS_TERCI += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                    {
                                        lconso_bois_plaquette_TERCI += lCef_ch_gen_bat_ballon;
                                        lconso_bois_plaquette_ECS_TERCI += lCef_ECS_gen_bat_ballon;
                                    }
                                }
                                else
                                {
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                    {
                                        lconso_bois_poel_PROCH += lCef_ch_gen_bat_ballon;
                                        lconso_bois_poel_ECS_PROCH += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                    {
                                        lconso_bois_buche_PROCH += lCef_ch_gen_bat_ballon;
                                        lconso_bois_buche_ECS_PROCH += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                    {
                                        lconso_bois_plaquette_PROCH += lCef_ch_gen_bat_ballon;
                                        lconso_bois_plaquette_ECS_PROCH += lCef_ECS_gen_bat_ballon;
                                    }
                                }
                            }
                        }

                        foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage_Ballon_Autre in grg.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                        {
                            double lNb_assembl = lData_Sortie_Assemblage_Ballon_Autre.nb_assembl;
                            foreach (COMETH_Data_Sortie_Generateur generateur in lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                            {
                                double lCef_ch_gen_bat_ballon = 0;
                                double lCef_ECS_gen_bat_ballon = 0;
                                for (int lT_Simul = 0; lT_Simul < 8760; lT_Simul++)
                                {
                                    lCef_ch_gen_bat_ballon += generateur.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                                    lCef_ECS_gen_bat_ballon += generateur.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
                                }
                                lCef_ch_gen_bat_ballon = (lCef_ch_gen_bat_ballon * lNb_assembl) / lFraction;
                                lCef_ECS_gen_bat_ballon = (lCef_ECS_gen_bat_ballon * lNb_assembl) / lFraction;

                                if (generateur.Is_Generateur_Poel)
                                {
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                    {
                                        lconso_bois_poel_TERCI += lCef_ch_gen_bat_ballon;
                                        lconso_bois_poel_ECS_TERCI += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                    {
                                        lconso_bois_buche_TERCI += lCef_ch_gen_bat_ballon;
                                        lconso_bois_buche_ECS_TERCI += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                    {
                                        lconso_bois_plaquette_TERCI += lCef_ch_gen_bat_ballon;
                                        lconso_bois_plaquette_ECS_TERCI += lCef_ECS_gen_bat_ballon;
                                    }
                                }
                                else
                                {
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisGranules)
                                    {
                                        lconso_bois_poel_PROCH += lCef_ch_gen_bat_ballon;
                                        lconso_bois_poel_ECS_PROCH += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisBuches)
                                    {
                                        lconso_bois_buche_PROCH += lCef_ch_gen_bat_ballon;
                                        lconso_bois_buche_ECS_PROCH += lCef_ECS_gen_bat_ballon;
                                    }
                                    if (generateur.TypeCombustibleBois == RT_TypesCombustiblesBois.BoisPlaquettes)
                                    {
                                        lconso_bois_plaquette_PROCH += lCef_ch_gen_bat_ballon;
                                        lconso_bois_plaquette_ECS_PROCH += lCef_ECS_gen_bat_ballon;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            #endregion
        }
        #endregion
    }
}
