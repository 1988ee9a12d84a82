/*
 * Turns the simulation engine's project output into regulatory output for one project, sending it
 * to a post-processor chosen by calculation mode. Creation_Data_Sortie builds the output object
 * and, when a sensitivity study applies, its sensitivity collection. Run copies site data from the
 * engine facade, then dispatches first on Simu.Mode and then on Mode_Calcul_RT. The D, B, ERef and
 * E paths are single calls. The Th-C path instead collects the generation regulation and PCAD
 * outputs into lists shared by the C and Gen helpers, initialises both, steps through the hours
 * with Post_Traitement and then clears them. Most paths then pass their building results to the
 * sensitivity post-processor when a study is requested.
 */
using System.Collections.Generic;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PostProcessing;

internal class PostPro_RT : COMETH_Objet
{
    public RT_Data_Sortie_Projet DataSortieProjet { get; private set; }

    /// <summary>
    /// Each helper is created once in the constructor, and the same instance serves every Run call
    /// on this object. The Th-C paths call Clear on the C and Gen helpers after each use.
    /// </summary>
    internal  PostPro_RT_C m_PostPro_RT_C;
    internal PostPro_RT_B m_PostPro_RT_B;
    internal Postpro_RT_Sensibilite m_Postpro_RT_Sensibilite;
    internal PostPro_RT_ERef m_PostPro_RT_ERef;
    internal PostPro_RT_E m_PostPro_RT_E;
    internal PostPro_RT_Gen m_PostPro_RT_Gen;
    internal PostPro_RT_D m_PostPro_RT_D;

    /// <summary>
    /// Both lists are rebuilt as new lists on each Th-C run. They are assigned by reference to the
    /// C and Gen helpers, so both helpers work on the same list objects.
    /// </summary>
    internal List<COMETH_Data_Sortie_Gestion_Regulation_Generation> m_Data_Gestion_Regulation_Generation_Sortie_Collection;
    internal List<COMETH_Data_Sortie_PCAD> m_Data_PCAD_Collection;

    /// <summary>
    /// Starts empty. The Th-C paths replace it with the C helper's dictionary after that helper's
    /// Initialisation and hand the same instance to Gen.
    /// </summary>
    internal Dictionary<int, List<int>> generationEtBatimentsConnectes = new Dictionary<int, List<int>>();

    private PostPro_RT_GA m_PostPro_RT_GA = new PostPro_RT_GA();
    internal PostPro_RT_GA PostPro_RT_GA { get => m_PostPro_RT_GA; set => m_PostPro_RT_GA = value; }

    public  PostPro_RT()
    {
        m_PostPro_RT_C = new PostPro_RT_C();
        m_PostPro_RT_B = new PostPro_RT_B();
        m_Postpro_RT_Sensibilite = new Postpro_RT_Sensibilite();
        m_PostPro_RT_ERef = new PostPro_RT_ERef();
        m_PostPro_RT_E = new PostPro_RT_E();
        m_PostPro_RT_Gen = new PostPro_RT_Gen();
        // Only the D helper is given a reference to this instance when it is built.
        m_PostPro_RT_D = new PostPro_RT_D(this);
    }


    /// <summary>
    /// Steps the Cadenceur from Init until EOF, calling Get_Heure_Suivante each time round. The
    /// Th-C paths keep this call between the Initialisation and the Clear of the C and Gen helpers.
    /// </summary>
    public void Post_Traitement()
    {
        RE2020.Core.COMETH_Status.Status.Declenche_Status("Post-traitement des données de sortie");
        Cadenceur.Init();

        // If EOF is already true right after Init, the loop body never runs and Get_Heure_Suivante
        // is not called.
        while (!Cadenceur.EOF)
        {
            Cadenceur.Get_Heure_Suivante();
        }
    }


    /// <summary>
    /// Each call replaces DataSortieProjet with a new object and returns it. Run reads its
    /// sensitivity collection from the output object it is given.
    /// </summary>
    public RT_Data_Sortie_Projet Creation_Data_Sortie(RT_Data_Projet aRT_Data_Projet)
    {
        DataSortieProjet = new RT_Data_Sortie_Projet();
        DataSortieProjet.Index = aRT_Data_Projet.Index;
        DataSortieProjet.Name = aRT_Data_Projet.Name;
        // Departement is cast to int before it is stored in the output.
        DataSortieProjet.Departement = (int)aRT_Data_Projet.Simu.Departement;
        DataSortieProjet.Version = aRT_Data_Projet.Version;


        // Th_DBC forces the sensitivity collection to be created even when the option is
        // Sans_Etude_Sensibilite. In that case Run still skips the sensitivity step, because its
        // checks test only the option.
        if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite ||
            aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_DBC)
        {
            // Création du vecteur de sortie de post traitement des scénarios de sensibilité
            // Si calcul Th-DBC, on a forcément une étude de sensibilité: Th-C et Th-D
            DataSortieProjet.Data_Sortie_Sensibilite_Batiment_Collection = m_Postpro_RT_Sensibilite.Creation_Data_Sortie_Sensibilite(aRT_Data_Projet);
        }

        return DataSortieProjet;
    }

    /// <summary>
    /// Dispatches on Simu.Mode first. Th_DBC and Th_D_et_C each handle only some Mode_Calcul_RT
    /// values. Any other Mode value falls through to a dispatch on Mode_Calcul_RT alone, which
    /// throws when no branch matches.
    /// </summary>
    public void Run(RT_Data_Projet aRT_Data_Projet, 
        RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, 
        COMETH_Facade lCOMETH_Facade,
        COMETH_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection)
    {
        // Transcrit les données de sortie du calcul en sortie de la Reglementation Thermique

        COMETH_Data_Sortie_Projet lCOMETH_Data_Sortie_Projet = lCOMETH_Facade.Data_Sortie_Projet;

        // Site data is copied before the dispatch, so the output carries it whichever branch runs.
        aRT_Data_Sortie_Projet.Altitude = lCOMETH_Data_Sortie_Projet.Altitude;
        aRT_Data_Sortie_Projet.Zone_Climatique_Ete = lCOMETH_Data_Sortie_Projet.Zone_Climatique_Ete;
        aRT_Data_Sortie_Projet.Zone_Climatique_Hiver = lCOMETH_Data_Sortie_Projet.Zone_Climatique_Hiver;


        // Within Th_DBC, only DB/DC, B and C are handled. Any other Mode_Calcul_RT value leaves
        // this block without post-processing and without an exception.
        if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_DBC)
        {
            if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB ||
                aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
            {
                // The output object is passed by ref, so D may replace it. The sensitivity call
                // below then reads the replaced object's collections. Run's own parameter is not
                // ref, so Run's caller keeps its original reference.
                m_PostPro_RT_D.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, ref aRT_Data_Sortie_Projet, aRT_Data_Projet.Simu.Mode_Calcul_RT);

                // The sensitivity step runs on the D building results, and only when a sensitivity
                // option is selected.
                if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                         aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
                }
            }
            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B)
            {
                // B fills the B building collection, which is then the input to the sensitivity
                // step.
                m_PostPro_RT_B.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet);
                if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
                }
            }

            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                // Extracts the regulation output of each generation, in the order of the engine's
                // generation collection, into a new list.
                m_Data_Gestion_Regulation_Generation_Sortie_Collection = new List<COMETH_Data_Sortie_Gestion_Regulation_Generation>();
                foreach (COMETH_Data_Sortie_Generation aCOMETH_Data_Sortie_Generation in lCOMETH_Data_Sortie_Projet.Data_Sortie_Generation_Collection)
                {
                    m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(aCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation);
                }

                // The PCAD outputs are copied into a new list, so the helpers do not hold the
                // engine's collection itself.
                m_Data_PCAD_Collection = new List<COMETH_Data_Sortie_PCAD>();
                foreach (COMETH_Data_Sortie_PCAD aCOMETH_Data_Sortie_PCAD in lCOMETH_Data_Sortie_Projet.Data_Sortie_PCAD_Collection)
                {
                    m_Data_PCAD_Collection.Add(aCOMETH_Data_Sortie_PCAD);
                }

                // The lists must be assigned before Initialisation, because Initialisation is the
                // next call on this helper.
                m_PostPro_RT_C.m_Data_Gestion_Regulation_Generation_Sortie_Collection = m_Data_Gestion_Regulation_Generation_Sortie_Collection;
                m_PostPro_RT_C.m_Data_PCAD_Collection = m_Data_PCAD_Collection;

                m_PostPro_RT_C.Initialisation(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet);
                // Read after C's Initialisation and passed to Gen before Gen's Initialisation, so
                // the C helper must be initialised first.
                generationEtBatimentsConnectes = m_PostPro_RT_C.generationEtBatimentsConnectes;

                m_PostPro_RT_Gen.m_Data_Gestion_Regulation_Generation_Sortie_Collection = m_Data_Gestion_Regulation_Generation_Sortie_Collection;
                m_PostPro_RT_Gen.m_Data_PCAD_Collection = m_Data_PCAD_Collection;
                m_PostPro_RT_Gen.generationEtBatimentsConnectes = generationEtBatimentsConnectes;
                // Gen receives the same two lists and the same dictionary as C, plus the facade
                // and the ventilation collection.
                m_PostPro_RT_Gen.Initialisation(aRT_Data_Projet.Simu, aRT_Data_Sortie_Projet, lCOMETH_Facade, Ventilation_Mecanique_Collection);

                // Runs the hourly stepping while both helpers are initialised. The Clear calls
                // come only afterwards.
                Post_Traitement();
                m_PostPro_RT_Gen.Clear();
                m_PostPro_RT_C.Clear();

                if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {
                    // Reads the C building collection after the stepping and clearing above.
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
                }

            }




        }

        else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_D_et_C)
        {

            // Th_D_et_C handles only DB/DC and C. Th_B and every other value end this block with
            // no post-processing and no exception.
            if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB ||
                aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
            {
                // Same D call as in Th_DBC, including the possible replacement of the output
                // object through ref.
                m_PostPro_RT_D.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, ref aRT_Data_Sortie_Projet, aRT_Data_Projet.Simu.Mode_Calcul_RT);

                if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                         aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
                }
            }

            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                // Same Th-C sequence as in the Th_DBC branch: build the lists, initialise C and
                // then Gen, step, clear, and run the sensitivity step.
                m_Data_Gestion_Regulation_Generation_Sortie_Collection = new List<COMETH_Data_Sortie_Gestion_Regulation_Generation>();
                foreach (COMETH_Data_Sortie_Generation aCOMETH_Data_Sortie_Generation in lCOMETH_Data_Sortie_Projet.Data_Sortie_Generation_Collection)
                {
                    m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(aCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation);
                }

                m_Data_PCAD_Collection = new List<COMETH_Data_Sortie_PCAD>();
                foreach (COMETH_Data_Sortie_PCAD aCOMETH_Data_Sortie_PCAD in lCOMETH_Data_Sortie_Projet.Data_Sortie_PCAD_Collection)
                {
                    m_Data_PCAD_Collection.Add(aCOMETH_Data_Sortie_PCAD);
                }

                m_PostPro_RT_C.m_Data_Gestion_Regulation_Generation_Sortie_Collection = m_Data_Gestion_Regulation_Generation_Sortie_Collection;
                m_PostPro_RT_C.m_Data_PCAD_Collection = m_Data_PCAD_Collection;

                m_PostPro_RT_C.Initialisation(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet);
                generationEtBatimentsConnectes = m_PostPro_RT_C.generationEtBatimentsConnectes;

                m_PostPro_RT_Gen.m_Data_Gestion_Regulation_Generation_Sortie_Collection = m_Data_Gestion_Regulation_Generation_Sortie_Collection;
                m_PostPro_RT_Gen.m_Data_PCAD_Collection = m_Data_PCAD_Collection;
                m_PostPro_RT_Gen.generationEtBatimentsConnectes = generationEtBatimentsConnectes;
                m_PostPro_RT_Gen.Initialisation(aRT_Data_Projet.Simu, aRT_Data_Sortie_Projet, lCOMETH_Facade, Ventilation_Mecanique_Collection);

                Post_Traitement();
                m_PostPro_RT_Gen.Clear();
                m_PostPro_RT_C.Clear();

                if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                {
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
                }

            }


        }
        else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B)
        {
            // This branch is reached only when Simu.Mode is neither Th_DBC nor Th_D_et_C.
            m_PostPro_RT_B.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet);
            if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
        }

        else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
        {
            // Standalone Th-C path, with the same order of steps as the combined-mode Th-C
            // branches.
            m_Data_Gestion_Regulation_Generation_Sortie_Collection = new List<COMETH_Data_Sortie_Gestion_Regulation_Generation>();
            foreach (COMETH_Data_Sortie_Generation aCOMETH_Data_Sortie_Generation in lCOMETH_Data_Sortie_Projet.Data_Sortie_Generation_Collection)
            {
                m_Data_Gestion_Regulation_Generation_Sortie_Collection.Add(aCOMETH_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation);
            }

            m_Data_PCAD_Collection = new List<COMETH_Data_Sortie_PCAD>();
            foreach (COMETH_Data_Sortie_PCAD aCOMETH_Data_Sortie_PCAD in lCOMETH_Data_Sortie_Projet.Data_Sortie_PCAD_Collection)
            {
                m_Data_PCAD_Collection.Add(aCOMETH_Data_Sortie_PCAD);
            }

            m_PostPro_RT_C.m_Data_Gestion_Regulation_Generation_Sortie_Collection = m_Data_Gestion_Regulation_Generation_Sortie_Collection;
            m_PostPro_RT_C.m_Data_PCAD_Collection = m_Data_PCAD_Collection;

            m_PostPro_RT_C.Initialisation(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet);
            generationEtBatimentsConnectes = m_PostPro_RT_C.generationEtBatimentsConnectes;

            m_PostPro_RT_Gen.m_Data_Gestion_Regulation_Generation_Sortie_Collection = m_Data_Gestion_Regulation_Generation_Sortie_Collection;
            m_PostPro_RT_Gen.m_Data_PCAD_Collection = m_Data_PCAD_Collection;
            m_PostPro_RT_Gen.generationEtBatimentsConnectes = generationEtBatimentsConnectes;
            m_PostPro_RT_Gen.Initialisation(aRT_Data_Projet.Simu, aRT_Data_Sortie_Projet, lCOMETH_Facade, Ventilation_Mecanique_Collection);

            Post_Traitement();
            m_PostPro_RT_Gen.Clear();
            m_PostPro_RT_C.Clear();

            if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
        }


        else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)

        {
            // ERef has no sensitivity step, even when a sensitivity option is set.
            m_PostPro_RT_ERef.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet);
        }

        else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB ||
                 aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
        {
            // E receives the E building collection directly rather than the whole output object.
            // It also receives the mode, which is either Th_EB or Th_EC.
            m_PostPro_RT_E.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, aRT_Data_Projet.Simu.Mode_Calcul_RT);

            if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                                                aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
        }


        else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB ||
                 aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
        {

            // Standalone D path for DB/DC. The output object may be replaced through ref, as in
            // the combined modes.
            m_PostPro_RT_D.Run(aRT_Data_Projet, lCOMETH_Data_Sortie_Projet, ref aRT_Data_Sortie_Projet, aRT_Data_Projet.Simu.Mode_Calcul_RT);

            if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                     aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
        }

        else
        {
            // Thrown only when Simu.Mode is neither combined mode and Mode_Calcul_RT is none of B,
            // C, ERef, EB, EC, DB or DC.
            throw new InputDataException("Mode de calcul non supporté");
        }

        // Reached by every path that does not throw, including the combined-mode submodes that do
        // no post-processing.
        RE2020.Core.COMETH_Status.Status.Declenche_Status("Fin du post-traitement.");
    }
}
