/*
 * Turns the per-generation output of the COMETH engine into RT result objects, then spreads
 * generator results over buildings and zones. Initialisation runs once over the project's
 * generations, storage assemblies and PCAD units. It creates one RT generator record per COMETH
 * generator in two index-aligned lists, maps each group index to its building and zone, and
 * subscribes handlers to the Cadenceur's end-of-hour and finalization events. Each hour,
 * Post_Traitement_Horaire works out per-building and per-group shares of each generation's needs
 * and passes them to the generator and solar-loop calculators. At finalization,
 * Post_Traitement_Final totals cogeneration fuel and derives per-generation usage ratios, Cep_ncr
 * and per-building wood consumption. Clear detaches both handlers; without it, a second
 * Initialisation would leave the first run's handlers subscribed.
 */
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Emi.Data_Echangeur_EG;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane;
using COMETH.Data.Sortie.Sto.Data_PCAD;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Extensions.Enums;
using COMETH.Moteur.Bat.Batiment;
using COMETH.Moteur.Bat.Zone;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RE2020.Entree.Eex;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Sortie;
using RE2020.Sortie.RT_Data_Sortie_C;
using RE2020.Sortie.RT_Data_Sortie_Gen;
using RE2020.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.PostPro_RT
{
  /// <summary>
  /// Post traiteur RT2020 des données de sortie des générateurs
  /// </summary>
  internal class PostPro_RT_Gen : COMETH.Moteur.COMETH_Objet
  {

    /// <summary>
    /// Building outputs of the RT project, taken by reference in Initialisation. The hourly and
    /// final passes iterate them and write results into them, and their Index values are the
    /// building keys stored in m_Dico_Gr_Bat.
    /// </summary>
    private List<RT_Data_Sortie_Batiment_C> m_RT_Data_Sortie_Batiment_C_Collection;

    /// <summary>
    /// Solar loops found on storage assemblies and PCAD units. Each loop's Index is also pushed
    /// into its owner's O_List_BS, which is how the hourly pass tells which generation or PCAD a
    /// loop belongs to.
    /// </summary>
    private List<COMETH_Data_Sortie_Boucle_Solaire> m_Data_Sortie_Boucle_Solaire_Collection;
    /// <summary>
    /// COMETH generator outputs, kept in the same order as m_RT_Data_Sortie_Generateur_Collection.
    /// Every Add to one list is paired with an Add to the other, and the hourly pass relies on
    /// position i of both lists describing the same generator.
    /// </summary>
    private List<COMETH_Data_Sortie_Generateur> m_Data_Generateur_Sortie_Collection;

    private List<COMETH_Data_Sortie_Batiment> m_COMETH_Data_Sortie_Batiment_Collection;

    /// <summary>
    /// Regulation outputs, one per generation, added in the order of the project's generation
    /// collection. Both the hourly and the final passes loop over them to split results by building
    /// and zone.
    /// </summary>
    private List<COMETH_Data_Sortie_Gestion_Regulation_Generation> m_Data_Gestion_Regulation_Generation_Sortie_Collection;
    private List<COMETH_Data_Sortie_Echangeur_EG> m_Data_Echangeur_EG_Collection;
    /// <summary>
    /// Mechanical ventilation outputs gathered from every zone of every building of the COMETH
    /// output project.
    /// </summary>
    private List<NORBEMEX_Data_Sortie_Ventilation_Mecanique> m_Data_Ventilation_Collection;
    /// <summary>
    /// Holds only double-flux units (VMC double flux and the DAC and DAV centrals), cast to their
    /// base type.
    /// </summary>
    private List<COMETH_Base_Ventilation_Mecanique> m_Base_Ventilation_Collection;
    private List<COMETH_Data_Sortie_PCAD> m_Data_PCAD_Collection;

    //DICO GENERATEUR
    private List<RT_Data_Sortie_Generateur> m_RT_Data_Sortie_Generateur_Collection;
    /// <summary>
    /// Single calculator used in the hourly pass, both for per-generator processing and
    /// per-building attribution, and again in the final pass. It is created once in the
    /// constructor.
    /// </summary>
    private readonly PostPro_RT_Calcul_Generateur m_PostPro_RT_Calcul_Generateur;
    private readonly PostPro_RT_Calcul_Boucle_Solaire m_PostPro_RT_Calcul_Boucle_Solaire;
    private readonly PostPro_RT_Calcul_Zone_C m_PostPro_RT_Calcul_Zone_C;
    public double Aep_recup_ventil;

    /// <summary>
    /// Maps a group index to the index of the building that holds it. It is filled only in
    /// Mode_Calcul_C. The connection methods and both post-processing passes read it through the
    /// indexer, which throws KeyNotFoundException for a group that is absent.
    /// </summary>
    private Dictionary<int, int> m_Dico_Gr_Bat;
    /// <summary>
    /// Maps a group index to the index of its zone. It is built in the same loop as m_Dico_Gr_Bat
    /// and read only by ConnecteGenerateurASaZone.
    /// </summary>
    private Dictionary<int, int> m_Dico_Gr_Zone;
    /// <summary>
    /// Static, so shared by all instances. Post_Traitement_Final overwrites it with the fuel of
    /// each gas boiler it meets, which leaves the last one in generator order.
    /// </summary>
    private static E_Combustible_Gaz _combustibleGaz;
    private RT_Data_Sortie_Projet projetParentRT_Data_Sortie;
    /// <summary>
    /// Holds the exact delegate subscribed to Cadenceur.OnFinalization. The lambda captures the
    /// project argument, so a new lambda written in Clear would not match it for removal.
    /// </summary>
    private EventHandler m_Post_Traitement_Final_Handler;

    #region Constructeurs

    /// <summary>
    /// Creates the three calculators; the collections and maps stay null until Initialisation runs.
    /// </summary>
    public PostPro_RT_Gen()
    {
      m_PostPro_RT_Calcul_Generateur = new PostPro_RT_Calcul_Generateur();
      m_PostPro_RT_Calcul_Boucle_Solaire = new PostPro_RT_Calcul_Boucle_Solaire();
      m_PostPro_RT_Calcul_Zone_C = new PostPro_RT_Calcul_Zone_C();
      Aep_recup_ventil = 0;
    }

    #endregion

    #region Méthodes

    /// <summary>
    /// Builds every list and map the event handlers read, then subscribes those handlers at the
    /// very end, so they only see hours raised after this call. The order inside matters. The group
    /// maps are built before any generator is connected. Generators are connected as they are
    /// created. Empty hourly arrays are resized only after all generators exist.
    /// </summary>
    public void Initialisation(RT_Data_Simu aSimu, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, COMETH.COMETH_Facade lCOMETH_Facade, COMETH_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection)
    {
      projetParentRT_Data_Sortie = aRT_Data_Sortie_Projet;
      // COMETH output project from the facade; it supplies the buildings, generations, PCAD units
      // and exchangers read below.
      COMETH_Data_Sortie_Projet lData_Sortie_Projet = lCOMETH_Facade.Data_Sortie_Projet;
      // Initialisations
      m_Data_Sortie_Boucle_Solaire_Collection = new List<COMETH_Data_Sortie_Boucle_Solaire>();
      m_RT_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
      m_Data_Generateur_Sortie_Collection = new List<COMETH_Data_Sortie_Generateur>();

      m_Data_Gestion_Regulation_Generation_Sortie_Collection = new List<COMETH_Data_Sortie_Gestion_Regulation_Generation>();
      m_Data_Echangeur_EG_Collection = new List<COMETH_Data_Sortie_Echangeur_EG>();
      m_Data_Ventilation_Collection = new List<NORBEMEX_Data_Sortie_Ventilation_Mecanique>();
      m_Base_Ventilation_Collection = new List<COMETH_Base_Ventilation_Mecanique>();
      m_Data_PCAD_Collection = new List<COMETH_Data_Sortie_PCAD>();

      // Batiment et zones C
      m_COMETH_Data_Sortie_Batiment_Collection = lData_Sortie_Projet.Data_Sortie_Batiment_Collection;
      // The list is shared with the RT project rather than copied, so results written during
      // post-processing land in the project's own building list.
      m_RT_Data_Sortie_Batiment_C_Collection = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection;

      m_Dico_Gr_Bat = new Dictionary<int, int>();
      m_Dico_Gr_Bat.Clear();
      m_Dico_Gr_Zone = new Dictionary<int, int>();
      m_Dico_Gr_Zone.Clear();
     // Outside Mode_Calcul_C both maps stay empty. Any generation that lists groups would then
     // make the map lookups in the connection methods throw KeyNotFoundException.
     if (aSimu.Mode_Calcul_RT == RT_Constants.Mode_Calcul_C)
      {
        foreach(var Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Collection)
        {
          int lData_Sortie_Batiment_C_idx = Data_Sortie_Batiment_C.Index;
          foreach(var lData_Sortie_Zone_C in Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
          {
            int lData_Sortie_Zone_C_idx = lData_Sortie_Zone_C.Index;
            foreach(var lData_Sortie_Groupe_C in lData_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
            {
              // Dictionary.Add throws ArgumentException if the same group index appears twice, so
              // group indices must be unique across the whole project. Example: group 5 in zone 2
              // of building 1 gives m_Dico_Gr_Bat[5] = 1 and m_Dico_Gr_Zone[5] = 2.
              m_Dico_Gr_Bat.Add(lData_Sortie_Groupe_C.Index, lData_Sortie_Batiment_C_idx);
              m_Dico_Gr_Zone.Add(lData_Sortie_Groupe_C.Index, lData_Sortie_Zone_C_idx);
            }
          }
        }
      }

      // Ventilation
      foreach(var lData_Sortie_Echangeur_EG in lData_Sortie_Projet.Data_Sortie_Echangeur_EG_Collection)
      {
        m_Data_Echangeur_EG_Collection.Add(lData_Sortie_Echangeur_EG);
      }

      // Ventilation outputs are read from the output project's zones, whereas the double-flux
      // units further down come from the engine's own buildings.
      foreach(var lData_Sortie_Batiment in lData_Sortie_Projet.Data_Sortie_Batiment_Collection)
      {
        foreach(var lData_Zone in lData_Sortie_Batiment.Data_Sortie_Zone_Collection)
        {
          foreach(var lData_Ventilation_Mecanique_Sortie in lData_Zone.Data_Ventilation_Mecanique_Sortie_Collection)
            m_Data_Ventilation_Collection.Add(lData_Ventilation_Mecanique_Sortie);
        }
      }

      // Generateurs
      foreach(COMETH_Data_Sortie_Generation lData_Generation in lData_Sortie_Projet.Data_Sortie_Generation_Collection)
      {
        // One RT generation record per COMETH generation. It is filled below and added to the
        // project only after all its generators and storages are attached.
        RT_Data_Sortie_Generation lRT_Data_Sortie_Generation = new RT_Data_Sortie_Generation();

        lRT_Data_Sortie_Generation.Index = lData_Generation.Index;
        lRT_Data_Sortie_Generation.Name = lData_Generation.Name;
        // Type de dimensionnement
        lRT_Data_Sortie_Generation.O_Idsousdim_Court_Ch = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch;
        lRT_Data_Sortie_Generation.O_Idsousdim_Court_Fr = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr;
        lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch;
        lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr;

        // Type de dimensionnement pour les generateurs ne pouvant pas fournir des puissances nécessaires au besoin courant sur certaines portions de boucle d'eau
        lRT_Data_Sortie_Generation.O_Idsousdim_Court_Ch_BE = (from Idsouss_dim_ch in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE.Values where Idsouss_dim_ch == true select Idsouss_dim_ch).Any();
        // Each of these four flags is true when at least one water-loop portion in the
        // regulation's dictionary reports undersizing; an empty dictionary gives false. Example:
        // values {false, true, false} for Long_Ch_BE give true.
        lRT_Data_Sortie_Generation.O_Idsousdim_Court_Fr_BE = (from Idsouss_dim_fr in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE.Values where Idsouss_dim_fr == true select Idsouss_dim_fr).Any();
        lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE = (from Idsouss_dim_ch in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Values where Idsouss_dim_ch == true select Idsouss_dim_ch).Any();
        lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE = (from Idsouss_dim_fr in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Values where Idsouss_dim_fr == true select Idsouss_dim_fr).Any();

        // Prise en compte sous dimensionnement long hypothèse conventionnelle
        if (aSimu.Option_Sensibilite == E_Option_Sensibilite.Conventionnel)
        {
          // Under the conventional sensitivity option, long undersizing of the whole generation
          // stops the run with an input error that carries the generation record. Other options
          // let it pass.
          if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch)
            throw new InputDataException("Les besoins conventionnels en chauffage et/ou ECS de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.", lRT_Data_Sortie_Generation);
          if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr)
            throw new InputDataException("Les besoins conventionnels en refroidissement de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.", lRT_Data_Sortie_Generation);

          // Reached only when neither whole-generation flag threw. It then checks the water-loop
          // flags and throws if either long one is set.
          SousDimensionnementBoucleEau(lData_Generation, lRT_Data_Sortie_Generation);
        }

        // Added in generation order. The hourly pass links generators to this regulation by
        // matching their IdGeneration to its Index.
        m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(lData_Generation.Data_Sortie_Gestion_Regulation_Generation);

        foreach(var lGenerateurSortie in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
        {
            // Direct generators copy their IdGeneration from the COMETH generator. The storage
            // generators further down take it from their assembly instead.
            RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();

            lRT_Data_Sortie_Generateur.Index = lGenerateurSortie.Index;
            lRT_Data_Sortie_Generateur.IdGeneration = lGenerateurSortie.IdGeneration;
            lRT_Data_Sortie_Generateur.Name = lGenerateurSortie.Name;
            lRT_Data_Sortie_Generateur.IsBoucleSolaire = lGenerateurSortie.IsBoucleSolaire;
            lRT_Data_Sortie_Generateur.ProdElecName = lGenerateurSortie.ProdElecName;
            lRT_Data_Sortie_Generateur.ProdElecCh = lGenerateurSortie.ProdElecCh;
            lRT_Data_Sortie_Generateur.ProdElecEcs = lGenerateurSortie.ProdElecEcs;
            lRT_Data_Sortie_Generateur.ProdElecFr = lGenerateurSortie.ProdElecFr;
            lRT_Data_Sortie_Generateur.Is_Generateur_Poel = lGenerateurSortie.Is_Generateur_Poel;
            lRT_Data_Sortie_Generateur.Is_Cogeneration = lGenerateurSortie.Is_Cogeneration;
            lRT_Data_Sortie_Generateur.Id_Fou_Gen = lGenerateurSortie.Id_Fou_Gen;
            lRT_Data_Sortie_Generateur.Id_app_inte = lGenerateurSortie.Id_app_inte;
            // Pn_th_coge depends on how the cogeneration's backup is fitted. Integrated copies the
            // engine value; separate backup takes Pn_Gen divided by 1000, so 25000 gives 25. Any
            // other Id_app_inte leaves Pn_th_coge at its default.
            switch (lRT_Data_Sortie_Generateur.Id_app_inte)
              {
                  case E_Cogeneration_Appoint_Separe_Integre.Integre:
                      {
                          lRT_Data_Sortie_Generateur.Pn_th_coge = lGenerateurSortie.Pn_th_coge;
                          break;
                      }
                  case E_Cogeneration_Appoint_Separe_Integre.Appoint_Separe:
                      {
                          lRT_Data_Sortie_Generateur.Pn_th_coge = lGenerateurSortie.Pn_Gen/1000;
                          break;
                      }
              }
            lRT_Data_Sortie_Generateur.R_activ_Prelec = lGenerateurSortie.R_activ_Prelec;
            lRT_Data_Sortie_Generateur.O_IsRd_Chaleur = lGenerateurSortie.O_IsRd_Chaleur;
            lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lGenerateurSortie.O_IsGen_Thermo;
            lRT_Data_Sortie_Generateur.O_Id_En_Gen = lGenerateurSortie.O_Id_En_Gen;
            lRT_Data_Sortie_Generateur.TypeCombustibleBois = lGenerateurSortie.TypeCombustibleBois;
            lRT_Data_Sortie_Generateur.IsChaudiereGaz = lGenerateurSortie.IsChaudiereGaz;
            lRT_Data_Sortie_Generateur.Combustible_Gaz = lGenerateurSortie.Combustible_Gaz;
            // The record goes into three lists: the generation's own list for reporting, and the
            // two index-aligned lists that drive the hourly pass. The last two are added together
            // so their positions stay matched.
            lRT_Data_Sortie_Generation.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
            m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
            m_Data_Generateur_Sortie_Collection.Add(lGenerateurSortie);

            // connection de chaque generateur à la zone et au batiment en reference à la facade particulaire
            ConnecteGenerateurASonBatiment(lData_Generation, lRT_Data_Sortie_Generateur);
            // Both connection calls pre-create zero-valued entries for every building and zone the
            // generation serves. This way, later passes find a key for each served building and
            // zone.
            ConnecteGenerateurASaZone(lData_Generation, lRT_Data_Sortie_Generateur);
        }

        // Generateur ballon
        foreach(COMETH_Data_Sortie_Assemblage_Ballon_Autre lDSABa in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
        {
          // Each hot-water storage assembly becomes an RT production-storage record with its own
          // generators, kept separate from the generation's direct generators.
          RT_Data_Sortie_Production_Stockage lRT_Data_Sortie_Production_Stockage = new RT_Data_Sortie_Production_Stockage();

          lRT_Data_Sortie_Production_Stockage.Index = lDSABa.Index;
          lRT_Data_Sortie_Production_Stockage.Name = lDSABa.Name;

          lRT_Data_Sortie_Generation.Data_Sortie_Production_Stockage_Collection.Add(lRT_Data_Sortie_Production_Stockage);


          // A solar loop on the assembly is recorded twice: once in the shared loop list, and once
          // by index in the regulation's O_List_BS. The second entry is how the hourly pass links
          // the loop to this generation.
          if(lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
          {
            m_Data_Sortie_Boucle_Solaire_Collection.Add(lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
            lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
          }

          foreach (COMETH_Data_Sortie_Generateur lGenerateurBallonSortie in lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
          {
            // Storage generators take IdGeneration from the assembly, so the hourly pass matches
            // them to this generation just as it does direct ones.
            RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
            lRT_Data_Sortie_Generateur.Index = lGenerateurBallonSortie.Index;
            lRT_Data_Sortie_Generateur.IdGeneration = lDSABa.IdGeneration;
            // The assembly count is copied here; Post_Traitement_Final reads the same count from
            // the assembly itself to scale wood consumption.
            lRT_Data_Sortie_Generateur.nb_assembl = lDSABa.nb_assembl;
            lRT_Data_Sortie_Generateur.Name = lGenerateurBallonSortie.Name;
            lRT_Data_Sortie_Generateur.O_Id_En_Gen = lGenerateurBallonSortie.O_Id_En_Gen;
            lRT_Data_Sortie_Generateur.IsBoucleSolaire = lGenerateurBallonSortie.IsBoucleSolaire;
            lRT_Data_Sortie_Generateur.Is_Cogeneration = lGenerateurBallonSortie.Is_Cogeneration;
            lRT_Data_Sortie_Generateur.Id_Fou_Gen = lGenerateurBallonSortie.Id_Fou_Gen;
            lRT_Data_Sortie_Generateur.Id_app_inte = lGenerateurBallonSortie.Id_app_inte;
            switch (lRT_Data_Sortie_Generateur.Id_app_inte)
              {
                  case E_Cogeneration_Appoint_Separe_Integre.Integre:
                      {
                          lRT_Data_Sortie_Generateur.Pn_th_coge = lGenerateurBallonSortie.Pn_th_coge;
                          break;
                      }
                  case E_Cogeneration_Appoint_Separe_Integre.Appoint_Separe:
                      {
                          lRT_Data_Sortie_Generateur.Pn_th_coge = lGenerateurBallonSortie.Pn_Gen / 1000;
                          break;
                      }
              }
            lRT_Data_Sortie_Generateur.R_activ_Prelec = lGenerateurBallonSortie.R_activ_Prelec;
            lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lGenerateurBallonSortie.O_IsGen_Thermo;
            lRT_Data_Sortie_Generateur.TypeCombustibleBois = lGenerateurBallonSortie.TypeCombustibleBois;
            lRT_Data_Sortie_Generateur.IsReliePrechauffageCW = lGenerateurBallonSortie.IsReliePrechauffageCW;
            lRT_Data_Sortie_Generateur.NbReports_ECS = lGenerateurBallonSortie.NbReports_ECS;

            // Stored under the storage record rather than the generation's own list, while still
            // joining the two index-aligned lists.
            lRT_Data_Sortie_Production_Stockage.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
            m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
            m_Data_Generateur_Sortie_Collection.Add(lGenerateurBallonSortie);

            // connecte chaque generateur à la zone et au batiment en reference à la facade particulaire
            ConnecteGenerateurASonBatiment(lData_Generation, lRT_Data_Sortie_Generateur);
            ConnecteGenerateurASaZone(lData_Generation, lRT_Data_Sortie_Generateur);
          }
        }

        // Instantaneous storage assemblies get the same treatment, except that
        // IsReliePrechauffageCW and NbReports_ECS are not copied for their generators.
        foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lDSABaAS in lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
        {
          RT_Data_Sortie_Production_Stockage lRT_Data_Sortie_Production_Stockage = new RT_Data_Sortie_Production_Stockage();
          lRT_Data_Sortie_Production_Stockage.Index = lDSABaAS.Index;
          lRT_Data_Sortie_Production_Stockage.Name = lDSABaAS.Name;

          lRT_Data_Sortie_Generation.Data_Sortie_Production_Stockage_Collection.Add(lRT_Data_Sortie_Production_Stockage);

          if (lDSABaAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null)
          {
            m_Data_Sortie_Boucle_Solaire_Collection.Add(lDSABaAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire);
            lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_BS.Add(lDSABaAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire.Index);
          }

          foreach (COMETH_Data_Sortie_Generateur lGenerateurBallonSortie in lDSABaAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
          {
            RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
            lRT_Data_Sortie_Generateur.Index = lGenerateurBallonSortie.Index;
            lRT_Data_Sortie_Generateur.IdGeneration = lDSABaAS.IdGeneration;
            lRT_Data_Sortie_Generateur.nb_assembl = lDSABaAS.nb_assembl;
            lRT_Data_Sortie_Generateur.Name = lGenerateurBallonSortie.Name;
            lRT_Data_Sortie_Generateur.O_Id_En_Gen = lGenerateurBallonSortie.O_Id_En_Gen;
            lRT_Data_Sortie_Generateur.IsBoucleSolaire = lGenerateurBallonSortie.IsBoucleSolaire;
            lRT_Data_Sortie_Generateur.Is_Cogeneration = lGenerateurBallonSortie.Is_Cogeneration;
            lRT_Data_Sortie_Generateur.Id_Fou_Gen = lGenerateurBallonSortie.Id_Fou_Gen;
            lRT_Data_Sortie_Generateur.Id_app_inte = lGenerateurBallonSortie.Id_app_inte;
            switch (lRT_Data_Sortie_Generateur.Id_app_inte)
              {
                  case (E_Cogeneration_Appoint_Separe_Integre.Integre):
                      {
                          lRT_Data_Sortie_Generateur.Pn_th_coge = lGenerateurBallonSortie.Pn_th_coge;
                          break;
                      }
                  case (E_Cogeneration_Appoint_Separe_Integre.Appoint_Separe):
                      {
                          lRT_Data_Sortie_Generateur.Pn_th_coge = lGenerateurBallonSortie.Pn_Gen / 1000;
                          break;
                      }
              }
            lRT_Data_Sortie_Generateur.R_activ_Prelec = lGenerateurBallonSortie.R_activ_Prelec;
            lRT_Data_Sortie_Generateur.O_IsGen_Thermo = lGenerateurBallonSortie.O_IsGen_Thermo;
            lRT_Data_Sortie_Generateur.TypeCombustibleBois = lGenerateurBallonSortie.TypeCombustibleBois;

            lRT_Data_Sortie_Production_Stockage.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
            m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
            m_Data_Generateur_Sortie_Collection.Add(lGenerateurBallonSortie);

            // connecte chaque generateur à la zone et au batiment en reference à la facade particulaire
            ConnecteGenerateurASonBatiment(lData_Generation, lRT_Data_Sortie_Generateur);
            ConnecteGenerateurASaZone(lData_Generation, lRT_Data_Sortie_Generateur);
          }
        }

        // The generation is added to the project only now, with all generators and storages
        // attached. An exception thrown above leaves it out.
        aRT_Data_Sortie_Projet.Data_Sortie_Generation_Collection.Add(lRT_Data_Sortie_Generation);

      }

      // Each PCAD unit gets an RT record that holds only its Index; its distribution tanks become
      // generators below.
      foreach(COMETH_Data_Sortie_PCAD lData_PCAD in lData_Sortie_Projet.Data_Sortie_PCAD_Collection)
      {
        RT_Data_Sortie_PCAD lRT_Data_Sortie_PCAD = new RT_Data_Sortie_PCAD();

        lRT_Data_Sortie_PCAD.Index = lData_PCAD.Index;

        aRT_Data_Sortie_Projet.Data_Sortie_PCAD_Collection.Add(lRT_Data_Sortie_PCAD);

        m_Data_PCAD_Collection.Add(lData_PCAD);

        // Same pairing as for storage assemblies: the loop goes into the shared list and its Index
        // into the PCAD's O_List_BS.
        if(lData_PCAD.Data_Sortie_Boucle_Solaire != null)
        {
          m_Data_Sortie_Boucle_Solaire_Collection.Add(lData_PCAD.Data_Sortie_Boucle_Solaire);
          lData_PCAD.O_List_BS.Add(lData_PCAD.Data_Sortie_Boucle_Solaire.Index);
        }

        // Ballon(s) de distribution
        foreach(COMETH_Data_Sortie_Ballon_PCAD lData_Sortie_Ballon_Distribution_PCAD in lData_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
        {
          // Each distribution tank yields an RT generator with only Index and Name set. It is not
          // passed to the connection methods, so no per-building or per-zone entries are created
          // for it here.
          RT_Data_Sortie_Generateur lRT_Data_Sortie_Generateur = new RT_Data_Sortie_Generateur();
          lRT_Data_Sortie_Generateur.Index = lData_Sortie_Ballon_Distribution_PCAD.Data_Sortie_Generateur.Index;
          lRT_Data_Sortie_Generateur.Name = lData_Sortie_Ballon_Distribution_PCAD.Name;

          lRT_Data_Sortie_PCAD.Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);

          m_RT_Data_Sortie_Generateur_Collection.Add(lRT_Data_Sortie_Generateur);
          // Kept in step with the RT list, so the tank's generator sits at the same position in
          // both lists.
          m_Data_Generateur_Sortie_Collection.Add(lData_Sortie_Ballon_Distribution_PCAD.Data_Sortie_Generateur);
        }
      }

      // dimensionnement sur la durée de simulation des prélèvements électriques horaires
      m_RT_Data_Sortie_Generateur_Collection.ForEach(g =>
      {
        // Arrays created by ConnecteGenerateurASonBatiment are sized with
        // Cadenceur.T_Simul.Valeur. Any that came out empty are replaced here by arrays of
        // Cadenceur.Duree_Simul.Valeur slots, and non-empty ones are left alone. ToArray takes a
        // snapshot so values can be replaced while looping.
        foreach (var lPrelec_ch in g.O_Ef_prelec_ch_bat.ToArray())
          if (g.O_Ef_prelec_ch_bat[lPrelec_ch.Key].Length == 0)
            g.O_Ef_prelec_ch_bat[lPrelec_ch.Key] = new double[Cadenceur.Duree_Simul.Valeur];
        foreach (var lPrelec_ecs in g.O_Ef_prelec_ecs_bat.ToArray())
          if (g.O_Ef_prelec_ecs_bat[lPrelec_ecs.Key].Length == 0)
            g.O_Ef_prelec_ecs_bat[lPrelec_ecs.Key] = new double[Cadenceur.Duree_Simul.Valeur];
      });

      // Walks the engine's buildings and zones, not the output objects, to collect the double-flux
      // ventilation units.
      foreach(COMETH.Moteur.Bat.Batiment.COMETH_Batiment lCOMETH_Batiment in lCOMETH_Facade.Projet.Batiment_Collection)
      {
        foreach(COMETH_Zone lCOMETH_Zone in lCOMETH_Batiment.Zone_Collection)
        {
          foreach(var lVentilationMecanique in lCOMETH_Zone.Ventilation_Mecanique_Collection)
          {
            // The type test decides membership; other ventilation kinds are skipped, so the cast
            // below only sees the listed types.
            if(lVentilationMecanique is COMETH_VMC_Double_Flux || lVentilationMecanique is COMETH_Centrale_Double_Flux_DAC || lVentilationMecanique is COMETH_Centrale_Double_Flux_DAV)
            {
              m_Base_Ventilation_Collection.Add((COMETH_Base_Ventilation_Mecanique)lVentilationMecanique);
            }
          }
        }
      }

      // The lambda adds the project argument that Post_Traitement_Final needs. It is stored so
      // Clear can remove the same delegate.
      m_Post_Traitement_Final_Handler = (sender, e) => Post_Traitement_Final(sender, e, aRT_Data_Sortie_Projet);
      Cadenceur.OnFinalization += m_Post_Traitement_Final_Handler;
      // Subscribed last, once every list and map is ready; from then on, each end-of-hour event
      // runs the hourly split.
      Cadenceur.OnEndHour += Post_Traitement_Horaire;
    }

    /// <summary>
    /// Throws an InputDataException listing every generator flagged with long undersizing on the
    /// water loop, heating part first and cooling part second. It returns silently when neither
    /// long flag is set. Short undersizing flags are not checked here.
    /// </summary>
    private static void SousDimensionnementBoucleEau(COMETH_Data_Sortie_Generation lData_Generation, RT_Data_Sortie_Generation lRT_Data_Sortie_Generation)
    {
      // prise en compte sous dimensionnement générateur à puissance unitaire
      if (lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE || lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE)
      {
        // Only entries whose value is true are listed; their keys are generator indices.
        IEnumerable<KeyValuePair<int, bool>> lIDSSDIM_Ch_BE_TRUE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE.Where(n => n.Value == true);
        // The header is empty when the heating flag is false, so a cooling-only case starts
        // directly with the cooling header.
        string message_ch = $"{(lRT_Data_Sortie_Generation.O_Idsousdim_Long_Ch_BE ? "un sous dimensionnement long en chauffage pour le(s) générateur (s)de la boucle d'eau suivants(s)\n" : "")}";
        foreach(var id_gen in lIDSSDIM_Ch_BE_TRUE)
        {
          // The name is looked up only among the generation's direct generators. First throws
          // InvalidOperationException if none has that index. Each flagged generator adds one line
          // of the form index : key - name.
          var gen = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Where(g => g.Index == id_gen.Key);
          message_ch += $" index : {id_gen.Key} - {gen.First().Name}\n";
        }

        IEnumerable<KeyValuePair<int, bool>> lIDSSDIM_Fr_BE_TRUE = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE.Where(n => n.Value == true);
        string message_fr = $"{(lRT_Data_Sortie_Generation.O_Idsousdim_Long_Fr_BE ? "un sous dimensionnement long en refroidissement pour le(s) générateur (s) de la boucle d'eau suivants(s)\n" : "")}";
        foreach(var id_gen in lIDSSDIM_Fr_BE_TRUE)
        {
          var gen = lData_Generation.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Where(g => g.Index == id_gen.Key);
          message_fr += $" index : {id_gen.Key} - {gen.First().Name}\n";
        }

        // Both parts are joined into one message, so a generation undersized in heating and in
        // cooling reports all its generators in a single exception.
        throw new InputDataException(message_ch + message_fr);
      }
    }

    /// <summary>
    /// Pre-creates zero-valued per-building entries for one RT generator, covering every building
    /// the generation serves; the building index comes from m_Dico_Gr_Bat. Heating groups create
    /// the heating Cef, Cep and cogeneration fuel entries, cooling groups the cooling Cef and Cep,
    /// hot-water groups the hot-water set, and combined groups both the heating and hot-water sets.
    /// Whatever the usage, each served building also gets one shared set of annual, monthly and
    /// hourly electrical draw entries.
    /// </summary>
    private void ConnecteGenerateurASonBatiment(COMETH_Data_Sortie_Generation aData_Generation, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
    {

      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
      {
        // ContainsKey keeps Dictionary.Add from throwing when a second group sits in the same
        // building. Example: groups 3 and 7 both in building 1 create key 1 on group 3 and skip it
        // on group 7. Cef, Cep and the cogeneration fuel dictionaries always get their keys
        // together, so checking one stands for all three.
        if(!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
        }
        // The electrical draw set is keyed by building whatever the usage, so the first usage list
        // that reaches a building creates it and later lists skip it.
        if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          // Hourly arrays take the current T_Simul value as their length; Initialisation later
          // replaces any empty ones with arrays sized by Duree_Simul.
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
        }
      }

      // Cooling groups only touch the cooling Cef and Cep, because cooling has no cogeneration
      // fuel entry.
      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
      {
        if(!aRT_Data_Sortie_Generateur.O_Cef_fr_bat.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_fr_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_fr_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
        }
        if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe])) 
        { 
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
        }
      }

      // Hot-water groups create the hot-water Cef, Cep and cogeneration fuel entries.
      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
      {
        if(!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
        }
        if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe])) 
        { 
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
        }
      }

      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
      {
        // The heating and the hot-water entries are each added unless an earlier list already
        // created it.
        if(!aRT_Data_Sortie_Generateur.O_Cef_ch_bat.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
        }
        if(!aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
        }
        if (!aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.ContainsKey(m_Dico_Gr_Bat[lIndexGroupe])) 
        { 
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ch_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ecs_bat.Add(m_Dico_Gr_Bat[lIndexGroupe], new double[Cadenceur.T_Simul.Valeur]);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_annuel.Add(m_Dico_Gr_Bat[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Ef_prelec_Ch_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
          aRT_Data_Sortie_Generateur.O_Ef_prelec_ECS_bat_mois.Add(m_Dico_Gr_Bat[lIndexGroupe], new RT_Data_Sortie_Mensuelle_Collection());
        }
      }
    }

    /// <summary>
    /// Zone-level counterpart of ConnecteGenerateurASonBatiment. Keys come from m_Dico_Gr_Zone, and
    /// only Cef and Cep dictionaries are created, with no electrical draw or cogeneration fuel
    /// entries. A zone with several groups on the same usage gets its key once.
    /// </summary>
    private void ConnecteGenerateurASaZone(COMETH_Data_Sortie_Generation aData_Generation, RT_Data_Sortie_Generateur aRT_Data_Sortie_Generateur)
    {
      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
      {
        if(!aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(m_Dico_Gr_Zone[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ch_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ch_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
        }
      }

      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
      {
        if(!aRT_Data_Sortie_Generateur.O_Cef_fr_zone.ContainsKey(m_Dico_Gr_Zone[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_fr_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_fr_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
        }
      }

      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
      {
        if(!aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(m_Dico_Gr_Zone[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
        }
      }

      foreach(var lIndexGroupe in aData_Generation.Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
      {
        // Each entry is added unless the zone already has it.
        if(!aRT_Data_Sortie_Generateur.O_Cef_ch_zone.ContainsKey(m_Dico_Gr_Zone[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ch_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ch_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
        }
        if(!aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.ContainsKey(m_Dico_Gr_Zone[lIndexGroupe]))
        {
          aRT_Data_Sortie_Generateur.O_Cef_ecs_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
          aRT_Data_Sortie_Generateur.O_Cep_ecs_zone.Add(m_Dico_Gr_Zone[lIndexGroupe], 0);
        }
      }
    }

    /// <summary>
    /// Detaches both Cadenceur handlers and drops the generator lists, the regulation list, the
    /// solar loop list and both maps; the building collection and the calculators are kept. A later
    /// Initialisation rebuilds all of them and subscribes again.
    /// </summary>
    public void Clear()
    {
      // Removing a method group works because delegate equality compares target and method. The
      // final handler is a lambda, so it needs the stored instance instead.
      Cadenceur.OnEndHour -= Post_Traitement_Horaire;
      Cadenceur.OnFinalization -= m_Post_Traitement_Final_Handler;

      m_Data_Sortie_Boucle_Solaire_Collection = null;
      m_Data_Generateur_Sortie_Collection = null;
      m_RT_Data_Sortie_Generateur_Collection = null;
      m_Data_Gestion_Regulation_Generation_Sortie_Collection = null;
      m_Dico_Gr_Bat = null;
      m_Dico_Gr_Zone = null;
    }

    /// <summary>
    /// Runs at the end of each simulated hour, in four steps. Generators are post-processed first.
    /// Then each generation's hourly need ratios are summed per building and passed to the solar
    /// loops and to generator attribution. Next, PCAD hot-water ratios are passed to their solar
    /// loops. Last, each group's own ratios are passed at zone level. Ratio tables are read as
    /// table[lt][groupIndex].
    /// </summary>
    private void Post_Traitement_Horaire(object Sender, EventArgs e)
    {
      // Current hour index, used to read every ratio table for this step.
      int lt = Cadenceur.T_Simul.Valeur;

      // Post Traitement de chaque Generateur
      int lNbGenerateur = m_RT_Data_Sortie_Generateur_Collection.Count;
      // Pairs the two generator lists by position; PCAD tank generators are included.
      for(int index = 0; index < lNbGenerateur; index++)
      {
        m_PostPro_RT_Calcul_Generateur.Post_Traitement_Horaire(m_RT_Data_Sortie_Generateur_Collection[index], m_Data_Generateur_Sortie_Collection[index]);
      }

      // The outer loop runs per output building; inside it, every generation computes that
      // building's share of its needs.
      foreach(RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
      {
        int lRT_Data_Sortie_Batiment_idx = lRT_Data_Sortie_Batiment.Index;
        foreach(COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Sortie_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
        {
          // Reset for each generation so shares never mix between generations.
          double Rat_Bes_Chauffage_Ch = 0;
          double Rat_Bes_Froid_Fr = 0;
          double Rat_Bes_Ecs_Ecs = 0;
          double Rat_Bes_Ch_Ecs = 0;


          // Calcul des répartitions des générateurs entre bâtiments
          foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
          {
            // A group counts only when its building matches. Example: a generation serving groups
            // 3 and 7 in building 1, with hourly ratios 0.2 and 0.3, gives Rat_Bes_Chauffage_Ch
            // 0.5 for building 1 and 0 for any other building.
            if(lRT_Data_Sortie_Batiment_idx == m_Dico_Gr_Bat[lIndexGroupe])
              Rat_Bes_Chauffage_Ch += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[lt][lIndexGroupe];
          }

          foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
          {
            if(lRT_Data_Sortie_Batiment_idx == m_Dico_Gr_Bat[lIndexGroupe])
              Rat_Bes_Froid_Fr += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[lt][lIndexGroupe];
          }

          foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
          {
            if(lRT_Data_Sortie_Batiment_idx == m_Dico_Gr_Bat[lIndexGroupe])
            {
              Rat_Bes_Ecs_Ecs += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[lt][lIndexGroupe];
            }
          }

          foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
          {
            if(lRT_Data_Sortie_Batiment_idx == m_Dico_Gr_Bat[lIndexGroupe])
              Rat_Bes_Ch_Ecs += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[lt][lIndexGroupe];
          }


          #region Besoins horraire BS
          // Solar loops are matched to the generation through O_List_BS, so only loops found on
          // this generation's assemblies receive the building's shares.
          foreach (var Data_Sortie_Boucle_Solaire_Collection in m_Data_Sortie_Boucle_Solaire_Collection)
          {
            if (lData_Sortie_Gestion_Regulation_Generation.O_List_BS.Contains(Data_Sortie_Boucle_Solaire_Collection.Index))
                m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(lRT_Data_Sortie_Batiment, Data_Sortie_Boucle_Solaire_Collection, Rat_Bes_Chauffage_Ch, Rat_Bes_Froid_Fr, Rat_Bes_Ecs_Ecs, Rat_Bes_Ch_Ecs);
          }
          #endregion

          // A generator belongs to the generation when its IdGeneration equals the generation's
          // Index; storage generators carry their assembly's IdGeneration.
          for (int index = 0; index < lNbGenerateur; index++)
          {
              if (m_RT_Data_Sortie_Generateur_Collection[index].IdGeneration == lData_Sortie_Gestion_Regulation_Generation.Index)
                  m_PostPro_RT_Calcul_Generateur.Attribution_Sorties_Generateur_Par_Batiment(m_RT_Data_Sortie_Generateur_Collection[index], m_Data_Generateur_Sortie_Collection[index], lRT_Data_Sortie_Batiment_idx, Rat_Bes_Chauffage_Ch, Rat_Bes_Froid_Fr, Rat_Bes_Ecs_Ecs, Rat_Bes_Ch_Ecs);
          }
        }

        // PCAD units serve hot water only: the building's hot-water share is summed from their
        // groups, and the three other shares are passed as 0.
        foreach (var data_Sortie_PCAD in m_Data_PCAD_Collection)
        {
            double Rat_Bes_Ecs_Ecs = 0;
          foreach (var lIndexGroupe in data_Sortie_PCAD.O_List_Gr_Ecs)
          {
            if (lRT_Data_Sortie_Batiment_idx == m_Dico_Gr_Bat[lIndexGroupe])
            {
              Rat_Bes_Ecs_Ecs += data_Sortie_PCAD.O_Rat_Bes_Gr_Ecs[lt][lIndexGroupe];
            }
          }

          foreach (var Data_Sortie_Boucle_Solaire_Collection in m_Data_Sortie_Boucle_Solaire_Collection)
          {
            if (data_Sortie_PCAD.O_List_BS.Contains(Data_Sortie_Boucle_Solaire_Collection.Index))
                  m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire(lRT_Data_Sortie_Batiment, Data_Sortie_Boucle_Solaire_Collection, 0, 0, Rat_Bes_Ecs_Ecs, 0);
          }
        }

        // Zone_C
        foreach(RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment.Data_Sortie_Zone_C_Collection)
        {
            // Groupe_C
            foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
            {
                // At group level, the share is the group's own entry rather than a sum over the
                // building; a group listed twice in a list is counted twice.
                foreach(COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Sortie_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
                {
                double Rat_Zone_Chauffage_Ch = 0;
                double Rat_Zone_Froid_Fr = 0;
                double Rat_Zone_Ecs_Ecs = 0;
                double Rat_Zone_Ch_Ecs = 0;


                // Calcul des répartitions des générateurs pour le groupe
                foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch)
                {
                  // Example: for group 7 with ratio 0.3 this hour, Rat_Zone_Chauffage_Ch is 0.3,
                  // and the generation's other groups add nothing.
                  if(lRT_Data_Sortie_Groupe_C.Index == lIndexGroupe)
                    Rat_Zone_Chauffage_Ch += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[lt][lIndexGroupe];
                }

                foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr)
                {
                  if(lRT_Data_Sortie_Groupe_C.Index == lIndexGroupe)
                    Rat_Zone_Froid_Fr += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[lt][lIndexGroupe];
                }

                foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS)
                {
                  if(lRT_Data_Sortie_Groupe_C.Index == lIndexGroupe)
                    Rat_Zone_Ecs_Ecs += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[lt][lIndexGroupe];
                }

                foreach(var lIndexGroupe in lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs)
                {
                  if(lRT_Data_Sortie_Groupe_C.Index == lIndexGroupe)
                    Rat_Zone_Ch_Ecs += lData_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[lt][lIndexGroupe];
                }

                    #region Besoins horraire BS
                  // Zone-level solar call. It runs once per group, so a zone with two groups on
                  // the same generation receives two calls this hour, one with each group's
                  // shares.
                  foreach (var Data_Sortie_Boucle_Solaire_Collection in m_Data_Sortie_Boucle_Solaire_Collection)
                  {
                    if (lData_Sortie_Gestion_Regulation_Generation.O_List_BS.Contains(Data_Sortie_Boucle_Solaire_Collection.Index))
                      m_PostPro_RT_Calcul_Boucle_Solaire.Post_Traitement_Horaire_Zone(lRT_Data_Sortie_Zone_C, Data_Sortie_Boucle_Solaire_Collection, Rat_Zone_Chauffage_Ch, Rat_Zone_Froid_Fr, Rat_Zone_Ecs_Ecs, Rat_Zone_Ch_Ecs);
                  }
                #endregion

                for (int index = 0; index < lNbGenerateur; index++)
                {
                  // Wood attribution by zone creates a fresh calculator for every call instead of
                  // using m_PostPro_RT_Calcul_Generateur, and takes the zone index from the zone
                  // record.
                  if(m_RT_Data_Sortie_Generateur_Collection[index].IdGeneration == lData_Sortie_Gestion_Regulation_Generation.Index)
                    new PostPro_RT_Calcul_Generateur().Attribution_Sorties_Generateur_BOIS_Par_Zone(lRT_Data_Sortie_Zone_C, m_RT_Data_Sortie_Generateur_Collection[index], m_Data_Generateur_Sortie_Collection[index], lRT_Data_Sortie_Zone_C.Index, Rat_Zone_Chauffage_Ch, Rat_Zone_Froid_Fr, Rat_Zone_Ecs_Ecs, Rat_Zone_Ch_Ecs);
                }
                }
            }
        }
      }
    }

    /// <summary>
    /// Runs once, when the Cadenceur finalizes, in five steps. First, cogeneration fuel per
    /// building and the total O_SREF. Second, final processing of each generator, which needs that
    /// total. Third, per-generation building lists, annual sums and usage ratios. Fourth, Cep_ncr
    /// per building. Fifth, wood consumption per building by fuel type and appliance, filtered by
    /// the building lists from the third step.
    /// </summary>
    private void Post_Traitement_Final(object Sender, EventArgs e, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
    {
      // Sum of O_SREF over all output buildings; it is complete before the generator loop further
      // down uses it.
      double aSREFTot = 0;

      // Consommations de combustible des cogénérations par bâtiment
      foreach(var lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
      {
        aSREFTot += lRT_Data_Sortie_Batiment.O_SREF;
        foreach(var lRT_Data_Sortie_Generateur in m_RT_Data_Sortie_Generateur_Collection)
        {
          // Only cogeneration generators contribute fuel. When a generator has an entry for this
          // building, its heating and hot-water fuel is divided by 1000 times the building's
          // O_SREF and added.
          if(RT_Oui_Non.Oui == lRT_Data_Sortie_Generateur.Is_Cogeneration)
          {
            if (lRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat.ContainsKey(lRT_Data_Sortie_Batiment.Index))
              lRT_Data_Sortie_Batiment.O_Cef_Ch_comb_bat += lRT_Data_Sortie_Generateur.O_Cef_Ch_comb_coge_bat[lRT_Data_Sortie_Batiment.Index] / (1000 * lRT_Data_Sortie_Batiment.O_SREF);

            if (lRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat.ContainsKey(lRT_Data_Sortie_Batiment.Index))
              lRT_Data_Sortie_Batiment.O_Cef_ECS_comb_bat += lRT_Data_Sortie_Generateur.O_Cef_ECS_comb_coge_bat[lRT_Data_Sortie_Batiment.Index] / (1000 * lRT_Data_Sortie_Batiment.O_SREF);

            // Recomputed after each cogeneration generator, so once the loop ends it holds the
            // building's full heating plus hot-water cogeneration fuel.
            lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel = lRT_Data_Sortie_Batiment.O_Cef_Ch_comb_bat + lRT_Data_Sortie_Batiment.O_Cef_ECS_comb_bat;

            // Overwritten by every cogeneration generator, so the last one in list order decides.
            // It is false only when that generator's wood type is Resineux.
            lRT_Data_Sortie_Batiment.m_IsProdCogeEnr = RT_TypesCombustiblesBois.Resineux == lRT_Data_Sortie_Generateur.TypeCombustibleBois ? false : true;
            // Ratio in percent. Example: fuel 20, AC production 10 and total production 30 give
            // 100 * (20 + 10) / (20 + 30) = 60. It is skipped when neither production nor fuel is
            // positive.
            if(lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_annuel > 0 || lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel > 0) { lRT_Data_Sortie_Batiment.O_TAC_Global_coge_annuel = 100 * (lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel + lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_AC_annuel) / (lRT_Data_Sortie_Batiment.O_Cef_comb_tot_coge_annuel + lRT_Data_Sortie_Batiment.O_Eef_Prod_Coge_annuel); }
          }
        }
      }

      // Every generator, storage and PCAD generators included, is finalized with the project-wide
      // O_SREF total and the building list.
      foreach(var lRT_Data_Sortie_Generateur in m_RT_Data_Sortie_Generateur_Collection)
      {
        if(lRT_Data_Sortie_Generateur.IsChaudiereGaz)
        {
          _combustibleGaz = lRT_Data_Sortie_Generateur.Combustible_Gaz;
        }

        m_PostPro_RT_Calcul_Generateur.Post_Traitement_Final(lRT_Data_Sortie_Generateur, aSREFTot, m_RT_Data_Sortie_Batiment_C_Collection);
      }

      // variables locales
      var Dic_Generation_Bat = new Dictionary<int, List<int>>();

      // Per-generation sums of the annual Cef of the groups each generation serves, keyed by
      // generation Index, for heating, cooling and hot water.
      var Tdgr_Ch_sum = new Dictionary<int, double>();
      var Tdgr_Fr_sum = new Dictionary<int, double>();
      var Tdgr_Ecs_sum = new Dictionary<int, double>();


      // For each generation, visits every group of every building once to build the list of
      // buildings served and the three annual sums.
      foreach(var lData_Sortie_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
      {
        var ldat = new List<int>();
        double Tdgr_Gr_Ch_sum = 0;
        double Tdgr_Gr_Ecs_sum = 0;
        double Tdgr_Gr_Fr_sum = 0;

        // Reset for each building; it makes a building enter ldat at most once for this
        // generation, even when several groups or usages match.
        bool connect_b;
        foreach(var lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Collection)
        {
          connect_b = false;

          foreach(var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
          {
            foreach(var lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
            {
              // IndexOf returns -1 when the group is not served for heating; combined heating and
              // hot-water groups are not examined in this pass.
              bool is_Gr_Ch = lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1;
              if(is_Gr_Ch)
              {
                if(!connect_b)
                {
                  ldat.Add(lRT_Data_Sortie_Batiment_C.Index);
                  connect_b = true;
                }
                Tdgr_Gr_Ch_sum += lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel;
              }

              bool is_Gr_ECS = lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1;
              if(is_Gr_ECS)
              {
                if(!connect_b)
                {
                  ldat.Add(lRT_Data_Sortie_Batiment_C.Index);
                  connect_b = true;
                }
                Tdgr_Gr_Ecs_sum += lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel;
              }

              bool is_Gr_Fr = lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1;
              if(is_Gr_Fr)
              {
                if(!connect_b)
                {
                  ldat.Add(lRT_Data_Sortie_Batiment_C.Index);
                  connect_b = true;
                }
                Tdgr_Gr_Fr_sum += lRT_Data_Sortie_Groupe_C.O_Cef_fr_annuel;
              }
            }
          }
        }

        // Indexer assignment overwrites any earlier entry with the same generation Index.
        Dic_Generation_Bat[lData_Sortie_Gestion_Regulation_Generation.Index] = ldat;
        Tdgr_Ch_sum[lData_Sortie_Gestion_Regulation_Generation.Index] = Tdgr_Gr_Ch_sum;
        Tdgr_Ecs_sum[lData_Sortie_Gestion_Regulation_Generation.Index] = Tdgr_Gr_Ecs_sum;
        Tdgr_Fr_sum[lData_Sortie_Gestion_Regulation_Generation.Index] = Tdgr_Gr_Fr_sum;

        // Both ratios share one denominator that includes cooling, but the zero test leaves
        // cooling out, so a cooling-only generation gets 0 for both. Example: heating 60, hot
        // water 30 and cooling 10 give ratioCH_generation 0.6 and ratioECS_generation 0.3.
        if(Tdgr_Gr_Ch_sum + Tdgr_Gr_Ecs_sum == 0)
        {
          lData_Sortie_Gestion_Regulation_Generation.ratioCH_generation = 0;
        }
        else
        {
          lData_Sortie_Gestion_Regulation_Generation.ratioCH_generation = Tdgr_Gr_Ch_sum / (Tdgr_Gr_Ch_sum + Tdgr_Gr_Ecs_sum + Tdgr_Gr_Fr_sum);
        }

        if(Tdgr_Gr_Ch_sum + Tdgr_Gr_Ecs_sum == 0)
        {
          lData_Sortie_Gestion_Regulation_Generation.ratioECS_generation = 0;
        }
        else
        {
          lData_Sortie_Gestion_Regulation_Generation.ratioECS_generation = Tdgr_Gr_Ecs_sum / (Tdgr_Gr_Ch_sum + Tdgr_Gr_Ecs_sum + Tdgr_Gr_Fr_sum);
        }

      }

      // Calcul Cep,nr Batiment
      foreach(var lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Collection)
      {
        // Area-weighted furniture electricity: each zone's annual value is multiplied by its
        // O_SREF and summed here, then divided by the building's O_SREF after the zone loop.
        double Cef_elec_cons_mobilier_RE2020 = 0;

        double Cef_reseau_ch = 0;
        double Cef_reseau_ecs = 0;

        foreach(var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
        {
          double Cef_tot_ch = 0;
          double lCef_tot_ecs = 0;


          foreach(var lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
          {


            foreach(var lData_Sortie_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
            {
              bool is_contain = lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1;
              if(is_contain)
              {
                foreach(var lGenerateurSortie in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                {
                  Cef_tot_ch += lGenerateurSortie.O_Q_fou_Ch.Sum() * lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel / Tdgr_Ch_sum[lData_Sortie_Gestion_Regulation_Generation.Index];
                }

                foreach(COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lDataSortieAssemblageBallonAS in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                {
                  Cef_tot_ch += lDataSortieAssemblageBallonAS.Data_Sortie_Generateur.O_Q_fou_Ch.Sum() * lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel / Tdgr_Ch_sum[lData_Sortie_Gestion_Regulation_Generation.Index];
                }

                foreach(COMETH_Data_Sortie_Assemblage_Ballon_Autre lDSABa in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                {
                  foreach(COMETH_Data_Sortie_Generateur lGenerateurBallonSortie in lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                  {
                    Cef_tot_ch += lGenerateurBallonSortie.O_Q_fou_Ch.Sum() * lRT_Data_Sortie_Groupe_C.O_Cef_ch_annuel / Tdgr_Ch_sum[lData_Sortie_Gestion_Regulation_Generation.Index];
                  }
                }
              }

              bool is_contain_Ecs = lData_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS.IndexOf(lRT_Data_Sortie_Groupe_C.Index) != -1;
              if(is_contain_Ecs)
              {
                foreach(var lGenerateurSortie in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                {
                  lCef_tot_ecs += lGenerateurSortie.O_Q_fou_Ecs.Sum() * lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel / Tdgr_Ecs_sum[lData_Sortie_Gestion_Regulation_Generation.Index];
                }

                foreach(COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lDataSortieAssemblageBallonAS in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
                {
                  foreach (COMETH_Data_Sortie_Generateur lDataSortieGenerateurMultiple in lDataSortieAssemblageBallonAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                  {
                        lCef_tot_ecs += lDataSortieGenerateurMultiple.O_Q_fou_Ecs.Sum() * lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel / Tdgr_Ecs_sum[lData_Sortie_Gestion_Regulation_Generation.Index];
                    }
                }

                foreach(COMETH_Data_Sortie_Assemblage_Ballon_Autre lDSABa in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
                {
                  foreach(COMETH_Data_Sortie_Generateur lGenerateurBallonSortie in lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                  {
                    lCef_tot_ecs += lGenerateurBallonSortie.O_Q_fou_Ecs.Sum() * lRT_Data_Sortie_Groupe_C.O_Cef_ecs_annuel / Tdgr_Ecs_sum[lData_Sortie_Gestion_Regulation_Generation.Index];
                  }
                }

              }
            }
          }



          Cef_reseau_ch += Cef_tot_ch;
          Cef_reseau_ecs += lCef_tot_ecs;

          // cascade surfacique
          Cef_elec_cons_mobilier_RE2020 += lRT_Data_Sortie_Zone_C.O_Cef_elec_cons_mobilier_annuel * lRT_Data_Sortie_Zone_C.O_SREF;
        }


        // Example: zones with O_SREF 100 and 50, at values 10 and 4, give (1000 + 200) / 150 = 8
        // for a building O_SREF of 150.
        Cef_elec_cons_mobilier_RE2020 /= lRT_Data_Sortie_Batiment_C.O_SREF;

        // Gas, fuel oil and wood use the non-renewable coefficients. Heating and hot-water network
        // imports are first reduced by the renewable share O_RatENR_rdch, then use the heating
        // network's total coefficient; cooling network imports use that same coefficient with no
        // reduction. For electricity, imports plus PV and cogeneration AC production, minus
        // furniture consumption net of its imported part, are multiplied by the non-renewable
        // electricity coefficient.
        lRT_Data_Sortie_Batiment_C.Cep_ncr = lRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Gaz_Naturel)
          + lRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Fioul)
          + lRT_Data_Sortie_Batiment_C.O_Cef_bois_imp_annuel * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Bois)
          + lRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel * (1 - lRT_Data_Sortie_Batiment_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_chaleur)
          + lRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel * (1 - lRT_Data_Sortie_Batiment_C.O_RatENR_rdch) * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_chaleur)
          + lRT_Data_Sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel * RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Reseau_de_chaleur)
          + (lRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_annuel + (lRT_Data_Sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel + lRT_Data_Sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel) - (Cef_elec_cons_mobilier_RE2020 - lRT_Data_Sortie_Batiment_C.O_Cef_imp_mobilier_annuel)) * RT_Coefficients_EP.m_Coef_EP_nr(E_Id_En_Gen.Electricite);
      }

      // Consommations de bois importées par bâtiment, par type de combustible et de générateur
      foreach(var lRT_Data_Sortie_Batiment in m_RT_Data_Sortie_Batiment_C_Collection)
      {
        // indices : 0 granulés chaudière, 1 bûches chaudière, 2 plaquettes chaudière, 3 granulés poêle, 4 bûches poêle, 5 plaquettes poêle
        double[] lCef_bois_ch = new double[6];
        double[] lCef_bois_ecs = new double[6];
        // Same divisor as the cogeneration fuel above: 1000 times the building's O_SREF.
        double lDiviseur = 1000 * lRT_Data_Sortie_Batiment.O_SREF;

        foreach(var lData_Sortie_Gestion_Regulation_Generation in m_Data_Gestion_Regulation_Generation_Sortie_Collection)
        {
          List<int> lBatiments;
          // Only generations that serve this building through heating, hot-water or cooling
          // groups, as recorded in Dic_Generation_Bat, add their wood consumption. Each
          // generator's whole consumption is added to every building the generation serves.
          if(!Dic_Generation_Bat.TryGetValue(lData_Sortie_Gestion_Regulation_Generation.Index, out lBatiments) || !lBatiments.Contains(lRT_Data_Sortie_Batiment.Index))
            continue;

          foreach(var lGenerateurSortie in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
          {
            // Direct generators count once.
            Cumul_Cef_Bois(lGenerateurSortie, 1, lDiviseur, lCef_bois_ch, lCef_bois_ecs);
          }

          foreach(COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lDSABaAS in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
          {
            foreach(COMETH_Data_Sortie_Generateur lGenerateurBallonSortie in lDSABaAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
            {
              // Storage generators are multiplied by their assembly's nb_assembl.
              Cumul_Cef_Bois(lGenerateurBallonSortie, lDSABaAS.nb_assembl, lDiviseur, lCef_bois_ch, lCef_bois_ecs);
            }
          }

          foreach(COMETH_Data_Sortie_Assemblage_Ballon_Autre lDSABa in lData_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
          {
            foreach(COMETH_Data_Sortie_Generateur lGenerateurBallonSortie in lDSABa.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
            {
              Cumul_Cef_Bois(lGenerateurBallonSortie, lDSABa.nb_assembl, lDiviseur, lCef_bois_ch, lCef_bois_ecs);
            }
          }
        }

        // Results overwrite the building's fields, so a building served by no wood generator gets
        // zeros.
        lRT_Data_Sortie_Batiment.O_Cef_boisgranchaud_imp_ch_annuel = lCef_bois_ch[0];
        lRT_Data_Sortie_Batiment.O_Cef_boisbuchchaud_imp_ch_annuel = lCef_bois_ch[1];
        lRT_Data_Sortie_Batiment.O_Cef_boisplaqchaud_imp_ch_annuel = lCef_bois_ch[2];
        lRT_Data_Sortie_Batiment.O_Cef_boisgranpoel_imp_ch_annuel = lCef_bois_ch[3];
        lRT_Data_Sortie_Batiment.O_Cef_boisbuchpoel_imp_ch_annuel = lCef_bois_ch[4];
        lRT_Data_Sortie_Batiment.O_Cef_boisplaqpoel_imp_ch_annuel = lCef_bois_ch[5];
        lRT_Data_Sortie_Batiment.O_Cef_boisgranchaud_imp_ecs_annuel = lCef_bois_ecs[0];
        lRT_Data_Sortie_Batiment.O_Cef_boisbuchchaud_imp_ecs_annuel = lCef_bois_ecs[1];
        lRT_Data_Sortie_Batiment.O_Cef_boisplaqchaud_imp_ecs_annuel = lCef_bois_ecs[2];
        lRT_Data_Sortie_Batiment.O_Cef_boisgranpoel_imp_ecs_annuel = lCef_bois_ecs[3];
        lRT_Data_Sortie_Batiment.O_Cef_boisbuchpoel_imp_ecs_annuel = lCef_bois_ecs[4];
        lRT_Data_Sortie_Batiment.O_Cef_boisplaqpoel_imp_ecs_annuel = lCef_bois_ecs[5];
      }
    }

    /// <summary>
    /// Adds one generator's yearly wood consumption for heating and hot water into the six-slot
    /// arrays. The total is scaled by aNb_assembl and divided by aDiviseur, then placed at the slot
    /// given by the generator's wood type and appliance kind.
    /// </summary>
    private static void Cumul_Cef_Bois(COMETH_Data_Sortie_Generateur aGenerateur, double aNb_assembl, double aDiviseur, double[] aCef_bois_ch, double[] aCef_bois_ecs)
    {
      double lCef_ch = 0;
      double lCef_ecs = 0;
      // Sums a fixed 8760 hourly steps of O_Q_Cef, reading the wood column for each function.
      for(int lt = 0; lt < 8760; lt++)
      {
        lCef_ch += aGenerateur.O_Q_Cef[lt][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
        lCef_ecs += aGenerateur.O_Q_Cef[lt][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];
      }
      // Example: a heating sum of 5000 with aNb_assembl 2 and aDiviseur 100000 (O_SREF 100) gives
      // 0.1.
      lCef_ch = lCef_ch * aNb_assembl / aDiviseur;
      lCef_ecs = lCef_ecs * aNb_assembl / aDiviseur;

      int lIndex;
      // Granules, Buches and Plaquettes map to slots 0, 1 and 2.
      switch(aGenerateur.TypeCombustibleBois)
      {
        case RT_TypesCombustiblesBois.Granules:
          lIndex = 0;
          break;
        case RT_TypesCombustiblesBois.Buches:
          lIndex = 1;
          break;
        case RT_TypesCombustiblesBois.Plaquettes:
          lIndex = 2;
          break;
        default:
          // Any other wood type contributes nothing, because the method returns before adding.
          return;
      }

      // Stove generators shift to slots 3 to 5. Example: Buches in a stove gives 1 + 3 = 4.
      if(aGenerateur.Is_Generateur_Poel)
        lIndex += 3;

      aCef_bois_ch[lIndex] += lCef_ch;
      aCef_bois_ecs[lIndex] += lCef_ecs;
    }
    #endregion
  }
}
