/*
 * Post-processes the simulation outputs for each project. It builds output objects that mirror the
 * project's buildings, zones, groups, elevators and parkings, and pairs each one with the COMETH
 * output that has the same Index. From these pairs it derives surfaces, consumption per unit of
 * area, hourly building electricity, PV shares, monthly PV totals and regulatory maxima. The
 * building overload of Initialisation must run first. It fills the position-aligned arrays and
 * lists that the hourly and final handlers read, and it subscribes those handlers to Cadenceur's
 * OnEndHour and OnFinalization events. Clear removes both subscriptions and drops most of the
 * shared state, and the per-level handler work goes to three calculator objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Postpro_RT2012.PostPro_PEBN;
using COMETH.Data.Sortie.Bat.Data_Ascenseur;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Brasseur_Air;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Data_Parking;
using COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique;
using COMETH.Moteur;
using RT2012;
using RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur;
using RT2012.Data_RT2012.Entree.Data_RT_Parking;
using RT2012.Data_RT2012.Sortie.Data_RT_Sortie_Parking;
using RT2012.Entree;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Simu;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using RT2012.Typologie;
using COMETH;
using RT2012.Extensions.Interfaces_Extension.Enums;

namespace RT2012.PostPro_RT
{
    // commentaire     3-3.   POST TRAITEMENT 2012     =============================================================================================
    // commentaire     Ce module post-traite les résultats de cométh.

    internal class PostPro_RT_C : COMETH_Objet
    {
        #region declaration variables

        /// <summary>
        /// Calculator that receives each building's output pair at every hour end and at
        /// finalisation.
        /// </summary>
        private readonly PostPro_RT_Calcul_Batiment_C m_PostPro_RT_Calcul_Batiment_C;

        /// <summary>
        /// Calculator that receives each group's output pair at every hour end and at finalisation.
        /// </summary>
        private readonly PostPro_RT_Calcul_Groupe_C m_PostPro_RT_Calcul_Groupe_C;

        /// <summary>
        /// Calculator used only at finalisation, once per group of each zone.
        /// </summary>
        private readonly PostPro_RT_Calcul_Zone_C m_PostPro_RT_Calcul_Zone_C;

        /// <summary>
        /// Element k is the COMETH parking output whose Index matches element k of
        /// m_RT_Data_Sortie_Parking_Global_Collection; it is filled by the parking overload of
        /// Initialisation.
        /// </summary>
        private COMETH_Data_Sortie_Parking[] m_Data_Parking_Sortie_Collection; // taille  =  nb parking;
        /// <summary>
        /// Aligned by position with m_RT_Data_Sortie_Batiment_C_Global_Collection, so the handlers
        /// can pass the same k into both.
        /// </summary>
        private COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection; // taille  =  nb batiments;

        /// <summary>
        /// Aligned by position with m_RT_Data_Sortie_Ascenseur_C_Global_Collection; its length is
        /// that list's count when Initialisation runs.
        /// </summary>
        private COMETH_Data_Sortie_Ascenseur[] m_Data_Ascenseur_Sortie_Collection; // taille  =  nb Ascenseurs;

        /// <summary>
        /// Aligned by position with m_RT_Data_Sortie_Zone_C_Global_Collection;
        /// Calcul_Exigences_Reglementaires_Groupes reads it through the position it finds in that
        /// list.
        /// </summary>
        private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection; // taille  =  nb Zones;


        /// <summary>
        /// Aligned by position with m_RT_Data_Sortie_Groupe_C_Global_Collection and read by both
        /// event handlers.
        /// </summary>
        private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection; // taille  =  nb Groupes;


        /// <summary>
        /// Same list object the caller passes to Initialisation, so results written here are
        /// visible to the caller.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_C> m_RT_Data_Sortie_Batiment_C_Global_Collection;


        private List<RT_Data_Sortie_Ascenseur_C> m_RT_Data_Sortie_Ascenseur_C_Global_Collection;


        /// <summary>
        /// Flat list of every zone output in building-then-zone order; the objects are shared with
        /// each building's Data_Sortie_Zone_C_Collection.
        /// </summary>
        private List<RT_Data_Sortie_Zone_C> m_RT_Data_Sortie_Zone_C_Global_Collection;


        /// <summary>
        /// Flat list of every group output in building, zone, group order; the objects are shared
        /// with each zone's Data_Sortie_Groupe_C_Collection.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_C> m_RT_Data_Sortie_Groupe_C_Global_Collection;


        /// <summary>
        /// Built only by Creation_Data_Sortie_Generation and reset to null by Clear.
        /// </summary>
        private List<RT_Data_Sortie_Generation> m_RT_Data_Sortie_Generation_Global_Collection;

        /// <summary>
        /// Same list object as the caller's parking list; it is assigned in the parking overload of
        /// Creation_Data_Sortie_C.
        /// </summary>
        private List<RT_Data_Sortie_Parking_C> m_RT_Data_Sortie_Parking_Global_Collection;
        #endregion

        /// <summary>
        /// The three calculators are created once here and are readonly, so they persist across
        /// Clear and later Initialisation calls.
        /// </summary>
        public PostPro_RT_C()
        {
            m_PostPro_RT_Calcul_Batiment_C = new PostPro_RT_Calcul_Batiment_C();

            m_PostPro_RT_Calcul_Groupe_C = new PostPro_RT_Calcul_Groupe_C();

            m_PostPro_RT_Calcul_Zone_C = new PostPro_RT_Calcul_Zone_C();
        }

        #region Création des data_Sortie_C
        // @@@R    -/|\ Va servir à regrouper dans les classes de sortie ce qu'il y 
        // a de propre à la RT2012

        ///<summary>
        ///"Création des sorties spécifiques de la réglementation normative en batiment"
        ///</summary>
        /// 
        private void Creation_Data_Sortie_C(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Parking_C> aRT_Data_Sortie_Parking_Collection)
        {
            // The caller's list becomes the global list before the loop, so the entries added
            // below appear in both.
            m_RT_Data_Sortie_Parking_Global_Collection = aRT_Data_Sortie_Parking_Collection;
            foreach (RT_Data_Parking lParking in aRT_Data_Projet.Parking_Collection)
            {
                // Only Index is copied; the other fields are filled later by Initialisation from
                // the matching COMETH parking output.
                RT_Data_Sortie_Parking_C lSortieParking_C = new RT_Data_Sortie_Parking_C();
                lSortieParking_C.Index = lParking.Index;
                aRT_Data_Sortie_Parking_Collection.Add(lSortieParking_C);
            }
        }
        private void Creation_Data_Sortie_C(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            // Keeps a reference to the caller's list and starts fresh zone, group and elevator
            // lists, so each call replaces the previous flattening.
            m_RT_Data_Sortie_Batiment_C_Global_Collection = aRT_Data_Sortie_Batiment_C_Collection;
            m_RT_Data_Sortie_Zone_C_Global_Collection = new List<RT_Data_Sortie_Zone_C>();
            m_RT_Data_Sortie_Groupe_C_Global_Collection = new List<RT_Data_Sortie_Groupe_C>();
            // The elevator outputs created below are attached only to their building's
            // Data_Sortie_Ascenseur_C_Collection, not to this list.
            m_RT_Data_Sortie_Ascenseur_C_Global_Collection = new List<RT_Data_Sortie_Ascenseur_C>();

            foreach (RT_Data_Batiment lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_C lSortieBat_C = new RT_Data_Sortie_Batiment_C();
                lSortieBat_C.Index = lBatiment.Index;
                lSortieBat_C.Name = lBatiment.Name;

                lSortieBat_C.O_Type_Reseau = lBatiment.Type_Reseau;

                lSortieBat_C.O_RatENR_rdch = lBatiment.RatENR_rdch;
                lSortieBat_C.O_RatENR_rdfr = lBatiment.RatENR_rdfr;

                // Reset to zero here and again in Calcul_ShonRT_Zone_Batiment, which then
                // accumulates the zone surfaces into it.
                lSortieBat_C.O_Shon_RT = 0.0;

                foreach (RT_Data_Ascenseur lAscenseur in lBatiment.Ascenseur_Collection)
                {
                    RT_Data_Sortie_Ascenseur_C lSortieAscenseur_C = new RT_Data_Sortie_Ascenseur_C();
                    lSortieAscenseur_C.Index = lAscenseur.Index;
                    lSortieBat_C.Data_Sortie_Ascenseur_C_Collection.Add(lSortieAscenseur_C);
                }
                
                foreach (RT_Data_Zone lZone in lBatiment.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_C lSortieZone_C = new RT_Data_Sortie_Zone_C();
                    lSortieZone_C.Typologie = lZone.Typologie;
                    lSortieZone_C.Index = lZone.Index;
                    lSortieZone_C.Name = lZone.Name;
                    lSortieZone_C.Usage = lZone.Usage;
                    // The group count of the zone serves as the divisor for a plain average of the
                    // network CO2 contents below.
                    int lNbGroupe = lZone.Groupe_Collection.Count;

                    double lContenuCO2Reseau_Ch = 0;
                    double lContenuCO2Reseau_Fr = 0;

                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                    {
                        // Each group's share is divided before it is summed; for example, contents
                        // 0.2 and 0.4 over two groups give 0.1 + 0.2 = 0.3. With no groups the
                        // loop never runs and both averages stay 0.
                        lContenuCO2Reseau_Ch += lGroupe.Contenu_CO2_Reseau_Ch / lNbGroupe;
                        lContenuCO2Reseau_Fr += lGroupe.Contenu_CO2_Reseau_Fr / lNbGroupe;
                    }

                    lSortieZone_C.m_Contenu_CO2_Reseau_Ch = lContenuCO2Reseau_Ch;
                    lSortieZone_C.m_Contenu_CO2_Reseau_Fr = lContenuCO2Reseau_Fr;

                    foreach (IRT_Data_Ventilation_Mecanique lVentilation_Mecanique in lZone.Ventilation_Mecanique_Collection)
                    {
                        RT_Data_Sortie_Ventilation_Mecanique lSortieVentilation_Mecanique = new RT_Data_Sortie_Ventilation_Mecanique();
                        lSortieVentilation_Mecanique.Index = lVentilation_Mecanique.Index;
                        lSortieVentilation_Mecanique.Name = lVentilation_Mecanique.Name;
                        lSortieVentilation_Mecanique.Taux_AN = lVentilation_Mecanique.T_aux_AN;

                        lSortieZone_C.Data_Sortie_Ventilation_Mecanique_Collection.Add(lSortieVentilation_Mecanique);
                    }

                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_C lSortieGroupe_C = new RT_Data_Sortie_Groupe_C();
                        lSortieGroupe_C.Index = lGroupe.Index;
                        lSortieGroupe_C.Name = lGroupe.Name;

                        double Shab = 0.0;
                        double Surt = 0.0;
                        // Single-family houses and offices keep the group's SHAB and leave SURT at
                        // 0, while every other usage keeps SURT and leaves SHAB at 0; the later
                        // surface sums and Shon_RT split rely on this.
                        if (lZone.Usage == RT_Usage.Maison_individuelle || lZone.Usage == RT_Usage.Bureaux)
                        {
                            Shab = lGroupe.SHAB;
                            lSortieGroupe_C.O_SHAB = Shab;
                            lSortieGroupe_C.O_SURT = Surt;
                        }
                        else
                        {
                            Surt = lGroupe.SURT;
                            lSortieGroupe_C.O_SHAB = Shab;
                            lSortieGroupe_C.O_SURT = Surt;
                        }

                        lSortieZone_C.Data_Sortie_Groupe_C_Collection.Add(lSortieGroupe_C);
                        // The same object goes into the zone's list and the flat global list, so
                        // later writes through either are seen by both.
                        m_RT_Data_Sortie_Groupe_C_Global_Collection.Add(lSortieGroupe_C);
                    }

                    lSortieBat_C.Data_Sortie_Zone_C_Collection.Add(lSortieZone_C);
                    m_RT_Data_Sortie_Zone_C_Global_Collection.Add(lSortieZone_C);
                }

                aRT_Data_Sortie_Batiment_C_Collection.Add(lSortieBat_C);
            }
        }

        /// <summary>
        /// Computes zone and building Shon_RT. It must run after Creation_Data_Sortie_C has filled
        /// the global lists, and before any division by Shon_RT in Initialisation.
        /// </summary>
        private void Calcul_ShonRT_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            foreach (RT_Data_Batiment lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_C lSortieBat_C = null;
                // Finds the building output with the same Index and clears its Shon_RT so that the
                // zone loop below rebuilds it from zero.
                foreach (RT_Data_Sortie_Batiment_C item in m_RT_Data_Sortie_Batiment_C_Global_Collection
                )
                {
                    if (lBatiment.Index == item.Index)
                    {
                        lSortieBat_C = item;
                        lSortieBat_C.O_Shon_RT = 0.0;
                        break;
                    }
                }

                foreach (RT_Data_Zone lZone in lBatiment.Zone_Collection)
                {
                    // Linear search for the position of the zone output with the same Index; the
                    // first match wins.
                    int i = 0;
                    foreach (RT_Data_Sortie_Zone_C item in m_RT_Data_Sortie_Zone_C_Global_Collection)
                    {
                        if (lZone.Index == item.Index)
                        {
                            break;
                        }

                        i = i + 1;
                    }

                    // For usages other than single-family houses and offices, the zone Shon_RT is
                    // the sum of group SURT times the typology's surface coefficient. For example,
                    // SURT 40 + 60 with a coefficient of 1.1 gives 110. Single-family houses and
                    // offices take the zone's SHON_RT input directly.
                    if (!(lZone.Usage == RT_Usage.Maison_individuelle) && !(lZone.Usage == RT_Usage.Bureaux))
                    {
                        foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                            m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_Shon_RT += lGroupe.SURT;
                        m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_Shon_RT *=
                            m_RT_Data_Sortie_Zone_C_Global_Collection[i].Typologie
                                .Get_Coefficient_Multiplicatif_De_Surface();
                    }
                    else
                        m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_Shon_RT = lZone.SHON_RT;
                    // Building Shon_RT is the plain sum of its zones' Shon_RT.
                    lSortieBat_C.O_Shon_RT += m_RT_Data_Sortie_Zone_C_Global_Collection[i].O_Shon_RT;
                }
            }
        }

        #endregion

        /// <summary>
        /// Parking counterpart of Initialisation: it creates the parking outputs, copies COMETH
        /// parking results onto them and aligns the parking array by Index. It registers no
        /// Cadenceur handler.
        /// </summary>
        public void Initialisation(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet,
            List<RT_Data_Sortie_Parking_C> aRT_Data_Sortie_Parking_Collection)
        {
            Creation_Data_Sortie_C(aRT_Data_Projet, aRT_Data_Sortie_Parking_Collection);
            int lNbParking = m_RT_Data_Sortie_Parking_Global_Collection.Count;

            m_Data_Parking_Sortie_Collection = new COMETH_Data_Sortie_Parking[lNbParking];
            List<COMETH_Data_Sortie_Parking> lData_Parking_Sortie_Collection =
                new List<COMETH_Data_Sortie_Parking>();
            foreach (COMETH_Data_Sortie_Parking lCOMETH_Data_Sortie_Parking in aSortie_Projet
                .Data_Sortie_Parking_Collection)
            {
                // List.Find returns the first RT parking output whose Index equals this COMETH
                // parking's Index.
                RT_Data_Sortie_Parking_C lRT_Data_Sortie_Parking_C =
                    aRT_Data_Sortie_Parking_Collection.Find(e =>
                        e.Index == lCOMETH_Data_Sortie_Parking.Index);

                // Copies the two COMETH parking values onto the RT output and keeps the COMETH
                // object for the alignment step below.
                lRT_Data_Sortie_Parking_C.O_Eec = lCOMETH_Data_Sortie_Parking.O_Eec;
                lRT_Data_Sortie_Parking_C.O_Event = lCOMETH_Data_Sortie_Parking.O_Event;
                lData_Parking_Sortie_Collection.Add(lCOMETH_Data_Sortie_Parking);
            }

            // Puts the COMETH parking outputs into the same order as the RT list; Find yields null
            // for a slot whose Index has no COMETH output.
            for (int lParking_Num = 0; lParking_Num < lNbParking; lParking_Num++)
                m_Data_Parking_Sortie_Collection[lParking_Num] =
                    lData_Parking_Sortie_Collection.Find(e =>
                        e.Index == m_RT_Data_Sortie_Parking_Global_Collection[lParking_Num].Index);
            // Only the local reference is cleared; the array still points at the COMETH objects.
            lData_Parking_Sortie_Collection = null;
        }


        ///<summary>
        ///"Initialisation des données du post-traitement 
        ///en batiment"
        ///</summary>
        /// 

        public void Initialisation(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet,
            List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            // Builds the RT output tree and fills the flat global lists; the counts and array
            // sizes below depend on it.
            Creation_Data_Sortie_C(aRT_Data_Projet, aRT_Data_Sortie_Batiment_C_Collection);

            int lNbBatiments = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            int lNbAscenseurs = m_RT_Data_Sortie_Ascenseur_C_Global_Collection.Count;
            int lNbZones = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int lNbGroupes = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[lNbBatiments];
            m_Data_Ascenseur_Sortie_Collection = new COMETH_Data_Sortie_Ascenseur[lNbAscenseurs];
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lNbZones];
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lNbGroupes];

            List<COMETH_Data_Sortie_Batiment> lData_Batiment_Sortie_Collection =
                new List<COMETH_Data_Sortie_Batiment>();
            List<COMETH_Data_Sortie_Ascenseur> lData_Ascenseur_Sortie_Collection =
                new List<COMETH_Data_Sortie_Ascenseur>();
            List<COMETH_Data_Sortie_Zone> lData_Zone_Sortie_Collection = new List<COMETH_Data_Sortie_Zone>();
            List<COMETH_Data_Sortie_Groupe> lData_Groupe_Sortie_Collection =
                new List<COMETH_Data_Sortie_Groupe>();


            // Flattens the COMETH output tree into one list per level, so the lookups by Index
            // below can search across all buildings.
            foreach (COMETH_Data_Sortie_Batiment lCOMETH_Data_Sortie_Batiment in aSortie_Projet
                .Data_Sortie_Batiment_Collection)
            {
                lData_Batiment_Sortie_Collection.Add(lCOMETH_Data_Sortie_Batiment);

                foreach (COMETH_Data_Sortie_Ascenseur lCOMETH_Data_Sortie_Ascenseur in lCOMETH_Data_Sortie_Batiment
                    .Data_Sortie_Ascenseur_Collection)
                {
                    lData_Ascenseur_Sortie_Collection.Add(lCOMETH_Data_Sortie_Ascenseur);
                }

                foreach (COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone in lCOMETH_Data_Sortie_Batiment
                    .Data_Sortie_Zone_Collection)
                {
                    lData_Zone_Sortie_Collection.Add(lCOMETH_Data_Sortie_Zone);

                    foreach (COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe in lCOMETH_Data_Sortie_Zone
                        .Data_Sortie_Groupe_Collection)
                    {
                        lData_Groupe_Sortie_Collection.Add(lCOMETH_Data_Sortie_Groupe);
                    }
                }
            }

            // Each loop fills array slot k with the COMETH output whose Index matches the RT
            // output at position k. The handlers and Calcul_Exigences_Reglementaires_Groupes rely
            // on this pairing by position.
            for (int lBatiment_Num = 0; lBatiment_Num < lNbBatiments; lBatiment_Num++)
                m_Data_Batiment_Sortie_Collection[lBatiment_Num] = lData_Batiment_Sortie_Collection.Find(e =>
                    e.Index == m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num].Index);

            for (int lAscenseur_Num = 0; lAscenseur_Num < lNbAscenseurs; lAscenseur_Num++)
                m_Data_Ascenseur_Sortie_Collection[lAscenseur_Num] = lData_Ascenseur_Sortie_Collection.Find(
                    e =>
                        e.Index == m_RT_Data_Sortie_Ascenseur_C_Global_Collection[lAscenseur_Num].Index);

            for (int lZone_Num = 0; lZone_Num < lNbZones; lZone_Num++)
                m_Data_Zone_Sortie_Collection[lZone_Num] =
                    lData_Zone_Sortie_Collection.Find(e =>
                        e.Index == m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].Index);

            for (int lGroupe_Num = 0; lGroupe_Num < lNbGroupes; lGroupe_Num++)
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] =
                    lData_Groupe_Sortie_Collection.Find(e =>
                        e.Index == m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num].Index);

            // Zone and building Shon_RT must exist before the divisions by Shon_RT that follow.
            Calcul_ShonRT_Zone_Batiment(aRT_Data_Projet);

            foreach (RT_Data_Sortie_Batiment_C sortieBat_C in aRT_Data_Sortie_Batiment_C_Collection)
            {
                foreach (RT_Data_Sortie_Ascenseur_C lRT_Data_Sortie_Ascenseur_C in sortieBat_C
                    .Data_Sortie_Ascenseur_C_Collection)
                {
                    // The elevator outputs are matched by Index in the flattened COMETH list, not
                    // through the aligned array.
                    COMETH_Data_Sortie_Ascenseur lCOMETH_Data_Sortie_Ascenseur =
                        lData_Ascenseur_Sortie_Collection.Find(e =>
                            e.Index == lRT_Data_Sortie_Ascenseur_C.Index);

                    // Every elevator energy value is scaled by 1/1000, so for example 2500 becomes
                    // 2.5.
                    lRT_Data_Sortie_Ascenseur_C.O_Eti = lCOMETH_Data_Sortie_Ascenseur.O_Eti / 1000.0;
                    lRT_Data_Sortie_Ascenseur_C.O_Etm = lCOMETH_Data_Sortie_Ascenseur.O_Etm / 1000.0;
                    lRT_Data_Sortie_Ascenseur_C.O_Emoy = lCOMETH_Data_Sortie_Ascenseur.O_Emoy / 1000.0;
                    lRT_Data_Sortie_Ascenseur_C.O_Etot = lCOMETH_Data_Sortie_Ascenseur.O_Etot / 1000.0;
                    // Scaled total divided by the building's Shon_RT; for example, a total of
                    // 50000 and a Shon_RT of 200 give 50 / 200 = 0.25.
                    lRT_Data_Sortie_Ascenseur_C.m_O_Cef_asc =
                        lCOMETH_Data_Sortie_Ascenseur.O_Etot / 1000.0 / sortieBat_C.O_Shon_RT;
                    lRT_Data_Sortie_Ascenseur_C.O_Ndem = lCOMETH_Data_Sortie_Ascenseur.O_Ndem;
                    lRT_Data_Sortie_Ascenseur_C.O_Tmobh = lCOMETH_Data_Sortie_Ascenseur.O_Tmobh;
                }

                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in sortieBat_C.Data_Sortie_Zone_C_Collection)
                {
                    COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone =
                        lData_Zone_Sortie_Collection.Find(e =>
                            e.Index == lRT_Data_Sortie_Zone_C.Index);

                    // @@@R afin de déporter les calculs des données spécifiques RT dans
                    // les classes de la RT.
                    // on calcule les valeurs resultat
                    lRT_Data_Sortie_Zone_C.O_Cef_asc = lCOMETH_Data_Sortie_Zone.O_Pcab.Sum() / 1000.0 /
                                                       lRT_Data_Sortie_Zone_C.O_Shon_RT;
                    // Each of these three values sums a zone's hourly series over the whole run,
                    // scales it by 1/1000 and divides by zone Shon_RT; for example, a sum of
                    // 120000 with Shon_RT 100 gives 1.2.
                    lRT_Data_Sortie_Zone_C.O_Cef_park_ecl = lCOMETH_Data_Sortie_Zone.O_Pec_app.Sum() / 1000.0 /
                                                            lRT_Data_Sortie_Zone_C.O_Shon_RT;
                    lRT_Data_Sortie_Zone_C.O_Cef_park_vent = lCOMETH_Data_Sortie_Zone.O_Pvent.Sum() / 1000.0 /
                                                             lRT_Data_Sortie_Zone_C.O_Shon_RT;
                    // Only single-family house zones get a circulation lighting series, built from
                    // the typology's mobility value and the zone's Shon_RT.
                    if (RT_Usage.Maison_individuelle == lRT_Data_Sortie_Zone_C.Usage)
                    {
                        PostPro_EclairageCirculation lPostPro_EclairageCirculation =
                            new PostPro_EclairageCirculation(lRT_Data_Sortie_Zone_C.Typologie.Mobilite,
                                                             lRT_Data_Sortie_Zone_C.O_Shon_RT);
                        // Written back onto the COMETH zone because the hourly electricity loop
                        // below reads O_Cef_circ_ecl from there, so this must happen first.
                        lCOMETH_Data_Sortie_Zone.O_Cef_circ_ecl = lPostPro_EclairageCirculation.O_Cef_circ_ecl;

                        lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel =
                            lPostPro_EclairageCirculation.O_Cef_circ_ecl.Sum() / 1000.0 /
                            lRT_Data_Sortie_Zone_C.O_Shon_RT;
                        lRT_Data_Sortie_Zone_C.O_Cef_us_immob_annuel +=
                            lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel;
                        // The annual circulation lighting figure is added both to the zone's
                        // annual total and to this cell of the crossed consumption matrix.
                        lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9] +=
                            lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel;
                    }
                    else
                    {
                        lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel = 0.0;
                    }

                    foreach (COMETH_Data_Sortie_Puits_Hydraulique lCOMETH_Data_Sortie_Puits_Hydraulique in
                        lCOMETH_Data_Sortie_Zone.Data_Puits_Hydraulique_Sortie_Collection)
                    {
                        // The summed cumulative consumption of every hydraulic well of the zone is
                        // added to the same matrix cell.
                        lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9] +=
                            lCOMETH_Data_Sortie_Puits_Hydraulique.O_Cef_cumul.Sum();
                    }

                    // calcul des surfaces par zone
                    lRT_Data_Sortie_Zone_C.O_SHAB = 0;
                    // Zone SHAB and SURT are rebuilt from zero as the sums of their groups, which
                    // hold only one of the two surfaces each.
                    lRT_Data_Sortie_Zone_C.O_SURT = 0;
                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C
                        .Data_Sortie_Groupe_C_Collection)
                    {
                        lRT_Data_Sortie_Zone_C.O_SHAB += lRT_Data_Sortie_Groupe_C.O_SHAB;
                        lRT_Data_Sortie_Zone_C.O_SURT += lRT_Data_Sortie_Groupe_C.O_SURT;
                    }

                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C
                        .Data_Sortie_Groupe_C_Collection)
                    {
                        COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe =
                            lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.Find(e =>
                                e.Index == lRT_Data_Sortie_Groupe_C.Index);

                        // Offices and single-family houses split the zone Shon_RT in proportion to
                        // group SHAB; for example, SHAB 60 of a zone SHAB of 150 with zone Shon_RT
                        // 180 gives 60 × 180 / 150 = 72. Other usages use group SURT times the
                        // surface coefficient.
                        if (lRT_Data_Sortie_Zone_C.Typologie.Usage == RT_Usage.Bureaux ||
                            lRT_Data_Sortie_Zone_C.Typologie.Usage == RT_Usage.Maison_individuelle)
                            lRT_Data_Sortie_Groupe_C.O_Shon_RT = lRT_Data_Sortie_Groupe_C.O_SHAB *
                                                                  lRT_Data_Sortie_Zone_C.O_Shon_RT /
                                                                  lRT_Data_Sortie_Zone_C.O_SHAB;
                        else
                            lRT_Data_Sortie_Groupe_C.O_Shon_RT = lRT_Data_Sortie_Groupe_C.O_SURT *
                                                                  lRT_Data_Sortie_Zone_C.Typologie
                                                                     .Get_Coefficient_Multiplicatif_De_Surface();

                        // The summed consumption of every air circulator of the group also goes
                        // into the zone's matrix cell.
                        foreach (COMETH_Data_Sortie_Brasseur_Air lCOMETH_Data_Sortie_Brasseur_Air in
                            lCOMETH_Data_Sortie_Groupe.Data_Sortie_Brasseur_Air_Collection)
                        {
                            lRT_Data_Sortie_Zone_C.Matrice_Croise_Cons_EF.Matrice[6, 9] +=
                                lCOMETH_Data_Sortie_Brasseur_Air.O_C_BA.Sum();
                        }
                    }
                }
            }

            aRT_Data_Sortie_Batiment_C_Collection.ForEach(sortieBat_C =>
            {
                // One slot for each simulation step of Cadenceur.Duree_Simul, filled below with
                // the building's electricity use at that step.
                sortieBat_C.O_Q_elecTsus_cons = new double[Cadenceur.Duree_Simul.Valeur];
                sortieBat_C.Data_Sortie_Zone_C_Collection.ForEach(z =>
                {
                    COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone =
                        lData_Zone_Sortie_Collection.Find(e =>
                            e.Index == z.Index);
                    // For each step, the zone's electricity use is the electric part of heating,
                    // cooling and domestic hot water for each group, plus lighting and the
                    // ventilation and distribution auxiliaries, plus five zone-level series.
                    for (int lTsimul = 0; lTsimul < Cadenceur.Duree_Simul.Valeur; lTsimul++)
                    {
                        double usageElec = 0;
                        lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.ForEach(item =>
                        {
                            usageElec +=
                                // PCEF[Itag][3][Pass[2]]+PCEF[Itag][1][Pass[2]]+PCEF[Itag][7][Pass[2]]
                                item.O_Q_Cef[lTsimul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite] +
                                item.O_Q_Cef[lTsimul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite] +
                                item.O_Q_Cef[lTsimul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite] +
                                item.O_W_Ecl_Horaire[lTsimul] +
                                item.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.AuxVentilation] +
                                item.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.AuxDistribution];
                        });

                        usageElec += lCOMETH_Data_Sortie_Zone.O_Cef_circ_ecl[lTsimul];
                        usageElec += lCOMETH_Data_Sortie_Zone.O_Pec_app[lTsimul];
                        usageElec += lCOMETH_Data_Sortie_Zone.O_Pvent[lTsimul];
                        usageElec += lCOMETH_Data_Sortie_Zone.O_Pcab[lTsimul];
                        usageElec += lCOMETH_Data_Sortie_Zone.O_C_ef_us_mob[lTsimul];
                        // This is added per zone, so a building holding several zones sums all
                        // its zones' values for each hour.
                        sortieBat_C.O_Q_elecTsus_cons[lTsimul] += usageElec;
                    }
                });
            });

            // The PV arrays are reallocated here, so any earlier values are discarded before the
            // distribution below.
            aRT_Data_Sortie_Batiment_C_Collection.ForEach(b =>
            {
                b.O_Ef_prod_PV_tot = new double[Cadenceur.Duree_Simul.Valeur];
                b.O_Ef_prod_PV_projet = new double[Cadenceur.Duree_Simul.Valeur];
            });

            // @@@R distribution des productions PV au prorata de la conso élec de chaque batiment
            for (int lTsimul = 0; lTsimul < Cadenceur.Duree_Simul.Valeur; lTsimul++)
            {
                // The denominator is the electricity use of all buildings at this step.
                double denom = aRT_Data_Sortie_Batiment_C_Collection.Sum(b => b.O_Q_elecTsus_cons[lTsimul]);
                aRT_Data_Sortie_Batiment_C_Collection.ForEach(b =>
                {
                    COMETH_Data_Sortie_Batiment batimentCometh =
                        aSortie_Projet.Data_Sortie_Batiment_Collection.Find(e => e.Index == b.Index);
                    // Each building receives its own undistributed project PV value weighted by
                    // its share of total use; for example, uses of 30 and 10 with a value of 8
                    // give 8 × 30 / 40 = 6. A zero denominator gives 0 instead of dividing.
                    b.O_Ef_prod_PV_projet[lTsimul] = denom == 0.0
                        ? 0.0
                        : batimentCometh.O_Ef_prod_PV_projetNonRepartiBat[lTsimul] *
                          b.O_Q_elecTsus_cons[lTsimul] / denom;
                    // The building's total PV is its distributed project share plus its own PV
                    // production at the same step.
                    b.O_Ef_prod_PV_tot[lTsimul] =
                        (b.O_Ef_prod_PV_projet[lTsimul] + batimentCometh.O_Ef_Pro_PV[lTsimul]);
                });
            }

            // @@@R Agregation de la production des ENR sur base mensuelle dans un bâtiment
            aRT_Data_Sortie_Batiment_C_Collection.ForEach(sortieBat_C =>
            {
                for (int lTsimul = 0; lTsimul < Cadenceur.Duree_Simul.Valeur; lTsimul++)
                {
                    // Column 8 of Data_Cadenceur minus 1 gives the zero-based monthly slot; a
                    // value of 3 goes into slot 2.
                    int _mois = Cadenceur.Data_Cadenceur[lTsimul, 8] - 1;
                    // Adds onto whatever the monthly slots already hold; nothing here resets them.
                    sortieBat_C.O_ef_pro_PV_projet_mois[_mois].Valeur += sortieBat_C.O_Ef_prod_PV_projet[lTsimul];
                    sortieBat_C.O_ef_PV_tot_mois[_mois].Valeur += sortieBat_C.O_Ef_prod_PV_tot[lTsimul];
                }
            });

            // Regulatory maxima are computed for every zone after Shon_RT is known, because zone
            // Shon_RT feeds the surface modulation.
            foreach (RT_Data_Batiment lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lZone in lBatiment.Zone_Collection)
                    Calcul_Exigences_Reglementaires_Groupes(lZone, aRT_Data_Projet.Simu.Altitude);
            }

            // Surface-weighted averages. Zone Cep_Max is the sum of group Cep_Max × group Shon_RT
            // divided by zone Shon_RT; for example, (100 × 60 + 80 × 40) / 100 = 92. Building
            // Cep_Max is built the same way from its zones.
            double maxCep_Max_Bat = 0.0;
            double maxCep_Max_Ug = 0.0;
            foreach (RT_Data_Sortie_Batiment_C sortieBat_C in m_RT_Data_Sortie_Batiment_C_Global_Collection)
            {
                maxCep_Max_Bat = 0.0;
                foreach (RT_Data_Sortie_Zone_C sortieZone_C in sortieBat_C.Data_Sortie_Zone_C_Collection)
                {
                    maxCep_Max_Ug = 0.0;
                    foreach (RT_Data_Sortie_Groupe_C sortieGroupe_C in sortieZone_C.Data_Sortie_Groupe_C_Collection)
                        maxCep_Max_Ug += sortieGroupe_C.O_Cep_Max * sortieGroupe_C.O_Shon_RT;
                    sortieZone_C.O_Cep_Max = maxCep_Max_Ug / sortieZone_C.O_Shon_RT;
                    maxCep_Max_Bat += sortieZone_C.O_Cep_Max * sortieZone_C.O_Shon_RT;
                }

                sortieBat_C.O_Cep_Max = maxCep_Max_Bat / sortieBat_C.O_Shon_RT;
            }

            lData_Groupe_Sortie_Collection = null;
            lData_Zone_Sortie_Collection = null;
            lData_Batiment_Sortie_Collection = null;

            // @@@R choix des évènements synchrones pour l'appel des procédures de post traitement
            Cadenceur.OnFinalization += Post_Traitement_Final;
            // The handlers are registered last, after every array and list they read is filled.
            // Clear must run before another Initialisation, or each handler is registered twice
            // and runs twice per event.
            Cadenceur.OnEndHour += Post_Traitement_Horaire;
        }

        /// <summary>
        /// Removes both Cadenceur subscriptions, then drops the building, zone and group arrays and
        /// the zone, group and generation lists.
        /// </summary>
        public void Clear()
        {
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;
            Cadenceur.OnFinalization -= Post_Traitement_Final;
            m_Data_Batiment_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            m_Data_Groupe_Sortie_Collection = null;
            m_RT_Data_Sortie_Zone_C_Global_Collection = null;
            m_RT_Data_Sortie_Groupe_C_Global_Collection = null;
            m_RT_Data_Sortie_Generation_Global_Collection = null;
        }

        /// <summary>
        /// Hourly pass over buildings, then groups, each with its RT output and the COMETH output
        /// at the same position; zones get no hourly call.
        /// </summary>
        private void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            int lNbBatiments = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            for (int lBatiment_Num = 0; lBatiment_Num < lNbBatiments; lBatiment_Num++)
            {
                m_PostPro_RT_Calcul_Batiment_C.Post_Traitement_Horaire(
                    m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num],
                    m_Data_Batiment_Sortie_Collection[lBatiment_Num]);
            }

            int lNbGroupes = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;
            for (int lGroupe_Num = 0; lGroupe_Num < lNbGroupes; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_C.Post_Traitement_Horaire(
                    m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num],
                    m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }
        }

        /// <summary>
        /// Final pass in order: groups, then zones, then buildings. The building call also receives
        /// its zone list.
        /// </summary>
        private void Post_Traitement_Final(object Sender, EventArgs e)
        {
            int lNbBatiments = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            int lNbZones = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int lNbGroupes = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;
            for (int lGroupe_Num = 0; lGroupe_Num < lNbGroupes; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_C.Post_Traitement_Final(
                    m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }

            for (int lZone_Num = 0; lZone_Num < lNbZones; lZone_Num++)
            {
                // The zone calculator is called once for each group of the zone, passing that
                // group together with the zone pair.
                foreach (RT_Data_Sortie_Groupe_C groupe in m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].Data_Sortie_Groupe_C_Collection)
                {
                    m_PostPro_RT_Calcul_Zone_C.Post_Traitement_Final(
                    m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num],
                    m_Data_Zone_Sortie_Collection[lZone_Num],
                    groupe);
                }
            }

            for (int lBatiment_Num = 0; lBatiment_Num < lNbBatiments; lBatiment_Num++)
            {
                m_PostPro_RT_Calcul_Batiment_C.Post_Traitement_Final(
                    m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num],
                    m_Data_Batiment_Sortie_Collection[lBatiment_Num],
                    m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num].Data_Sortie_Zone_C_Collection);
            }
        }

        ///<summary>
        ///"Calcul des exigences réglemenatires normatives"
        ///</summary>
        private void Calcul_Exigences_Reglementaires_Groupes(RT_Data_Zone aRT_Data_Zone,
            E_Classe_Altitude aE_Classe_Altitude)
        {
            // Finds the zone's position in the flat list so that the aligned COMETH array gives
            // the matching output; the first match wins.
            int lIndex = 0;
            foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in m_RT_Data_Sortie_Zone_C_Global_Collection)
            {
                if (lRT_Data_Sortie_Zone_C.Index == aRT_Data_Zone.Index)
                {
                    break;
                }

                lIndex = lIndex + 1;
            }

            COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = m_Data_Zone_Sortie_Collection[lIndex];
            RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C2 =
                m_RT_Data_Sortie_Zone_C_Global_Collection[lIndex];
            double lShonRT_Zone = lRT_Data_Sortie_Zone_C2.O_Shon_RT;
            // The zone counts as CE1 as soon as any of its groups is CE1; otherwise it stays CE2.
            E_Categorie_Ce1_Ce2 lE_Categorie_Ce1_Ce2_Zone = E_Categorie_Ce1_Ce2.CE2;
            foreach (RT_Data_Groupe lGroupe in aRT_Data_Zone.Groupe_Collection)
            {
                if (lGroupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    lE_Categorie_Ce1_Ce2_Zone = E_Categorie_Ce1_Ce2.CE1;
                    break;
                }
            }

            foreach (RT_Data_Groupe lGroupe in aRT_Data_Zone.Groupe_Collection)
                Calcul_Exigences_Reglementaires_Groupe(lRT_Data_Sortie_Zone_C2,
                                                       lCOMETH_Data_Sortie_Zone,
                                                       aE_Classe_Altitude,
                                                       lGroupe,
                                                       lShonRT_Zone,
                                                       aRT_Data_Zone.NB_logement,
                                                       aRT_Data_Zone.Typologie,
                                                       lE_Categorie_Ce1_Ce2_Zone);
        }

        /// <summary>
        /// Computes one group's Cep_Max and BEPOS thresholds from the typology's modulation
        /// coefficients and stores the coefficients on the group output. It locates the group by
        /// Index in the flat list.
        /// </summary>
        private void Calcul_Exigences_Reglementaires_Groupe(RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C,
            COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone,
            E_Classe_Altitude aE_Classe_Altitude,
            RT_Data_Groupe aRT_Data_Groupe,
            double aShonRT_Zone,
            int aNB_logement,
            Typologie_Base aTypologie,
            E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2_Zone)
        {
            int lIndex = 0;
            foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in m_RT_Data_Sortie_Groupe_C_Global_Collection)
            {
                if (lRT_Data_Sortie_Groupe_C.Index == aRT_Data_Groupe.Index)
                {
                    break;
                }

                lIndex = lIndex + 1;
            }

            COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[lIndex];
            RT_Data_Sortie_Groupe_C lSortieGroupe_C = m_RT_Data_Sortie_Groupe_C_Global_Collection[lIndex];

            // The geography, type and altitude coefficients use the group's own CE1/CE2 category,
            // while the surface coefficient uses the zone's Shon_RT, dwelling count and zone-wide
            // category.
            double lCep_MaxMoyen = aTypologie.GetCep_MaxMoyen();
            double lMcGeo = aTypologie.GetM_CGeo(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(),
                                                 aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lMcType = aTypologie.GetM_CType(aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lMcAlt = aTypologie.GetM_CAlt(aE_Classe_Altitude, aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lMcSurf = aTypologie.GetM_CSurf(lMcType, aShonRT_Zone, aNB_logement,
                                                   aE_Categorie_Ce1_Ce2_Zone);
            double lMcGes = aTypologie.GetM_CGes(aRT_Data_Groupe);

            // Cep_Max = Cep_MaxMoyen × Mctype × (Mcgeo + Mcalt + Mcsurf + Mcges); for example, 50
            // × 1 × (1.2 + 0 + 0.1 + 0) = 65.
            lSortieGroupe_C.O_Cep_Max = lCep_MaxMoyen * lMcType * (lMcGeo + lMcAlt + lMcSurf + lMcGes);
            lSortieGroupe_C.O_Mctype = lMcType;
            lSortieGroupe_C.O_Mcgeo = lMcGeo;
            lSortieGroupe_C.O_Mcalt = lMcAlt;
            lSortieGroupe_C.O_Mcsurf = lMcSurf;
            lSortieGroupe_C.O_Mcges = lMcGes;

            Typologie_Base lTypo = aTypologie;

            // calcul en Bbio
            double lCseuil = 50.0;
            // GetM_Bilan must return at least three values, since indices 0 to 2 are read below.
            double[] lMc_Bilan = lTypo.GetM_Bilan();
            double lProdEnR_Ref = lTypo.GetProdEnR_Ref3(aRT_Data_Groupe); // en kW

            // Single-family houses use fixed bases of 55 and 50 for the first two thresholds,
            // while other usages use 50 times the first two Mc_Bilan values.
            if (lTypo.Usage == RT_Usage.Maison_individuelle)
            {
                // Pour les habitations chaque élément n'est plus différentié (Chauffage, refroidissement, etc.)
                // il y a une cep maxi globale.
                lSortieGroupe_C.m_BilanBEPOS_max_1_intermediaire = 55.0 * lMcType * (lMcGeo + lMcAlt + lMcSurf);
                lSortieGroupe_C.m_BilanBEPOS_max_2_intermediaire = 50.0 * lMcType * (lMcGeo + lMcAlt + lMcSurf);
            }
            else
            {
                lSortieGroupe_C.m_BilanBEPOS_max_1_intermediaire =
                    lCseuil * lMc_Bilan[0] * lMcType * (lMcGeo + lMcAlt + lMcSurf);
                lSortieGroupe_C.m_BilanBEPOS_max_2_intermediaire =
                    lCseuil * lMc_Bilan[1] * lMcType * (lMcGeo + lMcAlt + lMcSurf);
            }

            // The third threshold subtracts the reference renewable production from its modulated
            // value; the fourth is always 0.
            lSortieGroupe_C.m_BilanBEPOS_max_3_intermediaire =
                lCseuil * lMc_Bilan[2] * lMcType * (lMcGeo + lMcAlt + lMcSurf) - lProdEnR_Ref;
            lSortieGroupe_C.m_BilanBEPOS_max_4_intermediaire =
                0.0;

            lSortieGroupe_C.O_McbilanBEPOS_1 = lMc_Bilan[0];
            lSortieGroupe_C.O_McbilanBEPOS_2 = lMc_Bilan[1];
            lSortieGroupe_C.O_McbilanBEPOS_3 = lMc_Bilan[2];

            // passage en sortie
            lSortieGroupe_C.O_Prodref = lProdEnR_Ref;
        }

        /// <summary>
        /// Builds one generation output per project generation, copying only its Index; Clear sets
        /// the resulting list back to null.
        /// </summary>
        private void Creation_Data_Sortie_Generation(RT_Data_Projet aRT_Data_Projet)
        {
            m_RT_Data_Sortie_Generation_Global_Collection = new List<RT_Data_Sortie_Generation>();
            foreach (Entree.Gen.RT_Data_Generation lGeneration in aRT_Data_Projet.Generation_Collection)
            {
                RT_Data_Sortie_Generation lSortieGeneration = new RT_Data_Sortie_Generation();
                lSortieGeneration.Index = lGeneration.Index;
                m_RT_Data_Sortie_Generation_Global_Collection.Add(lSortieGeneration);
            }
        }
    }
}
