/*
 * Post-processes the engine's raw zone and group outputs into per-group discomfort results
 * (degree-hours, hours of discomfort and PPD fields) for the Th_DB and Th_DC calculation modes,
 * plus a regulatory degree-hour ceiling per group. On the first Run it builds an output tree of
 * buildings, zones and groups that mirrors the project, along with flat zone and group lists. Each
 * Run then pairs every flat entry with the raw engine output of the same Index in position-aligned
 * arrays and sets reference surfaces. While the shared PostPro_RT post-processing runs, it listens
 * to Cadenceur.OnFinalization. A provisional group list kept on the project output holds Th_DB and
 * Th_DC results side by side, so separate runs in each mode add up. The arrays and the flat group
 * list are only valid between the subscription and the cleanup at the end of Run.
 */
using System.Collections.Generic;
using System;
using RE2020.Core.Engine;
using RE2020.Core;

namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Holds its state in fields between Run and the finalization handler, so one instance should
    /// serve one Run at a time; Run fills the aligned arrays before subscribing and releases them
    /// after unsubscribing.
    /// </summary>
    class PostPro_RT_D : COMETH_Objet
    {
        /// <summary>
        /// After Run aliases it, this refers to the very list stored on the project output as its
        /// provisional group collection, so entries added or changed here appear there too; each
        /// entry keeps both Th_DB and Th_DC result fields.
        /// </summary>
        List<RT_Data_Sortie_Groupe_D> Liste_groupe_D_provisoire;


        #region Spécification module de post traitement WS2020

        /// <summary>
        /// Ce module permet calcule le nombre de degrés-heures d'inconfort selon le mode Th-DC
        /// </summary>
        #endregion


        //************************************
        // Pour le stockage des résultats

        /// <summary>
        /// Mode de calcul courant
        /// </summary>
        private E_Mode_de_calcul m_Mode_Calcul;

        /// <summary>
        /// Résultats affinés pour le projet
        /// </summary>
        private RT_Data_Sortie_Projet m_RT_Data_Sortie_Projet;

        /// <summary>
        /// Pointeur de référence sur les données de sortie brutes en entrée des lois T° (groupes)
        /// </summary>
        private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;

        /// <summary>
        /// Pointeur de référence sur les données de sortie brutes en entrée des lois T° (zones)
        /// </summary>
        private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;

        /// <summary>
        /// Liste des données de sortie affinées pour les zones
        /// </summary>
        private List<RT_Data_Sortie_Zone_D> m_RT_Data_Sortie_Zone_D_Global_Collection;

        /// <summary>
        /// Liste des données de sortie affinées pour les groupes
        /// </summary>
        private List<RT_Data_Sortie_Groupe_D> m_RT_Data_Sortie_Groupe_D_Global_Collection;

        private List<RT_Data_Sortie_Groupe_D> m_RT_Data_Sortie_Groupe_D_provisoire_Collection;

        //*****************************
        // Lois de confort d'été
        private PostPro_RT m_PostPro_RT;

        //*****************************
        // Post traitements
        private PostPro_RT_Calcul_Groupe_D m_PostPro_RT_Calcul_Groupe_D;

        /// <summary>
        /// Keeps the shared PostPro_RT so that Run can start its Post_Traitement. It also creates
        /// the per-group calculator that Post_Traitement_Final calls for each group.
        /// </summary>
        public PostPro_RT_D(PostPro_RT aPostPro_RT)
        {
            m_PostPro_RT = aPostPro_RT;
            m_PostPro_RT_Calcul_Groupe_D = new PostPro_RT_Calcul_Groupe_D();
        }
        /// <summary>
        /// Mirrors the project's building, zone and group hierarchy into new output objects and
        /// appends the buildings to the given collection. It also rebuilds both flat lists in
        /// depth-first order, building by building, zone by zone. That order fixes the positions
        /// later used to align the raw engine arrays.
        /// </summary>
        private void Creation_Data_Sortie_D(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_D> aData_Sortie_Batiment_D_Collection)
        {
            // Starting with fresh lists drops any entries from an earlier tree, so the flat lists
            // match exactly the objects about to be created.
            Liste_groupe_D_provisoire = new List<RT_Data_Sortie_Groupe_D>();
            m_RT_Data_Sortie_Groupe_D_Global_Collection = new List<RT_Data_Sortie_Groupe_D>();
            m_RT_Data_Sortie_Zone_D_Global_Collection = new List<RT_Data_Sortie_Zone_D>();

            foreach (RT_Data_Batiment aRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_D aData_Sortie_Batiment_D = new RT_Data_Sortie_Batiment_D();
                aData_Sortie_Batiment_D.Index = aRT_Data_Batiment.Index;
                aData_Sortie_Batiment_D.Name = aRT_Data_Batiment.Name;
                aData_Sortie_Batiment_D_Collection.Add(aData_Sortie_Batiment_D);

                foreach (RT_Data_Zone aRT_Data_Zone in aRT_Data_Batiment.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_D aData_Sortie_Zone_D = new RT_Data_Sortie_Zone_D();
                    aData_Sortie_Zone_D.Typologie = aRT_Data_Zone.Typologie;
                    aData_Sortie_Zone_D.Index = aRT_Data_Zone.Index;
                    aData_Sortie_Zone_D.Name = aRT_Data_Zone.Name;
                    // Each zone object goes into both its building and the flat zone list, so the
                    // tree and the flat list share the same instance and results written through
                    // one are seen through the other.
                    aData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection.Add(aData_Sortie_Zone_D);
                    m_RT_Data_Sortie_Zone_D_Global_Collection.Add(aData_Sortie_Zone_D);

                    foreach (RT_Data_Groupe aRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_D aData_Sortie_Groupe_D = new RT_Data_Sortie_Groupe_D();
                        // A group takes the usage of its zone, because the input group carries
                        // none here; Get_DH_max later reads this value.
                        aData_Sortie_Groupe_D.Usage = aRT_Data_Zone.Usage;
                        aData_Sortie_Groupe_D.Index = aRT_Data_Groupe.Index;
                        aData_Sortie_Groupe_D.Name = aRT_Data_Groupe.Name;
                        aData_Sortie_Groupe_D.O_SHAB = aRT_Data_Groupe.SHAB;
                        aData_Sortie_Groupe_D.O_SU = aRT_Data_Groupe.SU;
                        // Zone surfaces are sums of their groups' surfaces added onto the new zone
                        // object. For example, groups with SHAB 40 and 60 raise the zone's O_SHAB
                        // by 100. Calcul_SREF_Zone relies on these sums.
                        aData_Sortie_Zone_D.O_SHAB += aRT_Data_Groupe.SHAB;
                        aData_Sortie_Zone_D.O_SU += aRT_Data_Groupe.SU;
                        // Classification rule: category 1 splits into air-conditioned and not
                        // air-conditioned by Is_Climatise. Every other category, whatever its
                        // value, becomes CE2.
                        if (aRT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_1)
                        {
                            if (aRT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui)
                            {
                                aData_Sortie_Groupe_D.O_Type_Groupe = E_Type_Groupe.CE1_Climatise;
                            }
                            else
                            {
                                aData_Sortie_Groupe_D.O_Type_Groupe = E_Type_Groupe.CE1_Non_Climatise;
                            }
                        }
                        else
                        {
                            aData_Sortie_Groupe_D.O_Type_Groupe = E_Type_Groupe.CE2;
                        }
                        aData_Sortie_Zone_D.Data_Sortie_Groupe_D_Collection.Add(aData_Sortie_Groupe_D);
                        // The flat group list receives the same instance as the zone's collection,
                        // so group positions follow tree order across all buildings.
                        m_RT_Data_Sortie_Groupe_D_Global_Collection.Add(aData_Sortie_Groupe_D);
                    }
                }
            }
        }

        /// <summary>
        /// Entry point for one calculation pass in mode aMode. It updates aRT_Data_Sortie_Projet in
        /// place, through its collections and the groups they reference. The raw engine output in
        /// aCOMETH_Sortie_Projet is read only through Index matching.
        /// </summary>
        internal void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aCOMETH_Sortie_Projet, ref RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, E_Mode_de_calcul aMode)
        {
            m_RT_Data_Sortie_Groupe_D_provisoire_Collection = new List<RT_Data_Sortie_Groupe_D>();
            // Stores the project output on the instance. Calling Run again with the same project
            // output continues on the tree and provisional list kept there.
            m_RT_Data_Sortie_Projet = aRT_Data_Sortie_Projet;

            // The tree is created only on the first pass for this project output. Later passes
            // reuse it, so results written by an earlier mode stay on the objects.
            if (aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection.Count == 0)
            {
                Creation_Data_Sortie_D(aRT_Data_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection);
            }

            // The mode must be set before Post_Traitement_Final can run, because the handler picks
            // which result fields to fill from this value.
            m_Mode_Calcul = aMode;

            // Pour chaque runs on recréer les listes zones et grps avec la classe Data_Sortie associée
            // Puis on compare les index de ces listes avec ceux de COMETH_Sortie
            // Voir Transfert_Donnees_Detaillees
            if (m_RT_Data_Sortie_Groupe_D_Global_Collection == null)
            {
                // Reached on later passes, after the cleanup at the end of the previous Run set
                // this list to null. It is rebuilt from the stored tree in the same depth-first
                // order Creation_Data_Sortie_D used.
                m_RT_Data_Sortie_Groupe_D_Global_Collection = new List<RT_Data_Sortie_Groupe_D>();
                foreach (RT_Data_Sortie_Batiment_D aData_Sortie_Batiment_D in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_D aData_Sortie_Zone_D in aData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_D aData_Sortie_Groupe_D in aData_Sortie_Zone_D.Data_Sortie_Groupe_D_Collection)
                        {
                            m_RT_Data_Sortie_Groupe_D_Global_Collection.Add(aData_Sortie_Groupe_D);
                        }
                    }
                }
            }

            if (m_RT_Data_Sortie_Zone_D_Global_Collection == null)
            {
                // The zone flat list is not cleared at the end of Run, so it is only rebuilt here
                // on an instance that has none yet.
                m_RT_Data_Sortie_Zone_D_Global_Collection = new List<RT_Data_Sortie_Zone_D>();
                foreach (RT_Data_Sortie_Batiment_D aData_Sortie_Batiment_D in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_D aData_Sortie_Zone_D in aData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                    {
                        m_RT_Data_Sortie_Zone_D_Global_Collection.Add(aData_Sortie_Zone_D);
                    }
                }
            }

            //*************************************
            // Créer la liste des groupes
            #region Spécification module de post traitement WS2020

            /// Cette première étape consiste essentiellement à associer les sorties detaillees issues du calculateur
            /// COMETH aux nouvelles sorties détaillées du mode Th_D
            /// 1) Création de la liste listGrp_Inconfort de données de sortie du type 
            /// COMETH_Data_Sortie_Grp_Inconfort (-> classes calcul) pour chaque groupe existant issues de la classe
            /// RT_Data_Sortie_Groupe_D (propre au mode Th_D)
            /// 2) Création de la liste data_Grp_sortie de taille du nb de groupes contenant 
            /// des pointeurs vers les données détaillees issues de l'appel à la méthode 
            /// Transfert_Detail_Groupe présente dans la classe Legacy (-> plus nouvelle classe COMETH_Data_Sortie_Detaillee_Projet)
            /// dans le calculateur -> COMETH_Outils.Transfert_Donnees_Detaillees
            /// 3) Affectation des résultats à RT_Data_Sortie_Groupe_D
            #endregion
            if (aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Count < 1)
            {
                // On the first pass the project adopts the flat group list itself, not a copy, so
                // provisional entries and tree groups are the same objects.
                aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire = m_RT_Data_Sortie_Groupe_D_Global_Collection;
            }
            else
            {
                // On later passes the existing entries keep the results from earlier modes. Only
                // groups whose Index is not yet present are appended, which keeps the list free of
                // new duplicates by Index.
                foreach (RT_Data_Sortie_Groupe_D grp in m_RT_Data_Sortie_Groupe_D_Global_Collection)
                {
                    if (aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Exists(x => x.Index == grp.Index) == false)
                    {
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Add(grp);
                    }
                }
            }
            // From here on, appends to Liste_groupe_D_provisoire made by the finalization handler
            // land directly in the project's provisional collection.
            Liste_groupe_D_provisoire = aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire;


            // The arrays are sized to the flat lists, so slot i of each array describes the
            // flat-list entry at position i; Post_Traitement_Final depends on this pairing.
            int i_Groupe, i_Groupes = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[i_Groupes];

            int i_Zone, i_Zones = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[i_Zones];

            //*************************************
            // Transfert des données de sorties brutes COMETH
            #region Spécification module de post traitement WS2020

            /// Ces lignes vont servir plusieurs fois dans la classe ..._Calcul_Groupe_D. Plutôt que de passer par 
            /// le pattern builder, j'ai choisi de chercher à coder de manière efficace en passant une fois
            /// la boucle sur les données de sorties COMETH pour initialiser m_Data_Groupe_Sortie_Collection et
            /// m_Data_Zone_Sortie_Collection plutôt que de refaire les appels à Find des COMETH_Sortie à
            /// chaque méthode. Cela paraît plus efficace...
            #endregion

            List<COMETH_Data_Sortie_Groupe> list_COMETH_Data_Sortie_Groupe = new List<COMETH_Data_Sortie_Groupe>();
            List<COMETH_Data_Sortie_Zone> list_COMETH_Data_Sortie_Zone = new List<COMETH_Data_Sortie_Zone>();


            // Flattens the raw engine output once into zone and group lists so the Index lookups
            // below search plain lists instead of walking the hierarchy for every entry.
            foreach (COMETH_Data_Sortie_Batiment aData_Sortie_Batiment in aCOMETH_Sortie_Projet.Data_Sortie_Batiment_Collection)
            {
                foreach (COMETH_Data_Sortie_Zone aData_Sortie_Zone in aData_Sortie_Batiment.Data_Sortie_Zone_Collection)
                {
                    list_COMETH_Data_Sortie_Zone.Add(aData_Sortie_Zone);
                    foreach (COMETH_Data_Sortie_Groupe aData_Sortie_Groupe in aData_Sortie_Zone.Data_Sortie_Groupe_Collection)
                    {
                        list_COMETH_Data_Sortie_Groupe.Add(aData_Sortie_Groupe);
                    }
                }
            }

            for (int lGroupe_Num = 0; lGroupe_Num < i_Groupes; lGroupe_Num++)
            {
                // Pairs each output group with the first raw group of the same Index; List.Find
                // returns null when no raw group has that Index, and that null is what the array
                // slot then holds.
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = list_COMETH_Data_Sortie_Groupe.Find(e => e.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].Index);
            }
            for (int lZone_Num = 0; lZone_Num < i_Zones; lZone_Num++)
            {
                m_Data_Zone_Sortie_Collection[lZone_Num] = list_COMETH_Data_Sortie_Zone.Find(e => e.Index == m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].Index);
            }

            // Only the aligned arrays are kept; the temporary flattened lists are no longer
            // needed.
            list_COMETH_Data_Sortie_Zone = null;
            list_COMETH_Data_Sortie_Groupe = null;



            // The handler is attached only until the matching detach below. Any OnFinalization
            // raised during the SREF step, the PostPro_RT post-processing or the loops in between
            // reaches Post_Traitement_Final while the arrays are filled.
            Cadenceur.OnFinalization += Post_Traitement_Final;

            

            //*************************************
            // Lancement des calculs D groupe
            #region Spécification module de post traitement WS2020

            /// Ces lignes peuvent par la suite être ecrites dans une methode dédiée pour les CE1 pour le mode Th_D
            #endregion

            // 1) Post traitements par groupe

            // SREF zone
            Calcul_SREF_Zone(aRT_Data_Projet);


            // Calcul_SREF_Zone runs first, so O_SREF on zones and groups is already set when this
            // post-processing and any finalization it triggers run.
            m_PostPro_RT.Post_Traitement();

            // Because the iterated list and the searched list are the same object, Find returns
            // the first entry sharing grp's Index. In Th_DB or Th_DC mode, that mode's six result
            // fields are copied from grp onto it. Other modes leave the entries unchanged.
            foreach (RT_Data_Sortie_Groupe_D grp in Liste_groupe_D_provisoire)
            {
                if (aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index) != null)
                {
                    if (m_Mode_Calcul == E_Mode_de_calcul.Th_DB)
                    {
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Dies_ThDB = grp.O_Dies_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_NbDegresHeures_ThDB = grp.O_NbDegresHeures_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_ThDB = grp.O_Nb_h_inconf_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_1_ThDB = grp.O_Nb_h_inconf_1_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_2_ThDB = grp.O_Nb_h_inconf_2_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_PPDMoyen_ThDB = grp.O_PPDMoyen_ThDB;
                    }
                    if (m_Mode_Calcul == E_Mode_de_calcul.Th_DC)
                    {
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Dies_ThDC = grp.O_Dies_ThDC;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_NbDegresHeures_ThDC = grp.O_NbDegresHeures_ThDC;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_ThDC = grp.O_Nb_h_inconf_ThDC;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_1_ThDC = grp.O_Nb_h_inconf_1_ThDC;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_2_ThDC = grp.O_Nb_h_inconf_2_ThDC;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_PPDMoyen_ThDC = grp.O_PPDMoyen_ThDC;
                    }
                }
                else
                {
                    aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Add(grp);
                }
            }

            // Second pass over the input project, which computes each group's regulatory ceiling
            // on degree-hours from the climate zone, the mean reference surface per dwelling and
            // the group's category and air-conditioning flags.
            foreach (RT_Data_Batiment b in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone z in b.Zone_Collection)
                {
                    // nu_tot totals the reference surfaces of all groups in the zone before any
                    // group is handled, because every group of the zone uses the same per-dwelling
                    // mean.
                    double nu_tot = 0;
                    foreach (RT_Data_Groupe g in z.Groupe_Collection)
                    {
                        if (z.Usage != RT_Usage.Maison_individuelle && z.Usage != RT_Usage.Residentiel_collectif )
                        {
                            // Non-residential usages use SU, while the two residential usages use
                            // SHAB. Either way the surface is multiplied by the typology's SREF
                            // coefficient, for example SHAB 100 with a coefficient of 1.2 gives
                            // 120.
                            nu_tot = nu_tot + (g.SU * z.Typologie.Get_Coefficient_Multiplicatif_SREF() ); // no strict use SHAB to SREF coeff
                         
                        }
                        else
                        {
                            nu_tot = nu_tot + (g.SHAB * z.Typologie.Get_Coefficient_Multiplicatif_SREF()); // comply with use SHAB to SREF coeff 
                        }
                    }

                    // For each input group, every output group in every building and zone with the
                    // same Index is updated. The matching is by Index only, not by position in the
                    // tree.
                    foreach (RT_Data_Groupe g in z.Groupe_Collection)
                    {
                        foreach (RT_Data_Sortie_Batiment_D b_d in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
                        {
                            foreach (RT_Data_Sortie_Zone_D z_d in b_d.Data_Sortie_Zone_D_Collection)
                            {
                                foreach (RT_Data_Sortie_Groupe_D g_d in z_d.Data_Sortie_Groupe_D_Collection)
                                {
                                    if (g_d.Index == g.Index)
                                    {
                                        if (z.Usage != RT_Usage.Maison_individuelle && z.Usage != RT_Usage.Residentiel_collectif)
                                        {
                                            // This recomputes the group SREF with the same usage
                                            // rule as Calcul_SREF_Zone. It reads the usage from
                                            // the input zone and the typology from the output zone
                                            // holding g_d.
                                            g_d.O_SREF = g_d.O_SU * z_d.Typologie.Get_Coefficient_Multiplicatif_SREF(); // no strict use SHAB to SREF coeff
                                        }
                                        else
                                        {
                                            g_d.O_SREF = g_d.O_SHAB * z_d.Typologie.Get_Coefficient_Multiplicatif_SREF();  // comply with use SHAB to SREF coeff
                                        }
                                        double sref_g = g_d.O_SREF;

                                        E_Categorie_CE CE = g.Categorie_CE;
                                        RT_Oui_Non is_clim = g.Is_Climatise;
                                        RT_Oui_Non is_sur_clim = g.Is_Surelevation_Clim;

                                        /// Calcul de Nh,max,ref le seuil d’inconfort réglementaire pour un bâtiment résidentiel de référence
                                        string Zone_Clim = Outil_Climat.GetZoneClimatique((int)aRT_Data_Projet.Simu.Departement).ToString();
                                        // Worked example: groups with reference surfaces 60 and 90
                                        // in a zone of 3 dwellings give nu_tot 150 and a mean sref
                                        // of 50, and that 50 is passed to Get_DH_max for every
                                        // group of the zone.
                                        double n = z.NB_logement; // nbre de logts dans la zone
                                        double sref = nu_tot / n; // on prend la somme de surf par zone
                                        
                                        // The climate zone comes from the simulation's department,
                                        // converted to text, and the category and air-conditioning
                                        // flags come from the input group, while the usage comes
                                        // from the output group set during creation.
                                        double n_DH_max  = z_d.Typologie.Get_DH_max( Zone_Clim,sref,CE,is_clim,  g_d.Usage,  is_sur_clim);

                                        // The ceiling is stored on the tree's group object, which
                                        // is also the provisional list entry when they share
                                        // instances.
                                        g_d.O_NbDegresHeures_max = n_DH_max;

                                    }
                                }

                            }

                        }

                    }

                }
            }



            //**********************************************************************
            Cadenceur.OnFinalization -= Post_Traitement_Final;
            // Detaching comes first, so the handler cannot run after the arrays and the flat group
            // list are released. Nulling the group list makes the next Run rebuild it from the
            // tree.
            m_Data_Groupe_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            //***********************************************
            m_RT_Data_Sortie_Groupe_D_Global_Collection = null;

        }

        /// <summary>
        /// Sets O_SREF on each output zone and on each output group of that zone. Zones and groups
        /// are located in the flat lists by Index, so every input zone and group needs an output
        /// entry with the same Index.
        /// </summary>
        private void Calcul_SREF_Zone(RT_Data_Projet aRT_Data_Projet)
        {
            foreach (RT_Data_Batiment b in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone z in b.Zone_Collection)
                {
                    // A linear search leaves indice_Zone at the first position whose Index
                    // matches. If none matches it equals the list count, and the List indexer then
                    // throws ArgumentOutOfRangeException.
                    Int32 indice_Zone = 0;
                    foreach (RT_Data_Sortie_Zone_D Data_Sortie_Zone_D in m_RT_Data_Sortie_Zone_D_Global_Collection)
                    {
                        // cherche y compris au sein du précédent calcul...
                        if (z.Index == Data_Sortie_Zone_D.Index)
                        {
                            break;
                        }
                        else
                        {
                            indice_Zone++;
                        }
                    }
                    // Zone rule: non-residential usages take the zone's summed O_SU, and
                    // residential ones take its summed O_SHAB, each times the zone typology's
                    // coefficient.
                    if (z.Usage != RT_Usage.Maison_individuelle && z.Usage != RT_Usage.Residentiel_collectif)
                    {
                        m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].O_SREF = m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].O_SU * m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].Typologie.Get_Coefficient_Multiplicatif_SREF();
                    }
                    else
                    {
                        m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].O_SREF = m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].O_SHAB * m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].Typologie.Get_Coefficient_Multiplicatif_SREF();
                    }

                    // on peut supprimer et recalculer pour harmoniser le process
                    foreach (RT_Data_Groupe g in z.Groupe_Collection)
                    {
                        // Group positions are found the same way in the flat group list, starting
                        // from 0 for each group.
                        Int32 indice_Grp = 0;
                        foreach (RT_Data_Sortie_Groupe_D Data_Sortie_Groupe_D in m_RT_Data_Sortie_Groupe_D_Global_Collection)
                        {
                            // cherche y compris au sein du précédent calcul...
                            if (g.Index == Data_Sortie_Groupe_D.Index)
                            {
                                break;
                            }
                            else
                            {
                                indice_Grp++;
                            }
                        }
                        if (z.Usage != RT_Usage.Maison_individuelle && z.Usage != RT_Usage.Residentiel_collectif)
                        {
                            // A group uses its zone's typology coefficient, so all groups of a
                            // zone scale their surfaces by the same factor as the zone.
                            m_RT_Data_Sortie_Groupe_D_Global_Collection[indice_Grp].O_SREF = m_RT_Data_Sortie_Groupe_D_Global_Collection[indice_Grp].O_SU * m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].Typologie.Get_Coefficient_Multiplicatif_SREF();
                        }
                        else
                        {
                            m_RT_Data_Sortie_Groupe_D_Global_Collection[indice_Grp].O_SREF = m_RT_Data_Sortie_Groupe_D_Global_Collection[indice_Grp].O_SHAB * m_RT_Data_Sortie_Zone_D_Global_Collection[indice_Zone].Typologie.Get_Coefficient_Multiplicatif_SREF();
                        }
                    }

                }
            }
        }
        #region Méthodes génériques de post traitement

        /// <summary>
        /// Méthode de gestion du post traitement final. Elle est appelée lors du déclenchement de l'évènement Cadenceur.OnFinalization
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        private void Post_Traitement_Final(System.Object Sender, EventArgs e)
        {
            // Both counts are read from the flat lists, whose positions match the arrays filled in
            // Run, so entry i_Gr is always paired with raw group slot i_Gr.
            int i_Groupes = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;
            int i_Zones = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;

            for (int i_Gr = 0; i_Gr < i_Groupes; i_Gr++)
            {
                // Only the Th_ERef, Th_DC and Th_DB modes compute new mode-neutral results
                // (O_Dies, O_NbDegresHeures, O_PPDMoyen and the hours fields) through the
                // calculator; in any other mode the group keeps the values it already holds.
                if (m_Mode_Calcul == E_Mode_de_calcul.Th_ERef || m_Mode_Calcul == E_Mode_de_calcul.Th_DC || m_Mode_Calcul == E_Mode_de_calcul.Th_DB)
                {
                    m_PostPro_RT_Calcul_Groupe_D.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr], m_Data_Groupe_Sortie_Collection[i_Gr]);
                }

                // Stores the neutral results into the slots of the current mode on the provisional
                // entry with the same Index, so a Th_DB pass fills the ThDB fields and a Th_DC
                // pass fills the ThDC fields without erasing the other mode's.
                if (Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index) != null)
                {
                    if (m_Mode_Calcul == E_Mode_de_calcul.Th_DB)
                    {
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2;
                    }
                    if (m_Mode_Calcul == E_Mode_de_calcul.Th_DC)
                    {
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1;
                        Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2;
                    }
                }
                else
                {
                    // When the provisional list has no entry for this Index, the group itself
                    // becomes the entry. The copy-back below then reads the group's own mode
                    // fields.
                    Liste_groupe_D_provisoire.Add(m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr]);

                }

                // Copies both modes' fields back from the provisional entry, so after a Th_DB pass
                // and then a Th_DC pass the tree group carries both sets of results.
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies_ThDB = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures_ThDB = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen_ThDB = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_ThDB = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1_ThDB = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2_ThDB = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies_ThDC = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures_ThDC = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen_ThDC = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_ThDC = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1_ThDC = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2_ThDC = Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDC;


                // The neutral degree-hours, PPD and O_Dies fields always end up holding the Th_DC
                // values, whatever the current mode. For example, a Th_DB pass with no earlier
                // Th_DC pass leaves them with the ThDC fields' existing values.
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen_ThDC;
            }
        }
        #endregion

    }
}
