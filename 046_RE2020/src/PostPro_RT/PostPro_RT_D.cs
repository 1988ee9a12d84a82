/*
 * Turns a project's simulation output into per-building, per-zone and per-group results. Run
 * builds the output tree once, mirroring the input buildings, zones and groups. It flattens the
 * tree into global zone and group lists and pairs each entry, by Index and position, with the
 * engine output in parallel arrays. It then attaches Post_Traitement_Final to the Cadenceur
 * finalization event, computes SREF areas, asks the parent PostPro_RT to post-process and detaches
 * the handler. The handler files each run's results under ThDB or ThDC fields of a provisoire
 * group list kept on the output project, so THBASE and THCLIM results can sit side by side. Last,
 * each output group receives its maximum degree-hours value.
 */
using RentaRo_Lib;
using RE2020.Entree.Bat;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Sortie;
using RE2020.Sortie.RT_Data_Sortie_D;
using System;
using System.Collections.Generic;
using COMETH.Moteur;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Projet;

namespace RE2020.PostPro_RT
{
    /// <summary>
    /// Holds the state of one Run: the flattened lists and the arrays paired with them are set at
    /// the start of Run, and the finalization handler reads them only while Run has it attached.
    /// </summary>
    internal class PostPro_RT_D : COMETH_Objet
    {
        /// <summary>
        /// After Run assigns it, this is the same list object as the output project's
        /// Data_Sortie_groupe_D_Collection_provisoire, so entries added through it also appear in
        /// the project's list; entries are matched by group Index and carry the ThDB and ThDC
        /// results between runs.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_D> Liste_groupe_D_provisoire;
        /// <summary>
        /// Mode of the current Run; Post_Traitement_Final reads it to decide whether to call the
        /// group calculator and which set of fields, ThDB or ThDC, receives the results.
        /// </summary>
        private RE2020.Extensions.Enums.E_Mode_de_calcul m_Mode_Calcul;

        private RT_Data_Sortie_Projet m_RT_Data_Sortie_Projet;


        /// <summary>
        /// Engine group results aligned by position with
        /// m_RT_Data_Sortie_Groupe_D_Global_Collection: entry i has the same Index as global group
        /// i, or is null when no engine group has that Index. Filled in Run and nulled at its end.
        /// </summary>
        COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
        /// <summary>
        /// Engine zone results aligned by position with m_RT_Data_Sortie_Zone_D_Global_Collection,
        /// filled by Index in the same way as the group array.
        /// </summary>
        COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;



        /// <summary>
        /// Every output zone in building then zone order; Calcul_SREF_Zone finds zones here by
        /// position. It is not cleared at the end of Run, so a later call reuses it unless
        /// Creation_Data_Sortie_D builds it again.
        /// </summary>
        List<RT_Data_Sortie_Zone_D> m_RT_Data_Sortie_Zone_D_Global_Collection;
        /// <summary>
        /// Every output group in building, zone, group order. Nulled at the end of Run, so the next
        /// call flattens it again from the output tree.
        /// </summary>
        List<RT_Data_Sortie_Groupe_D> m_RT_Data_Sortie_Groupe_D_Global_Collection;

        List<RT_Data_Sortie_Groupe_D> m_RT_Data_Sortie_Groupe_D_provisoire_Collection;


        /// <summary>
        /// Parent post-processor; Run calls its Post_Traitement between attaching and detaching the
        /// finalization handler.
        /// </summary>
        PostPro_RT m_PostPro_RT;
        /// <summary>
        /// Computes one group's final results from its paired engine group; only
        /// Post_Traitement_Final calls it.
        /// </summary>
        PostPro_RT_Calcul_Groupe_D m_PostPro_RT_Calcul_Groupe_D;

        /// <summary>
        /// Keeps the parent so Run can call its Post_Traitement; the group calculator is created
        /// once and reused by every Run.
        /// </summary>
        public PostPro_RT_D(PostPro_RT aPostPro_RT)
        {
            m_PostPro_RT = aPostPro_RT;
            m_PostPro_RT_Calcul_Groupe_D = new PostPro_RT_Calcul_Groupe_D();
        }

        /// <summary>
        /// Builds the output tree from the input project: one output building per input building,
        /// appended to aData_Sortie_Batiment_D_Collection, one zone per input zone and one group
        /// per input group. Index and Name are copied so later steps can match entries by Index. It
        /// also resets the provisoire list and fills both global lists in the same traversal order
        /// as the tree.
        /// </summary>
        private void Creation_Data_Sortie_D(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_D> aData_Sortie_Batiment_D_Collection)
        {
            Liste_groupe_D_provisoire = new List<RT_Data_Sortie_Groupe_D>();

            m_RT_Data_Sortie_Groupe_D_Global_Collection = new List<RT_Data_Sortie_Groupe_D>();
            m_RT_Data_Sortie_Zone_D_Global_Collection = new List<RT_Data_Sortie_Zone_D>();

            foreach (var lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_D lData_Sortie_Batiment_D = new RT_Data_Sortie_Batiment_D();

                lData_Sortie_Batiment_D.Index = lBatiment.Index;
                lData_Sortie_Batiment_D.Name = lBatiment.Name;
                aData_Sortie_Batiment_D_Collection.Add(lData_Sortie_Batiment_D);

                foreach (var lZone in lBatiment.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_D lData_Sortie_Zone_D = new RT_Data_Sortie_Zone_D();

                    // The zone keeps the input typology; its SREF coefficient and its DH maximum
                    // are read from it later.
                    lData_Sortie_Zone_D.Typologie = lZone.Typologie;

                    lData_Sortie_Zone_D.Index = lZone.Index;
                    lData_Sortie_Zone_D.Name = lZone.Name;
                    lData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection.Add(lData_Sortie_Zone_D);
                    m_RT_Data_Sortie_Zone_D_Global_Collection.Add(lData_Sortie_Zone_D);
                    foreach (var lgroupe in lZone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_D lData_Sortie_Groupe_D = new RT_Data_Sortie_Groupe_D();
                        // Usage comes from the zone, not the group, so every group of a zone
                        // shares it.
                        lData_Sortie_Groupe_D.Usage = lZone.Usage;
                        lData_Sortie_Groupe_D.Index = lgroupe.Index;

                        lData_Sortie_Groupe_D.Name = lgroupe.Name;
                        lData_Sortie_Groupe_D.O_SHAB = lgroupe.SHAB;
                        lData_Sortie_Groupe_D.O_SU = lgroupe.SU;
                        // Zone areas are the sums of their groups' areas; for example, groups with
                        // SHAB 50 and 30 give the zone a SHAB of 80.
                        lData_Sortie_Zone_D.O_SHAB += lgroupe.SHAB;
                        lData_Sortie_Zone_D.O_SU += lgroupe.SU;


                        // Group type: BASE groups become CLIM or HORSCLIM according to their
                        // Is_Climatise flag; any other category gives EVENT.
                        if (lgroupe.Categorie_CE == E_Categorie_CE.BASE)
                        {
                            if (lgroupe.Is_Climatise == RT_Oui_Non.OUI)
                                lData_Sortie_Groupe_D.O_Type_Groupe = RE2020.Sortie.RT_Data_Sortie_E.E_Type_Groupe.CLIM;
                            else
                                lData_Sortie_Groupe_D.O_Type_Groupe = RE2020.Sortie.RT_Data_Sortie_E.E_Type_Groupe.HORSCLIM;
                        }
                        else
                            lData_Sortie_Groupe_D.O_Type_Groupe = RE2020.Sortie.RT_Data_Sortie_E.E_Type_Groupe.EVENT;

                        lData_Sortie_Zone_D.Data_Sortie_Groupe_D_Collection.Add(lData_Sortie_Groupe_D);
                        m_RT_Data_Sortie_Groupe_D_Global_Collection.Add(lData_Sortie_Groupe_D);
                    }

                }
            }
        }

        /// <summary>
        /// Runs one post-processing pass for a given calculation mode. aRT_Data_Sortie_Projet is
        /// passed by ref, but only its contents change; the parameter itself is never reassigned.
        /// </summary>
        internal void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aCOMETH_Sortie_Projet, ref RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, E_Mode_de_calcul aMode)
        {
            m_RT_Data_Sortie_Groupe_D_provisoire_Collection = new List<RT_Data_Sortie_Groupe_D>();


            m_RT_Data_Sortie_Projet = aRT_Data_Sortie_Projet;

            // An empty building collection means the tree has not been built yet. A non-empty one
            // is reused, so results written by earlier runs stay on the same objects.
            if (aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection.Count == 0)
                Creation_Data_Sortie_D(aRT_Data_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection);


            m_Mode_Calcul = aMode;

            int lGroupeNumber;
            int lZoneNumber;

            List<COMETH_Data_Sortie_Groupe> lData_Groupe_Sortie_Collection;
            List<COMETH_Data_Sortie_Zone> lData_Zone_Sortie_Collection;


            // After any earlier Run this list is null, because Run nulls it at its end; it is then
            // flattened again from the existing tree, in the order Creation_Data_Sortie_D uses.
            if (m_RT_Data_Sortie_Groupe_D_Global_Collection == null)
            {
                m_RT_Data_Sortie_Groupe_D_Global_Collection = new List<RT_Data_Sortie_Groupe_D>();
                foreach (var lData_Sortie_Batiment_D in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
                    foreach (var lData_Sortie_Zone_D in lData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                        foreach (var lRT_Data_Sortie_Groupe_D in lData_Sortie_Zone_D.Data_Sortie_Groupe_D_Collection)
                            m_RT_Data_Sortie_Groupe_D_Global_Collection.Add(lRT_Data_Sortie_Groupe_D);
            }
            // The zone list is rebuilt the same way only when null; otherwise the list from an
            // earlier call is kept.
            if (m_RT_Data_Sortie_Zone_D_Global_Collection == null)
            {
                m_RT_Data_Sortie_Zone_D_Global_Collection = new List<RT_Data_Sortie_Zone_D>();
                foreach (var lData_Sortie_Batiment_D in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
                    foreach (var lData_Sortie_Zone_D in lData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                        m_RT_Data_Sortie_Zone_D_Global_Collection.Add(lData_Sortie_Zone_D);
            }

            // On the first run, the project's provisoire list becomes the global group list
            // itself: the same object, not a copy.
            if (aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Count < 1)
                aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire = m_RT_Data_Sortie_Groupe_D_Global_Collection;

            // Appends any group whose Index is not yet present, so every current group Index is
            // found in the provisoire list.
            foreach (var grp in this.m_RT_Data_Sortie_Groupe_D_Global_Collection)
            {
                if (!aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Exists(x => x.Index == grp.Index))
                {
                    aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Add(grp);
                }
            }
            // From here on, both the handler and the copy loop below work on the project's list
            // through this field.
            this.Liste_groupe_D_provisoire = aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire;

            // Each array is sized to its global list, so index i of the array pairs with index i
            // of the list.
            lGroupeNumber = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lGroupeNumber];

            lZoneNumber = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lZoneNumber];

            lData_Groupe_Sortie_Collection = new List<COMETH_Data_Sortie_Groupe>();
            lData_Zone_Sortie_Collection = new List<COMETH_Data_Sortie_Zone>();


            // Flattens the engine zones and groups of every building so they can be searched by
            // Index.
            foreach (COMETH_Data_Sortie_Batiment lData_Sortie_Batiment in aCOMETH_Sortie_Projet.Data_Sortie_Batiment_Collection)
                foreach (COMETH_Data_Sortie_Zone lData_Sortie_Zone in lData_Sortie_Batiment.Data_Sortie_Zone_Collection)
                {
                    lData_Zone_Sortie_Collection.Add(lData_Sortie_Zone);
                    foreach (COMETH_Data_Sortie_Groupe lData_Sortie_Groupe in lData_Sortie_Zone.Data_Sortie_Groupe_Collection)
                        lData_Groupe_Sortie_Collection.Add(lData_Sortie_Groupe);
                }

            // List.Find returns null when no engine group has the Index, which leaves a null slot
            // in the array.
            for (int lGroupe_Num = 0; lGroupe_Num < lGroupeNumber; lGroupe_Num++)
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = lData_Groupe_Sortie_Collection.Find(e => e.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].Index);

            for (int lZone_Num = 0; lZone_Num < lZoneNumber; lZone_Num++)
                m_Data_Zone_Sortie_Collection[lZone_Num] = lData_Zone_Sortie_Collection.Find(e => e.Index == m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].Index);


            lData_Zone_Sortie_Collection = null;
            lData_Groupe_Sortie_Collection = null;

            // The handler is attached before post-processing and removed right after the DH loop
            // below, so it only reacts to finalizations raised during this call. It reads the
            // paired arrays, which is why they are nulled only after it is removed.
            Cadenceur.OnFinalization += new EventHandler(Post_Traitement_Final);
            // SREF is computed first, so zones and groups already carry O_SREF when
            // Post_Traitement runs.
            Calcul_SREF_Zone(aRT_Data_Projet);

            m_PostPro_RT.Post_Traitement();


            // For each listed group, copies this mode's ThDB (THBASE) or ThDC (THCLIM) results
            // onto the entry with the same Index in the project's provisoire list. Other modes
            // copy nothing, and a group with no matching entry is appended.
            foreach (var grp in this.Liste_groupe_D_provisoire)
            {
                if (aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index) != null)
                {
                    if (m_Mode_Calcul == E_Mode_de_calcul.THBASE)
                    {
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Dies_ThDB = grp.O_Dies_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_NbDegresHeures_ThDB = grp.O_NbDegresHeures_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_ThDB = grp.O_Nb_h_inconf_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_1_ThDB = grp.O_Nb_h_inconf_1_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_Nb_h_inconf_2_ThDB = grp.O_Nb_h_inconf_2_ThDB;
                        aRT_Data_Sortie_Projet.Data_Sortie_groupe_D_Collection_provisoire.Find(x => x.Index == grp.Index).O_PPDMoyen_ThDB = grp.O_PPDMoyen_ThDB;
                    }
                    if (m_Mode_Calcul == E_Mode_de_calcul.THCLIM)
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

            /*==== Max des DH =====*/
            foreach (var lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                // For each zone, first sums the weighted areas of its groups, then finds, for each
                // group, the output group with the same Index and sets its SREF and DH maximum.
                foreach (var lZone in lBatiment.Zone_Collection)
                {
                    //Calcul SHAB ou SU Totale de la zone (reduction groupe)
                    double SHAB_SU_Total = 0;
                    // Residential usages (INDIVIDUEL, COLLECTIF) weigh SHAB and all others weigh
                    // SU, each times the typology coefficient; for example, SHAB 60 and 40 with a
                    // coefficient of 1.2 give 120.
                    foreach (var lgroupe in lZone.Groupe_Collection)
                    {
                        if ((lZone.Usage == RT_Usage.INDIVIDUEL) || (lZone.Usage == RT_Usage.COLLECTIF))
                            SHAB_SU_Total += lgroupe.SHAB * lZone.Typologie.Get_Coefficient_Multiplicatif_SREF();
                        else
                            SHAB_SU_Total += lgroupe.SU * lZone.Typologie.Get_Coefficient_Multiplicatif_SREF();
                    }
                    // Each input group scans the whole output tree, and every output group with a
                    // matching Index is updated.
                    foreach (var lgroupe in lZone.Groupe_Collection)
                    {
                        List<RT_Data_Sortie_Batiment_D> lBatiment_D_Collection;
                        lBatiment_D_Collection = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection;
                        foreach (RT_Data_Sortie_Batiment_D lData_Sortie_Batiment_D in lBatiment_D_Collection)
                        {
                            foreach (var lData_Sortie_Zone_D in lData_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                            {
                                foreach (var lData_Sortie_Groupe_D in lData_Sortie_Zone_D.Data_Sortie_Groupe_D_Collection)
                                {
                                    if (lData_Sortie_Groupe_D.Index == lgroupe.Index)
                                    {
                                        //Calcul SHAB ou SU Totale de la zone
                                        if ((lZone.Usage == RT_Usage.INDIVIDUEL) || (lZone.Usage == RT_Usage.COLLECTIF))
                                            lData_Sortie_Groupe_D.O_SREF = lData_Sortie_Groupe_D.O_SHAB * lData_Sortie_Zone_D.Typologie.Get_Coefficient_Multiplicatif_SREF();
                                        else
                                            lData_Sortie_Groupe_D.O_SREF = lData_Sortie_Groupe_D.O_SU * lData_Sortie_Zone_D.Typologie.Get_Coefficient_Multiplicatif_SREF();
                               
                                        // Group SREF is recomputed here from the output tree's
                                        // SHAB or SU and the output zone's typology, the same way
                                        // Calcul_SREF_Zone sets it.
                                        double SREF = lData_Sortie_Groupe_D.O_SREF;
                                        E_Categorie_CE lCategory_Groupe = lgroupe.Categorie_CE;
                                        RT_Oui_Non lCooling_Groupe = lgroupe.Is_Climatise;
                                        RT_Departement lDepartement = aRT_Data_Projet.Simu.Departement;
                                        // The department's climate zone is turned into its text
                                        // form, which is what Get_DH_max takes.
                                        string ZoneClimatique = Outil_Climat.GetZoneClimatique((int)lDepartement).ToString();//use of %H1, H2, etc. for Climate Zone
                                        double NB_Logement = lZone.NB_logement;
                                        // Weighted zone area per dwelling: for example, 120 over 2
                                        // dwellings gives 60. Because the numerator is a double,
                                        // an NB_logement of zero gives infinity, or NaN when the
                                        // total is also zero, instead of an exception.
                                        double Personne_Par_Logement = SHAB_SU_Total / NB_Logement;
                                        // The typology derives the DH maximum from the climate
                                        // zone, this ratio, the group's category, its cooling flag
                                        // and its usage.
                                        double DH_max = lData_Sortie_Zone_D.Typologie.Get_DH_max(ZoneClimatique, Personne_Par_Logement, lCategory_Groupe, lCooling_Groupe, lData_Sortie_Groupe_D.Usage);
                                        lData_Sortie_Groupe_D.O_NbDegresHeures_max = DH_max;
                                    }


                                }
                            }
                        }
                    }
                }
            }

            // Removing the handler here stops later finalizations from reading the arrays that are
            // nulled just below.
            Cadenceur.OnFinalization -= Post_Traitement_Final;

            m_Data_Groupe_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;

            // Nulling the group list makes the next Run flatten it again from the output tree; the
            // zone list is left as it is.
            m_RT_Data_Sortie_Groupe_D_Global_Collection = null;


        }

        /// <summary>
        /// Sets O_SREF of each output zone and group to SHAB (INDIVIDUEL or COLLECTIF usage) or SU
        /// times the zone typology's coefficient; for example, SU 200 with a coefficient of 1.1
        /// gives 220. Output entries are found by their position in the global lists whose Index
        /// matches the input's.
        /// </summary>
        private void Calcul_SREF_Zone(RT_Data_Projet aRT_Data_Projet)
        {
            foreach (var lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (var lZone in lBatiment.Zone_Collection)
                {
                    // Linear search for the zone's position. If no Index matches, z_i ends at
                    // Count and the indexer below throws ArgumentOutOfRangeException.
                    int z_i = 0;
                    foreach (var lRT_Data_Sortie_Zone_D in m_RT_Data_Sortie_Zone_D_Global_Collection)
                    {
                        if (lZone.Index == lRT_Data_Sortie_Zone_D.Index)
                            break;
                        z_i++;
                    }
                    //Calcul SREF de la zone
                    if ((lZone.Usage == RT_Usage.INDIVIDUEL) || (lZone.Usage == RT_Usage.COLLECTIF))
                        m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].O_SREF = m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].O_SHAB * m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].Typologie.Get_Coefficient_Multiplicatif_SREF();
                    else
                        m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].O_SREF = m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].O_SU * m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].Typologie.Get_Coefficient_Multiplicatif_SREF();

                    foreach (var lgroupe in lZone.Groupe_Collection)
                    {
                        // Same search for each group. The group's SREF uses the zone's typology
                        // coefficient and is chosen by the zone's usage, not by anything on the
                        // group.
                        int g_i = 0;
                        foreach (var lRT_Data_Sortie_Groupe_D in m_RT_Data_Sortie_Groupe_D_Global_Collection)
                        {
                            if (lgroupe.Index == lRT_Data_Sortie_Groupe_D.Index)
                                break;
                            g_i++;
                        }
                        //Calcul SREF du groupe, SREF groupe = SU ou SHAB, donc identique à SU ou SHAB groupe * coefficient de multiplication (SREF =  SU/SHAB * coef)
                        if ((lZone.Usage == RT_Usage.INDIVIDUEL) || (lZone.Usage == RT_Usage.COLLECTIF))
                        {
                            m_RT_Data_Sortie_Groupe_D_Global_Collection[g_i].O_SREF = m_RT_Data_Sortie_Groupe_D_Global_Collection[g_i].O_SHAB * m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].Typologie.Get_Coefficient_Multiplicatif_SREF();
                        }
                        else
                            m_RT_Data_Sortie_Groupe_D_Global_Collection[g_i].O_SREF = m_RT_Data_Sortie_Groupe_D_Global_Collection[g_i].O_SU * m_RT_Data_Sortie_Zone_D_Global_Collection[z_i].Typologie.Get_Coefficient_Multiplicatif_SREF();
                    }
                }
            }
        }

        /// <summary>
        /// Finalization handler. For each global group it may let the group calculator fill the
        /// group from its paired engine group. It then files the generic results under ThDB
        /// (THBASE) or ThDC (THCLIM) in the provisoire entry with the same Index, and copies both
        /// sets back onto the group. It relies on the lists and arrays that Run sets.
        /// </summary>
        private void Post_Traitement_Final(Object Sender, EventArgs e)
        {
            int lGroupeNumber;
            int lZoneNumber;

            lGroupeNumber = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;
            lZoneNumber = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;
            for (int i_Gr = 0; i_Gr < lGroupeNumber; i_Gr++)
            {
                // The condition holds exactly for TH11, THCLIM and THBASE; in any other mode the
                // group calculator is not called.
                if (!(m_Mode_Calcul != E_Mode_de_calcul.TH11 && m_Mode_Calcul != E_Mode_de_calcul.THCLIM) || m_Mode_Calcul == E_Mode_de_calcul.THBASE)
                    m_PostPro_RT_Calcul_Groupe_D.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr], m_Data_Groupe_Sortie_Collection[i_Gr]);

                // A group with no provisoire entry is appended instead, which also appends it to
                // the project's list, since the two share one object.
                if (this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index) != null)
                {
                    if (m_Mode_Calcul == E_Mode_de_calcul.THBASE)
                    {
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2;
                    }
                    if (m_Mode_Calcul == E_Mode_de_calcul.THCLIM)
                    {
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1;
                        this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2;
                    }
                }
                else
                {
                    this.Liste_groupe_D_provisoire.Add(m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr]);
                }

                //Ecrasement des datas qui vont rester dispo par defaut pour l'utilisateur
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies_ThDB = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures_ThDB = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen_ThDB = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_ThDB = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1_ThDB = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDB;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2_ThDB = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDB;

                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies_ThDC = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Dies_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures_ThDC = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_NbDegresHeures_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen_ThDC = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_PPDMoyen_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_ThDC = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_1_ThDC = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_1_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Nb_h_inconf_2_ThDC = this.Liste_groupe_D_provisoire.Find(x => x.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].Index).O_Nb_h_inconf_2_ThDC;

                // Only O_Dies, O_NbDegresHeures and O_PPDMoyen are overwritten with the ThDC set.
                // After a THBASE pass they take whatever ThDC values the provisoire entry already
                // held, while the O_Nb_h_inconf counts keep this run's values.
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_Dies_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_NbDegresHeures_ThDC;
                m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen = m_RT_Data_Sortie_Groupe_D_Global_Collection[i_Gr].O_PPDMoyen_ThDC;
            }
        }





    }
}
