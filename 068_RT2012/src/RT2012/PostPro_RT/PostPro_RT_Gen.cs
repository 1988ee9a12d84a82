/*
 * Builds the RT result tree for generations from the engine's generation outputs and keeps it
 * updated while the simulation runs and when it ends. Initialisation copies each generation, its
 * generators, its storage assemblies and each PCAD into RT objects. It also builds maps from group
 * index to building and zone, opens per-building and per-zone accumulators on each generator, and
 * subscribes two Cadenceur handlers. At each end of hour, Post_Traitement_Horaire sums need ratios
 * per building and per zone and hands them to the generator and solar-loop calculators. At
 * finalization, Post_Traitement_Final derives building and zone totals such as O_Aepenr, O_RER and
 * the BEPOS balances. Clear detaches both handlers.
 */
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Extensions.Enums;
using COMETH.Moteur;
using COMETH.Moteur.CO2;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH;


namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Holds the state of one post-processing run between Initialisation and Clear; the event
    /// handlers read fields that only Initialisation fills, so it must run first.
    /// </summary>
    class PostPro_RT_Gen : COMETH_Objet
    {
        /// <summary>
        /// Static, so it is shared by every instance; Post_Traitement_Final overwrites it for each
        /// generator flagged IsChaudiereGaz, so the last such generator in collection order wins.
        /// </summary>
        private static E_Combustible_Gaz _combustibleGaz;
        /// <summary>
        /// Created once in the constructor and reused for every hour and for finalization; the
        /// per-zone hourly pass instead creates a fresh calculator for each call.
        /// </summary>
        private readonly PostPro_RT_Calcul_Generateur m_PostPro_RT_Calcul_Generateur;
        private readonly PostPro_RT_Calcul_Boucle_Solaire m_PostPro_RT_Calcul_Boucle_Solaire;
        private readonly PostPro_RT_Calcul_Zone_C m_PostPro_RT_Calcul_Zone_C;
        /// <summary>
        /// The same list object as the project output's building collection, so values written to
        /// its items here are seen by whoever owns the project output.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_C> m_RT_Data_Sortie_Batiment_C_Collection;
        private List<COMETH.Data.Sortie.Gen.Data_Boucle_Solaire.COMETH_Data_Sortie_Boucle_Solaire> m_Data_Sortie_Boucle_Solaire_Collection;
        /// <summary>
        /// Parallel to m_RT_Data_Sortie_Generateur_Collection: every site that adds to one adds the
        /// matching engine generator to the other right after, so position j pairs an RT generator
        /// with its engine source in the hourly loops.
        /// </summary>
        private List<COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur> m_Data_Generateur_Sortie_Collection;
        private List<COMETH_Data_Sortie_Batiment> m_COMETH_Data_Sortie_Batiment_Collection;
        /// <summary>
        /// One entry per generation, in generation order; the hourly pass matches generators to it
        /// by comparing generator IdGeneration with its Index.
        /// </summary>
        private List<COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation.COMETH_Data_Sortie_Gestion_Regulation_Generation> m_Data_Gestion_Regulation_Generation_Sortie_Collection;
        private List<COMETH.COMETH_Data_Sortie_PCAD> m_Data_PCAD_Collection;
        /// <summary>
        /// Flat list of all RT generators, whether from a generation, an assembly or a PCAD ballon;
        /// every hourly and final pass walks it.
        /// </summary>
        private List<RT_Data_Sortie_Generateur> m_RT_Data_Sortie_Generateur_Collection;
        /// <summary>
        /// Maps a group Index to the Index of its building; filled only in CalculC mode, so outside
        /// it any lookup by group index raises KeyNotFoundException.
        /// </summary>
        private Dictionary<int, int> m_Dico_Gr_Bat;
        /// <summary>
        /// Maps a group Index to the Index of the zone that holds it; same filling rule as
        /// m_Dico_Gr_Bat.
        /// </summary>
        private Dictionary<int, int> m_Dico_Gr_Zone;

        /// <summary>
        /// Constructeur
        /// </summary>
        public PostPro_RT_Gen()
        {
            // The three calculators are readonly and live as long as this object, so any state
            // they keep spans all hours of the run.
            m_PostPro_RT_Calcul_Generateur = new PostPro_RT_Calcul_Generateur();
            m_PostPro_RT_Calcul_Boucle_Solaire = new PostPro_RT_Calcul_Boucle_Solaire();
            m_PostPro_RT_Calcul_Zone_C = new PostPro_RT_Calcul_Zone_C();
        }

        /// <summary>
        /// Initialistion des objets
        /// </summary>
        /// <param name="aSimu"></param>
        /// <param name="aRT_Data_Sortie_Projet"></param>
        /// <param name="aSortie_Projet"></param>
        public void Initialisation(RT_Data_Simu aSimu,
                                   RT_Data_Sortie_Projet aRT_Data_Sortie_Projet,
                                   COMETH_Data_Sortie_Projet aSortie_Projet)
        {
            // Fresh lists on each call, so a second Initialisation drops earlier generators; it
            // also subscribes the handlers again, so Clear should run in between.
            m_Data_Sortie_Boucle_Solaire_Collection = new List<COMETH.Data.Sortie.Gen.Data_Boucle_Solaire.COMETH_Data_Sortie_Boucle_Solaire>();
            m_RT_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
            m_Data_Generateur_Sortie_Collection = new List<COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur>();
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = new List<COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation.COMETH_Data_Sortie_Gestion_Regulation_Generation>();
            m_Data_PCAD_Collection = new List<COMETH.COMETH_Data_Sortie_PCAD>();

            // Both building collections are taken by reference, not copied.
            m_COMETH_Data_Sortie_Batiment_Collection = aSortie_Projet.Data_Sortie_Batiment_Collection;
            m_RT_Data_Sortie_Batiment_C_Collection = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection;
            var Dico_Gr_Bat = new Dictionary<int, int>();
            Dico_Gr_Bat.Clear();
            var Dico_Gr_Zone = new Dictionary<int, int>();
            Dico_Gr_Zone.Clear();

            // The group maps are filled only here, from the CalculC building, zone and group tree.
            if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC)
            {
                foreach (var batiment in m_RT_Data_Sortie_Batiment_C_Collection)
                {
                    var id = batiment.Index;

                    foreach (var lZone_Sortie_RT in batiment.Data_Sortie_Zone_C_Collection)
                    {
                        var idzone = lZone_Sortie_RT.Index;

                        foreach (var lData_Sortie_Groupe_C in lZone_Sortie_RT.Data_Sortie_Groupe_C_Collection)
                        {
                            // Dictionary.Add throws ArgumentException on a repeated key, so each
                            // group Index must be unique across all buildings and zones.
                            Dico_Gr_Bat.Add(lData_Sortie_Groupe_C.Index, id);

                            Dico_Gr_Zone.Add(lData_Sortie_Groupe_C.Index, idzone);
                        }
                    }
                }
            }
            // The maps are assigned before the generation loop because
            // ConnecteGenerateurASonBatiment and ConnecteGenerateurASaZone read them for every
            // generator.
            m_Dico_Gr_Bat = Dico_Gr_Bat;
            m_Dico_Gr_Zone = Dico_Gr_Zone;
            foreach (var lData_Generation in aSortie_Projet.Data_Sortie_Generation_Collection)
            {
                // One RT generation per engine generation; it is added to the project only after
                // its generators and storage assemblies, so an exception below leaves it out.
                var lRT_Data_Sortie_Generation = new RT_Data_Sortie_Generation();

                lRT_Data_Sortie_Generation.Index = lData_Generation.Index;

                lRT_Data_Sortie_Generation.Name = lData_Generation.Name;

                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Ch = (lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch);
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Fr = (lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr);
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch = (lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch);
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr = (lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr);
                // Values.Max over bools is true when any generator is flagged, for example
                // {3:false, 7:true} gives true; the Count check is needed because Max on an empty
                // sequence throws InvalidOperationException.
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Ch_BE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE.Count > 0 ? lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE.Values.Max() : false;
                lRT_Data_Sortie_Generation.O_Idsousdim_Court_Fr_BE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE.Count > 0 ? lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE.Values.Max() : false;
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Count > 0 ? lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Values.Max() : false;
                lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Count > 0 ? lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Values.Max() : false;

                // These checks run only without a sensitivity study; a throw here stops
                // Initialisation before the handlers are subscribed, so no hourly or final pass
                // runs.
                if (aSimu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {
                    if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch)
                        throw new InputDataException("Les besoins conventionnels en chauffage et/ou ECS de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.", lRT_Data_Sortie_Generation);

                    if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr)
                        throw new InputDataException("Les besoins conventionnels en refroidissement de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.", lRT_Data_Sortie_Generation);

                    // Throws when any water-loop generator has a long undersizing flag, listing
                    // the flagged generators.
                    SousDimensionnementBoucleEau(lData_Generation, lRT_Data_Sortie_Generation);
                }
                // Added before the generators are read, so it sits at the same position as its
                // generation in the generation loop order.
                m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(lData_Generation.Data_Sortie_Gestion_Regulation_Generation);

                // Generators attached directly to the regulation; they copy more fields than
                // assembly generators, including ProdElec values, IsChaudiereGaz and
                // Combustible_Gaz.
                foreach (var lData_Generateur in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                {
                    var lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();

                    lRT_Data_Sortie_Generateur.Index = lData_Generateur.Index;

                    lRT_Data_Sortie_Generateur.IdGeneration = lData_Generateur.IdGeneration;

                    lRT_Data_Sortie_Generateur.Name = lData_Generateur.Name;

                    lRT_Data_Sortie_Generateur.IsBoucleSolaire = lData_Generateur.IsBoucleSolaire;

                    lRT_Data_Sortie_Generateur.ProdElecName = lData_Generateur.ProdElecName;

                    lRT_Data_Sortie_Generateur.ProdElecCh = lData_Generateur.ProdElecCh;

                    lRT_Data_Sortie_Generateur.ProdElecEcs = lData_Generateur.ProdElecEcs;

                    lRT_Data_Sortie_Generateur.ProdElecFr = lData_Generateur.ProdElecFr;

                    lRT_Data_Sortie_Generateur.Is_Generateur_Poel = lData_Generateur.Is_Generateur_Poel;

                    lRT_Data_Sortie_Generateur.Is_Cogeneration = lData_Generateur.Is_Cogeneration;

                    lRT_Data_Sortie_Generateur.Id_Fou_Gen = lData_Generateur.Id_Fou_Gen;

                    lRT_Data_Sortie_Generateur.Id_app_inte = lData_Generateur.Id_app_inte;

                    // Pn_th_coge is copied for a separate backup and derived from Pn_Gen for an
                    // integrated one, for example 2500 gives 2.5 if Pn_Gen is floating point; any
                    // other value leaves the default.
                    switch (lRT_Data_Sortie_Generateur.Id_app_inte)
                    {
                        case E_Cogeneration_Appoint_Separe_Integre.Appoint_separe: lRT_Data_Sortie_Generateur.Pn_th_coge = lData_Generateur.Pn_th_coge; break;
                        case E_Cogeneration_Appoint_Separe_Integre.Appoint_integre: lRT_Data_Sortie_Generateur.Pn_th_coge = (lData_Generateur.Pn_Gen / 1000); break;
                    }

                    lRT_Data_Sortie_Generateur.R_activ_Prelec = lData_Generateur.R_activ_Prelec;

                    lRT_Data_Sortie_Generateur.O_IsRd_Chaleur = lData_Generateur.O_IsRd_Chaleur;

                    lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lData_Generateur.O_IsGen_Thermo;

                    lRT_Data_Sortie_Generateur.O_Id_En_Gen = lData_Generateur.O_Id_En_Gen;

                    lRT_Data_Sortie_Generateur.TypeCombustibleBois = lData_Generateur.TypeCombustibleBois;

                    lRT_Data_Sortie_Generateur.IsChaudiereGaz = lData_Generateur.IsChaudiereGaz;

                    lRT_Data_Sortie_Generateur.Combustible_Gaz = lData_Generateur.Combustible_Gaz;

                    // The same RT generator goes into its generation's list and into the flat
                    // list, so results written through one are seen through the other.
                    lRT_Data_Sortie_Generation.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                    m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                    // Kept right after the RT add so both flat lists stay aligned at the same
                    // index.
                    m_Data_Generateur_Sortie_Collection.Add(lData_Generateur);

                    // Opens the per-building and per-zone accumulators this generator needs before
                    // any hourly call writes to them.
                    ConnecteGenerateurASonBatiment(lData_Generation, lRT_Data_Sortie_Generateur);
                    ConnecteGenerateurASaZone(lData_Generation, lRT_Data_Sortie_Generateur);
                }

                // Storage assemblies of the generation: each becomes an RT production-storage
                // entry, and its ballon generators become RT generators under it.
                foreach (var lData_Sortie_Assemblage_Ballon_Autre in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                {
                    var lRT_Data_Sortie_Production_Stockage = new RT_Data_Sortie_Production_Stockage();

                    lRT_Data_Sortie_Production_Stockage.Index = lData_Sortie_Assemblage_Ballon_Autre.Index;

                    lRT_Data_Sortie_Production_Stockage.Name = lData_Sortie_Assemblage_Ballon_Autre.Name;

                    lRT_Data_Sortie_Generation.Data_Sortie_Production_Stockage_Collection.Add(lRT_Data_Sortie_Production_Stockage);

                    // A solar loop is both collected and recorded by Index in O_List_BS, which the
                    // hourly pass uses to find the loops of each generation.
                    if (lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
                    {
                        m_Data_Sortie_Boucle_Solaire_Collection.Add(lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
                        lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
                    }

                    // IdGeneration comes from the assembly, not the ballon generator, so the
                    // hourly pass still links these generators to this generation.
                    foreach (var lData_Sortie_Generateur_Ballon in lData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        var lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();

                        lRT_Data_Sortie_Generateur.Index = lData_Sortie_Generateur_Ballon.Index;

                        lRT_Data_Sortie_Generateur.IdGeneration = lData_Sortie_Assemblage_Ballon_Autre.IdGeneration;

                        lRT_Data_Sortie_Generateur.nb_assembl = lData_Sortie_Assemblage_Ballon_Autre.nb_assembl;

                        lRT_Data_Sortie_Generateur.Name = lData_Sortie_Generateur_Ballon.Name;

                        lRT_Data_Sortie_Generateur.O_Id_En_Gen = lData_Sortie_Generateur_Ballon.O_Id_En_Gen;

                        lRT_Data_Sortie_Generateur.IsBoucleSolaire = lData_Sortie_Generateur_Ballon.IsBoucleSolaire;

                        lRT_Data_Sortie_Generateur.Is_Cogeneration = lData_Sortie_Generateur_Ballon.Is_Cogeneration;

                        lRT_Data_Sortie_Generateur.Id_Fou_Gen = lData_Sortie_Generateur_Ballon.Id_Fou_Gen;

                        lRT_Data_Sortie_Generateur.Id_app_inte = lData_Sortie_Generateur_Ballon.Id_app_inte;

                        switch (lRT_Data_Sortie_Generateur.Id_app_inte)
                        {
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_separe: lRT_Data_Sortie_Generateur.Pn_th_coge = lData_Sortie_Generateur_Ballon.Pn_th_coge; break;
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_integre: lRT_Data_Sortie_Generateur.Pn_th_coge = (lData_Sortie_Generateur_Ballon.Pn_Gen / 1000); break;
                        }

                        lRT_Data_Sortie_Generateur.R_activ_Prelec = lData_Sortie_Generateur_Ballon.R_activ_Prelec;

                        lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lData_Sortie_Generateur_Ballon.O_IsGen_Thermo;

                        lRT_Data_Sortie_Generateur.TypeCombustibleBois = lData_Sortie_Generateur_Ballon.TypeCombustibleBois;

                        // Like the direct generators, the RT generator is added both to its owner
                        // and to the flat list, with the engine generator appended to the parallel
                        // list right after.
                        lRT_Data_Sortie_Production_Stockage.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                        m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                        m_Data_Generateur_Sortie_Collection.Add(lData_Sortie_Generateur_Ballon);

                        ConnecteGenerateurASonBatiment(lData_Generation, lRT_Data_Sortie_Generateur);
                        ConnecteGenerateurASaZone(lData_Generation, lRT_Data_Sortie_Generateur);
                    }
                }

                // Same mapping as the previous assembly loop, applied to the AS_Instantane
                // assemblies.
                foreach (var lData_Sortie_Assemblage_Ballon_AS_Instantane in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                {
                    var lRT_Data_Sortie_Production_Stockage = new RT_Data_Sortie_Production_Stockage();

                    lRT_Data_Sortie_Production_Stockage.Index = lData_Sortie_Assemblage_Ballon_AS_Instantane.Index;

                    lRT_Data_Sortie_Production_Stockage.Name = lData_Sortie_Assemblage_Ballon_AS_Instantane.Name;

                    lRT_Data_Sortie_Generation.Data_Sortie_Production_Stockage_Collection.Add(lRT_Data_Sortie_Production_Stockage);

                    // As for the other assemblies, a present solar loop is collected and its Index
                    // recorded in O_List_BS.
                    if (lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
                    {
                        m_Data_Sortie_Boucle_Solaire_Collection.Add(lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
                        lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
                    }

                    // IdGeneration and nb_assembl again come from the assembly.
                    foreach (var lData_Sortie_Generateur_Ballon in lData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        var lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();

                        lRT_Data_Sortie_Generateur.Index = lData_Sortie_Generateur_Ballon.Index;

                        lRT_Data_Sortie_Generateur.IdGeneration = lData_Sortie_Assemblage_Ballon_AS_Instantane.IdGeneration;

                        lRT_Data_Sortie_Generateur.nb_assembl = lData_Sortie_Assemblage_Ballon_AS_Instantane.nb_assembl;

                        lRT_Data_Sortie_Generateur.Name = lData_Sortie_Generateur_Ballon.Name;

                        lRT_Data_Sortie_Generateur.O_Id_En_Gen = lData_Sortie_Generateur_Ballon.O_Id_En_Gen;

                        lRT_Data_Sortie_Generateur.IsBoucleSolaire = lData_Sortie_Generateur_Ballon.IsBoucleSolaire;

                        lRT_Data_Sortie_Generateur.Is_Cogeneration = lData_Sortie_Generateur_Ballon.Is_Cogeneration;

                        lRT_Data_Sortie_Generateur.Id_Fou_Gen = lData_Sortie_Generateur_Ballon.Id_Fou_Gen;

                        lRT_Data_Sortie_Generateur.Id_app_inte = lData_Sortie_Generateur_Ballon.Id_app_inte;

                        switch (lRT_Data_Sortie_Generateur.Id_app_inte)
                        {
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_separe: lRT_Data_Sortie_Generateur.Pn_th_coge = lData_Sortie_Generateur_Ballon.Pn_th_coge; break;
                            case E_Cogeneration_Appoint_Separe_Integre.Appoint_integre: lRT_Data_Sortie_Generateur.Pn_th_coge = (lData_Sortie_Generateur_Ballon.Pn_Gen / 1000); break;
                        }

                        lRT_Data_Sortie_Generateur.R_activ_Prelec = lData_Sortie_Generateur_Ballon.R_activ_Prelec;

                        lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lData_Sortie_Generateur_Ballon.O_IsGen_Thermo;

                        lRT_Data_Sortie_Generateur.TypeCombustibleBois = lData_Sortie_Generateur_Ballon.TypeCombustibleBois;

                        lRT_Data_Sortie_Production_Stockage.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                        m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                        m_Data_Generateur_Sortie_Collection.Add(lData_Sortie_Generateur_Ballon);

                        ConnecteGenerateurASonBatiment(lData_Generation, lRT_Data_Sortie_Generateur);
                        ConnecteGenerateurASaZone(lData_Generation, lRT_Data_Sortie_Generateur);
                    }
                }
                // Added only once all generators and storage of this generation are built.
                aRT_Data_Sortie_Projet.Data_Sortie_Generation_Collection.Add(lRT_Data_Sortie_Generation);
            }

            // The explicit cast requires the runtime object to be that exact List type, otherwise
            // InvalidCastException.
            foreach (var lData_Sortie_PCAD in (List<COMETH.COMETH_Data_Sortie_PCAD>)aSortie_Projet.Data_Sortie_PCAD_Collection)
            {
                var lRT_Data_Sortie_PCAD = new RT_Data_Sortie_PCAD();

                lRT_Data_Sortie_PCAD.Index = lData_Sortie_PCAD.Index;

                aRT_Data_Sortie_Projet.Data_Sortie_PCAD_Collection.Add(lRT_Data_Sortie_PCAD);

                m_Data_PCAD_Collection.Add(lData_Sortie_PCAD);

                // A PCAD records its own solar loop in its own O_List_BS, read by the PCAD branch
                // of the hourly pass.
                if (lData_Sortie_PCAD.Data_Sortie_Boucle_Solaire != null)
                {
                    m_Data_Sortie_Boucle_Solaire_Collection.Add(lData_Sortie_PCAD.Data_Sortie_Boucle_Solaire);
                    lData_Sortie_PCAD.O_List_BS.Add(lData_Sortie_PCAD.Data_Sortie_Boucle_Solaire.Index);
                }

                // PCAD ballon generators copy only Index and Name and are not connected to
                // buildings or zones here, so their per-building and per-zone dictionaries get no
                // entries from this class.
                foreach (var lData_Sortie_Ballon_PCAD in (List<COMETH.COMETH_Data_Sortie_Ballon_PCAD>)lData_Sortie_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
                {
                    var lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();

                    lRT_Data_Sortie_Generateur.Index = lData_Sortie_Ballon_PCAD.Data_Sortie_Generateur.Index;

                    lRT_Data_Sortie_Generateur.Name = lData_Sortie_Ballon_PCAD.Name;

                    lRT_Data_Sortie_PCAD.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                    m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

                    m_Data_Generateur_Sortie_Collection.Add(lData_Sortie_Ballon_PCAD.Data_Sortie_Generateur);
                }
            }

            // Arrays opened while T_Simul was 0 have length 0; this pass swaps them for arrays of
            // Duree_Simul length. ToArray snapshots the entries so the dictionary can be written
            // during the loop.
            m_RT_Data_Sortie_Generateur_Collection.ForEach(g =>
            {
                foreach (var key in g.O_Ef_prelec_ch_bat.ToArray())
                {
                    if (g.O_Ef_prelec_ch_bat[key.Key].Length == 0)
                        g.O_Ef_prelec_ch_bat[key.Key] = new double[Cadenceur.Duree_Simul.Valeur];
                }
                foreach (var key in g.O_Ef_prelec_ecs_bat.ToArray())
                {
                    if (g.O_Ef_prelec_ecs_bat[key.Key].Length == 0)
                        g.O_Ef_prelec_ecs_bat[key.Key] = new double[Cadenceur.Duree_Simul.Valeur];
                }
            }
                                                   );

            // Each call adds one subscription per event; Clear removes them.
            Cadenceur.OnFinalization += Post_Traitement_Final;

            Cadenceur.OnEndHour += Post_Traitement_Horaire;
        }

        /// <summary>
        /// Builds one message from the Ch and Fr water-loop flags and throws it. Since each
        /// generation-level flag is the Max of its dictionary, a false flag means that dictionary
        /// has no true entry, so its loop adds nothing.
        /// </summary>
        private static void SousDimensionnementBoucleEau(COMETH.Data.Sortie.Gen.Data_Generation.COMETH_Data_Sortie_Generation lData_Generation, RT_Data_Sortie_Generation lRT_Data_Sortie_Generation)
        {
            if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE || lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE)
            {
                var lDataCHAGBE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Where(n => n.Value);
                var lDataCHAGBE_Title = lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE ? "un sous dimensionnement long en chauffage pour le(s) générateur (s)de la boucle d'eau suivants(s)\n" : "";
                foreach (var item in lDataCHAGBE)
                {
                    // First throws InvalidOperationException if a flagged key has no generator
                    // with that Index in the generation.
                    var gen = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Where(g => g.Index == item.Key);
                    // Example: with O_Idsousdim_Long_Ch_BE = {2:true, 5:false}, the message gets
                    // the heading followed by " index : 2 - " and the name of generator 2.
                    lDataCHAGBE_Title += " index : " + item.Key.ToString() + " - " + gen.First().Name + "\n";
                }

                var lFrAGBE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Where(n => n.Value);
                var lFrAGBE_Title = lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE ? "un sous dimensionnement long en refroidissement pour le(s) générateur (s) de la boucle d'eau suivants(s)\n" : "";
                foreach (var item in lFrAGBE)
                {
                    var gen = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Where(g => g.Index == item.Key);
                    lFrAGBE_Title += " index : " + item.Key.ToString() + " - " + gen.First().Name + "\n";
                }

                // Reached only when at least one flag is true, so the message is never empty.
                throw new InputDataException(lDataCHAGBE_Title + lFrAGBE_Title);
            }
        }

        /// <summary>
        /// For every group served by the generation, finds the group's building and opens zero
        /// entries keyed by building Index. Several groups can share a building, so each Add is
        /// guarded by ContainsKey to avoid ArgumentException.
        /// </summary>
        private void ConnecteGenerateurASonBatiment(COMETH.Data.Sortie.Gen.Data_Generation.COMETH_Data_Sortie_Generation aData_Generation,
                                                    RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
        {
            // Each group of the Ch list opens the Ch accumulators of its building. Example: groups
            // 4 and 5 both in building 1 open key 1 once.
            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
            {
                var lIndexBat = m_Dico_Gr_Bat[item];

                // O_Cef_ch_bat stands for its three siblings, since all four are opened together
                // here.
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.Rdem_coge_Ch_bat.Add(lIndexBat, 0);
                }

                // The prelec entries are shared by the Ch, Fr, ECS and Ch_Ecs groups: whichever
                // list reaches a building first opens them, and later lists skip them.
                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    // Sized from T_Simul at the time of the call; the pass at the end of
                    // Initialisation resizes any that came out empty.
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                }
            }

            // Fr groups open only the Fr accumulators plus the shared prelec entries.
            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
            {
                var lIndexBat = m_Dico_Gr_Bat[item];

                if (!aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_fr_bat.Add(lIndexBat, 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                }
            }

            // ECS groups open the ECS accumulators plus the shared prelec entries.
            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
            {
                var lIndexBat = m_Dico_Gr_Bat[item];

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.Rdem_coge_ECS_bat.Add(lIndexBat, 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                }
            }

            // A Ch_Ecs group is counted as both a Ch and an ECS user for its building.
            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
            {
                var lIndexBat = m_Dico_Gr_Bat[item];

                // The heating and the DHW entries are each created unless a heating or DHW group
                // already opened it for this building.
                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.Rdem_coge_Ch_bat.Add(lIndexBat, 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.Rdem_coge_ECS_bat.Add(lIndexBat, 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(lIndexBat))
                {
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(lIndexBat, new double[Cadenceur.T_Simul.Valeur]);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(lIndexBat, 0);
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                    aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(lIndexBat, new RT_Data_Sortie_Mensuelle_Collection());
                }
            }
        }


        /// <summary>
        /// Zone version of the building connection: opens zero entries keyed by zone Index, with no
        /// prelec entries at zone level.
        /// </summary>
        private void ConnecteGenerateurASaZone(COMETH.Data.Sortie.Gen.Data_Generation.COMETH_Data_Sortie_Generation aData_Generation,
                                                    RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
        {
            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
            {
                // Throws KeyNotFoundException if the group was not mapped, which happens for every
                // group outside CalculC mode.
                var lIndexZone = m_Dico_Gr_Zone[item];

                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(lIndexZone))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_zone.Add(lIndexZone, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_zone.Add(lIndexZone, 0);
                }
            }

            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
            {
                var lIndexZone = m_Dico_Gr_Zone[item];

                if (!aRT_Data_Sortie_Generateur.O_Cef_fr_zone.ContainsKey(lIndexZone))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_fr_zone.Add(lIndexZone, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_fr_zone.Add(lIndexZone, 0);
                }
            }

            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
            {
                var lIndexZone = m_Dico_Gr_Zone[item];

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(lIndexZone))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.Add(lIndexZone, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Add(lIndexZone, 0);
                }
            }

            // As at building level, a Ch_Ecs group opens both the Ch and the ECS zone entries
            // unless already present.
            foreach (var item in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
            {
                var lIndexZone = m_Dico_Gr_Zone[item];

                if (!aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(lIndexZone))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ch_zone.Add(lIndexZone, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ch_zone.Add(lIndexZone, 0);
                }

                if (!aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(lIndexZone))
                {
                    aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.Add(lIndexZone, 0);
                    aRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Add(lIndexZone, 0);
                }
            }
        }
        /// <summary>
        /// Nettoyage des collections de résultats
        /// </summary>
        public void Clear()
        {
            // Handlers are detached before the collections are set to null, so a later event
            // cannot run a handler on null lists.
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;

            Cadenceur.OnFinalization -= Post_Traitement_Final;

            m_Data_Sortie_Boucle_Solaire_Collection = null;
            m_Data_Generateur_Sortie_Collection = null;
            m_RT_Data_Sortie_Generateur_Collection = null;
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = null;
            m_Dico_Gr_Bat = null;
            m_Dico_Gr_Zone = null;
        }

        /// <summary>
        /// Evénement fin d'heure
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        private void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            // The current step index is read once and used to index each O_Rat_Bes_Gr array for
            // this hour.
            int lT_Simul = Cadenceur.T_Simul.Valeur;
            int count = m_RT_Data_Sortie_Generateur_Collection.Count;

            // First, each generator gets its plain hourly update, in flat-list order and paired by
            // index with its engine source.
            for (int j = 0; j < count; j++)
            {
                m_PostPro_RT_Calcul_Generateur.Post_Traitement_Horaire(m_RT_Data_Sortie_Generateur_Collection[j],
                                                                       m_Data_Generateur_Sortie_Collection[j]);
            }

            foreach (var lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                var IndexBat = lRT_Data_Sortie_Batiment_C.Index;

                // For each building and generation, the ratios of the groups that belong to this
                // building are summed. Example: groups 4 and 5 in building 1 with Ch ratios 0.3
                // and 0.2 give lRat_Bes_Gr_Ch = 0.5 for building 1.
                foreach (var lData_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                {
                    // Reset for each generation, so sums never mix generations.
                    double lRat_Bes_Gr_Ch = 0, lRat_Bes_Gr_Fr = 0, lRat_Bes_Gr_Ecs = 0, lRat_Bes_Gr_Ch_Ecs = 0;

                    foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_Ch)
                    {
                        if (IndexBat == m_Dico_Gr_Bat[group]) lRat_Bes_Gr_Ch += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[lT_Simul][group];
                    }

                    foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_Fr)
                    {
                        if (IndexBat == m_Dico_Gr_Bat[group]) lRat_Bes_Gr_Fr += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[lT_Simul][group];
                    }

                    foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_ECS)
                    {
                        if (IndexBat == m_Dico_Gr_Bat[group]) lRat_Bes_Gr_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[lT_Simul][group];
                    }

                    foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
                    {
                        if (IndexBat == m_Dico_Gr_Bat[group]) lRat_Bes_Gr_Ch_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[lT_Simul][group];
                    }

                    // Only the solar loops recorded in this generation's O_List_BS receive the
                    // building's summed ratios.
                    foreach (var lData_Boucle_Solaire in m_Data_Sortie_Boucle_Solaire_Collection)
                    {
                        if (lData_Gestion_Regulation_Generation.O_List_BS.Contains(lData_Boucle_Solaire.Index))
                            m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(lRT_Data_Sortie_Batiment_C, lData_Boucle_Solaire, lRat_Bes_Gr_Ch, lRat_Bes_Gr_Fr, lRat_Bes_Gr_Ecs, lRat_Bes_Gr_Ch_Ecs);
                    }

                    // Only generators whose IdGeneration equals this generation's Index get the
                    // building-level call, with the same sums as the solar loops.
                    for (int j = 0; j < count; j++)
                    {
                        if (m_RT_Data_Sortie_Generateur_Collection[j].IdGeneration == lData_Gestion_Regulation_Generation.Index)
                            m_PostPro_RT_Calcul_Generateur.Post_Traitement_Horaire(m_RT_Data_Sortie_Generateur_Collection[j], m_Data_Generateur_Sortie_Collection[j], IndexBat, lRat_Bes_Gr_Ch, lRat_Bes_Gr_Fr, lRat_Bes_Gr_Ecs, lRat_Bes_Gr_Ch_Ecs);
                    }
                }

                // A PCAD only has ECS ratios, so its solar loops get zeros for the other three.
                foreach (var lData_PCAD in m_Data_PCAD_Collection)
                {
                    double lRat_Bes_Gr_Ecs = 0;

                    foreach (var item in lData_PCAD.O_List_Gr_Ecs)
                    {
                        if (IndexBat == m_Dico_Gr_Bat[item]) lRat_Bes_Gr_Ecs += lData_PCAD.O_Rat_Bes_Gr_Ecs[lT_Simul][item];
                    }

                    foreach (var lData_Boucle_Solaire in m_Data_Sortie_Boucle_Solaire_Collection)
                    {
                        if (lData_PCAD.O_List_BS.Contains(lData_Boucle_Solaire.Index))
                            m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(lRT_Data_Sortie_Batiment_C, lData_Boucle_Solaire, 0, 0, lRat_Bes_Gr_Ecs, 0);
                    }
                }

                //Traitement de l'ajout des generateurs par Zone
                foreach (var lZone_Sortie_RT in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    // Zone pass: for each zone, generation and group of the zone, each sum only
                    // picks entries equal to that one group. A zone with three groups therefore
                    // makes three zone-level calls per generation, one per group's ratios.
                    foreach (var lData_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                    {
                        foreach (var lData_Sortie_Groupe_C in lZone_Sortie_RT.Data_Sortie_Groupe_C_Collection)
                        {
                            //Récupération des informations de besoin simultané par zone et non bâtiment

                            double lRat_Bes_Gr_Ch = 0, lRat_Bes_Gr_Fr = 0, lRat_Bes_Gr_Ecs = 0, lRat_Bes_Gr_Ch_Ecs = 0;

                            foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_Ch)
                            {
                                if (lData_Sortie_Groupe_C.Index == group)
                                    lRat_Bes_Gr_Ch += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[lT_Simul][group];
                            }

                            foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_Fr)
                            {
                                if (lData_Sortie_Groupe_C.Index == group)
                                    lRat_Bes_Gr_Fr += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[lT_Simul][group];
                            }

                            foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_ECS)
                            {
                                if (lData_Sortie_Groupe_C.Index == group)
                                    lRat_Bes_Gr_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[lT_Simul][group];
                            }

                            foreach (var group in lData_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
                            {
                                if (lData_Sortie_Groupe_C.Index == group)
                                    lRat_Bes_Gr_Ch_Ecs += lData_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[lT_Simul][group];
                            }

                            foreach (var lData_Boucle_Solaire in m_Data_Sortie_Boucle_Solaire_Collection)
                            {
                                if (lData_Gestion_Regulation_Generation.O_List_BS.Contains(lData_Boucle_Solaire.Index))
                                    m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire_Zone(lZone_Sortie_RT, lData_Boucle_Solaire, lRat_Bes_Gr_Ch, lRat_Bes_Gr_Fr, lRat_Bes_Gr_Ecs, lRat_Bes_Gr_Ch_Ecs);
                            }


                            // A new calculator per call, so nothing kept inside it carries over
                            // between calls, unlike m_PostPro_RT_Calcul_Generateur.
                            for (int j = 0; j < count; j++)
                            {
                                if (m_RT_Data_Sortie_Generateur_Collection[j].IdGeneration == lData_Gestion_Regulation_Generation.Index)
                                    new PostPro_RT_Calcul_Generateur().Post_Traitement_Horaire_Zone(lZone_Sortie_RT, m_RT_Data_Sortie_Generateur_Collection[j], m_Data_Generateur_Sortie_Collection[j], lZone_Sortie_RT.Index, lRat_Bes_Gr_Ch, lRat_Bes_Gr_Fr, lRat_Bes_Gr_Ecs, lRat_Bes_Gr_Ch_Ecs);
                            }
                        }
                    }
                }

            }
        }

        /// <summary>
        /// Evénement fin de calcul
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        private void Post_Traitement_Final(object Sender, EventArgs e)
        {
            // Sum of O_Shon_RT over all buildings; complete once the loop ends and passed to each
            // generator's final step.
            double lShon_Tot = 0;

            foreach (var lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                lShon_Tot += lRT_Data_Sortie_Batiment_C.O_Shon_RT;

                foreach (var lRT_Data_Sortie_Generateur in m_RT_Data_Sortie_Generateur_Collection)
                {
                    // Only cogeneration generators add to the building's comb totals, and only for
                    // buildings they serve, found by key presence.
                    if (RT_Oui_Non.Oui == lRT_Data_Sortie_Generateur.Is_Cogeneration)
                    {
                        if (lRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.ContainsKey(lRT_Data_Sortie_Batiment_C.Index))
                            lRT_Data_Sortie_Batiment_C.O_Cef_Ch_comb_bat += lRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat[lRT_Data_Sortie_Batiment_C.Index] / (1000 * lRT_Data_Sortie_Batiment_C.O_Shon_RT);

                        if (lRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.ContainsKey(lRT_Data_Sortie_Batiment_C.Index))
                            lRT_Data_Sortie_Batiment_C.O_Cef_ECS_comb_bat += lRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat[lRT_Data_Sortie_Batiment_C.Index] / (1000 * lRT_Data_Sortie_Batiment_C.O_Shon_RT);

                        // Recomputed after each cogeneration generator, so it ends as the Ch plus
                        // ECS totals over all of them.
                        lRT_Data_Sortie_Batiment_C.O_Cef_comb_tot_coge_annuel = lRT_Data_Sortie_Batiment_C.O_Cef_Ch_comb_bat + lRT_Data_Sortie_Batiment_C.O_Cef_ECS_comb_bat;

                        // Overwritten by each cogeneration generator, so the last one in flat-list
                        // order decides the value.
                        lRT_Data_Sortie_Batiment_C.m_IsProdCogeEnr = lRT_Data_Sortie_Generateur.TypeCombustibleBois != RT_TypesCombustiblesBois.sansObjet;
                    }
                }
            }

            // The final step of every generator runs before any building-level pass below, which
            // reads the generator collection again.
            foreach (var lRT_Data_Sortie_Generateur in m_RT_Data_Sortie_Generateur_Collection)
            {
                // recuperer la nature du comb gaz
                if (lRT_Data_Sortie_Generateur.IsChaudiereGaz)
                {
                    _combustibleGaz = lRT_Data_Sortie_Generateur.Combustible_Gaz;
                }

                m_PostPro_RT_Calcul_Generateur.Post_Traitement_Final(lRT_Data_Sortie_Generateur, lShon_Tot, m_RT_Data_Sortie_Batiment_C_Collection);
            }

            foreach (var lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
            {
                var lPostPro_PEBN_Batiment = new Postpro_RT2012.PostPro_PEBN.PostPro_PEBN_Batiment();

                // List.Find returns null when no engine building has this Index, and that null is
                // passed on as is.
                var lData_Sortie_Batiment = m_COMETH_Data_Sortie_Batiment_Collection.Find(b => b.Index == lRT_Data_Sortie_Batiment.Index);

                // A new PostPro_PEBN_Batiment per building collects the electric production
                // figures and CepNR and CepREN before SortiesPEBN2Batiment writes them to the
                // building.
                m_PostPro_RT_Calcul_Generateur.Calcul_Production_Electrique_Batiment(lRT_Data_Sortie_Batiment, lData_Sortie_Batiment, m_RT_Data_Sortie_Generateur_Collection, lPostPro_PEBN_Batiment);

                lPostPro_PEBN_Batiment.Calcul_CepNR(lRT_Data_Sortie_Batiment.O_RatENR_rdch, lRT_Data_Sortie_Batiment.O_RatENR_rdfr, lRT_Data_Sortie_Batiment.O_RatENR_rdch);

                lPostPro_PEBN_Batiment.Calcul_CepREN(lRT_Data_Sortie_Batiment.O_RatENR_rdch, lRT_Data_Sortie_Batiment.O_RatENR_rdfr, lRT_Data_Sortie_Batiment.O_RatENR_rdch);

                lPostPro_PEBN_Batiment.SortiesPEBN2Batiment(lRT_Data_Sortie_Batiment);

                m_PostPro_RT_Calcul_Generateur.Calcul_Production_Electrique_Batiment_RT(lRT_Data_Sortie_Batiment, m_RT_Data_Sortie_Generateur_Collection);

                // Sum of wood, the O_RatENR-weighted network terms, the solar-loop and generator
                // contributions, and O_ep_Pro_PV_annuel.
                lRT_Data_Sortie_Batiment.O_Aepenr = lRT_Data_Sortie_Batiment.O_Cep_bois_annuel + lRT_Data_Sortie_Batiment.O_RatENR_rdch * (lRT_Data_Sortie_Batiment.O_Cep_ch_reseau_chaleur_annuel + lRT_Data_Sortie_Batiment.O_Cep_ecs_reseau_chaleur_annuel) +
                                lRT_Data_Sortie_Batiment.O_RatENR_rdfr * lRT_Data_Sortie_Batiment.O_Cep_fr_reseau_chaleur_annuel +
                               m_PostPro_RT_Calcul_Boucle_Solaire.Aepenr_Boucle_Solaire(lRT_Data_Sortie_Batiment) +
                               m_PostPro_RT_Calcul_Generateur.Aepenr_Generateur(lRT_Data_Sortie_Batiment, m_RT_Data_Sortie_Generateur_Collection) + lRT_Data_Sortie_Batiment.O_ep_Pro_PV_annuel;

                lRT_Data_Sortie_Batiment.E_ep_ren = lRT_Data_Sortie_Batiment.m_Eep_ren_AC_Annuel + m_PostPro_RT_Calcul_Boucle_Solaire.Aepenr_Boucle_Solaire_PEBN(lRT_Data_Sortie_Batiment) +
                               m_PostPro_RT_Calcul_Generateur.RER_Generateur(lRT_Data_Sortie_Batiment, m_RT_Data_Sortie_Generateur_Collection) + lRT_Data_Sortie_Batiment.O_Cep_ren_annuel;

                // The guard skips the division when the denominator is not positive, leaving O_RER
                // as it was. Example: E_ep_ren 30 and O_Cep_nr_annuel 70 give O_RER 30.
                if ((lRT_Data_Sortie_Batiment.E_ep_ren + lRT_Data_Sortie_Batiment.O_Cep_nr_annuel) > 0)
                    lRT_Data_Sortie_Batiment.O_RER = 100 * (lRT_Data_Sortie_Batiment.E_ep_ren / (lRT_Data_Sortie_Batiment.E_ep_ren + lRT_Data_Sortie_Batiment.O_Cep_nr_annuel));

                foreach (var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment.Data_Sortie_Zone_C_Collection)
                {
                    // The zone uses the building's O_RatENR_rdch and O_RatENR_rdfr ratios for its
                    // own generator and network terms.
                    var lEpenr_Gen = m_PostPro_RT_Calcul_Generateur.Aepenr_Generateur_Zone(lRT_Data_Sortie_Zone_C, m_RT_Data_Sortie_Generateur_Collection, lRT_Data_Sortie_Batiment.O_RatENR_rdch, lRT_Data_Sortie_Batiment.O_RatENR_rdfr);

                    var lEpenr_Res = lRT_Data_Sortie_Zone_C.O_Cep_bois_annuel + lRT_Data_Sortie_Batiment.O_RatENR_rdch * (lRT_Data_Sortie_Zone_C.O_Cep_ch_reseau_chaleur_annuel + lRT_Data_Sortie_Zone_C.O_Cep_ecs_reseau_chaleur_annuel) + lRT_Data_Sortie_Batiment.O_RatENR_rdfr * lRT_Data_Sortie_Zone_C.O_Cep_fr_reseau_chaleur_annuel;

                    var lEpenr_BS = m_PostPro_RT_Calcul_Boucle_Solaire.Aepenr_Boucle_Solaire_Zone(lRT_Data_Sortie_Zone_C);

                    // Runs before lEpenr_Pv, which reads O_E_ep_PV from the zone.
                    m_PostPro_RT_Calcul_Zone_C.EnergiesPhotovoltaiqueTotale(lRT_Data_Sortie_Zone_C, lRT_Data_Sortie_Batiment);

                    // Divided by the zone's own O_Shon_RT; a zero value yields infinity or NaN in
                    // double arithmetic rather than an exception.
                    var lEpenr_Pv = lRT_Data_Sortie_Zone_C.O_E_ep_PV / lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lRT_Data_Sortie_Zone_C.O_Aepenr = lEpenr_Gen + lEpenr_Res + lEpenr_BS + lEpenr_Pv;
                }

                // Each level pair subtracts its own exported-electricity total from
                // O_Cep_nr_annuel.
                lRT_Data_Sortie_Batiment.O_Bilan_BEPOS_annuel_niv_1_2 = lRT_Data_Sortie_Batiment.O_Cep_nr_annuel - lRT_Data_Sortie_Batiment.O_Eep_elec_exp_tot_annuel_niv_1_2;

                lRT_Data_Sortie_Batiment.O_Bilan_BEPOS_annuel_niv_3_4 = lRT_Data_Sortie_Batiment.O_Cep_nr_annuel - lRT_Data_Sortie_Batiment.O_Eep_elec_exp_tot_annuel_niv_3_4;

                // Accumulates area-weighted zone values for this building; it restarts for each
                // building.
                var lBilanBEPOS_max = new double[4];
                var lSHON_LBilanBEPOS_max = new double[4];
                lBilanBEPOS_max = new double[4];

                foreach (var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment.Data_Sortie_Zone_C_Collection)
                {
                    // Restarts per zone, so the group sums of one zone never leak into the next.
                    lSHON_LBilanBEPOS_max = new double[4];
                    foreach (var lData_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        // Depends only on the zone, so every group of the zone gets the same added
                        // term.
                        var lenergie_elec_prod = lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9] * COMETH_PEBN_Matrice.CoefEnergiePrimaire[9];

                        lData_Sortie_Groupe_C.O_BilanBEPOS_max_1 = lData_Sortie_Groupe_C.m_BilanBEPOS_max_1_intermediaire + lenergie_elec_prod;

                        lData_Sortie_Groupe_C.O_BilanBEPOS_max_2 = lData_Sortie_Groupe_C.m_BilanBEPOS_max_2_intermediaire + lenergie_elec_prod;

                        lData_Sortie_Groupe_C.O_BilanBEPOS_max_3 = lData_Sortie_Groupe_C.m_BilanBEPOS_max_3_intermediaire + lenergie_elec_prod;

                        // The fourth value takes the intermediate result alone, without the zone's
                        // electric production term.
                        lData_Sortie_Groupe_C.O_BilanBEPOS_max_4 = lData_Sortie_Groupe_C.m_BilanBEPOS_max_4_intermediaire;

                        // Group values weighted by the group's O_Shon_RT, so the zone result below
                        // is an area-weighted mean.
                        lSHON_LBilanBEPOS_max[0] += lData_Sortie_Groupe_C.O_BilanBEPOS_max_1 * lData_Sortie_Groupe_C.O_Shon_RT;

                        lSHON_LBilanBEPOS_max[1] += lData_Sortie_Groupe_C.O_BilanBEPOS_max_2 * lData_Sortie_Groupe_C.O_Shon_RT;

                        lSHON_LBilanBEPOS_max[2] += lData_Sortie_Groupe_C.O_BilanBEPOS_max_3 * lData_Sortie_Groupe_C.O_Shon_RT;

                        lSHON_LBilanBEPOS_max[3] += lData_Sortie_Groupe_C.O_BilanBEPOS_max_4 * lData_Sortie_Groupe_C.O_Shon_RT;
                    }

                    // Example: groups of O_Shon_RT 40 and 60 with values 10 and 20 in a zone of
                    // 100 give (400 + 1200) / 100 = 16.
                    lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_1 = lSHON_LBilanBEPOS_max[0] / lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_2 = lSHON_LBilanBEPOS_max[1] / lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_3 = lSHON_LBilanBEPOS_max[2] / lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_4 = lSHON_LBilanBEPOS_max[3] / lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    // Zone values weighted by zone O_Shon_RT feed the building's area-weighted
                    // mean in the same way.
                    lBilanBEPOS_max[0] += lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_1 * lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lBilanBEPOS_max[1] += lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_2 * lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lBilanBEPOS_max[2] += lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_3 * lRT_Data_Sortie_Zone_C.O_Shon_RT;

                    lBilanBEPOS_max[3] += lRT_Data_Sortie_Zone_C.O_BilanBEPOS_max_4 * lRT_Data_Sortie_Zone_C.O_Shon_RT;
                }

                // Divided by the building's O_Shon_RT, which matches the sum of zone weights only
                // if the zone O_Shon_RT values add up to it.
                lRT_Data_Sortie_Batiment.O_BilanBEPOS_max_1 = lBilanBEPOS_max[0] / lRT_Data_Sortie_Batiment.O_Shon_RT;

                lRT_Data_Sortie_Batiment.O_BilanBEPOS_max_2 = lBilanBEPOS_max[1] / lRT_Data_Sortie_Batiment.O_Shon_RT;

                lRT_Data_Sortie_Batiment.O_BilanBEPOS_max_3 = lBilanBEPOS_max[2] / lRT_Data_Sortie_Batiment.O_Shon_RT;

                lRT_Data_Sortie_Batiment.O_BilanBEPOS_max_4 = lBilanBEPOS_max[3] / lRT_Data_Sortie_Batiment.O_Shon_RT;
            }
        }
    }
}
