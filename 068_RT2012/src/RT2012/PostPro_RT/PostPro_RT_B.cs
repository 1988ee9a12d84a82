/*
 * Builds a tree of Bbio output records (building, zone, group, window, opaque wall) that mirrors
 * the project input, fills it with surfaces, thermal losses, permeability and maximum Bbio values,
 * then drives per-hour and final calculations over it. Run is the only entry point. It creates the
 * records, pairs each one by Index with the matching COMETH simulation output object in parallel
 * arrays, and runs a fixed sequence of aggregations, because later steps read the O_Shon_RT values
 * set by earlier ones. The flat member lists and arrays are shared state for the private helpers
 * and for the two event handlers. Those handlers are attached to Cadenceur only while the pooled
 * post-processing runs, and all member state is nulled when Run ends.
 */
using System;
using COMETH;
using COMETH.Moteur;
using System.Collections.Generic;
using RT2012.Simu;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Typologie;
using RT2012.Entree.Eex;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Baie;
using COMETH.Data.Sortie.Bat.Data_Paroi_Opaque;
using RT2012.Extensions.Enums;
using RT2012.Sortie.RT_Data_Sortie_B;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Each Run call rebuilds all member lists and arrays and nulls them at its end, so the private
    /// helpers and handlers only find data while a Run is in progress.
    /// </summary>
    class PostPro_RT_B : COMETH_Objet
    {
        // ========================================================================
        private readonly PostPro_RT_Calcul_Baie_B m_PostPro_RT_Calcul_Baie_B;
        private readonly PostPro_RT_Calcul_Paroi_Opaque_B m_PostPro_RT_Calcul_Paroi_Opaque_B;
        private readonly PostPro_RT_Calcul_Groupe_B m_PostPro_RT_Calcul_Groupe_B;
        private readonly PostPro_RT_Calcul_Zone_B m_PostPro_RT_Calcul_Zone_B;
        private readonly PostPro_RT_Calcul_Batiment_B m_PostPro_RT_Calcul_Batiment_B;
        /// <summary>
        /// COMETH output objects, one array per level. Entry i of each array is the output object
        /// whose Index equals that of entry i in the matching m_RT_ list. Run fills these arrays,
        /// and every helper and handler reaches a pair through that shared position.
        /// </summary>
        private COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection;
        private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
        private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
        private COMETH_Data_Sortie_Baie[] m_Data_Baie_Sortie_Collection;
        private COMETH_Data_Sortie_Paroi_Opaque[] m_Data_Paroi_Opaque_Sortie_Collection;
        /// <summary>
        /// Flat lists of every RT output record at each level across all buildings, in depth-first
        /// creation order. The same objects are also held by their parents' collections, so a value
        /// written through either path is seen through both.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_B> m_RT_Data_Sortie_Batiment_B_Collection;
        private List<RT_Data_Sortie_Zone_B> m_RT_Data_Sortie_Zone_B_Collection;
        private List<RT_Data_Sortie_Groupe_B> m_RT_Data_Sortie_Groupe_B_Collection;
        private List<RT_Data_Sortie_Baie_B> m_RT_Data_Sortie_Baie_B_Collection;
        private List<RT_Data_Sortie_Paroi_Opaque_B> m_RT_Data_Sortie_Paroi_Opaque_B_Collection;
        // ========================================================================

        public PostPro_RT_B()
        {
            // The five calculators are created once and reused by every Run. Each one always
            // receives an RT record together with the COMETH output object at the same position.
            m_PostPro_RT_Calcul_Baie_B = new PostPro_RT_Calcul_Baie_B();
            m_PostPro_RT_Calcul_Paroi_Opaque_B = new PostPro_RT_Calcul_Paroi_Opaque_B();
            m_PostPro_RT_Calcul_Groupe_B = new PostPro_RT_Calcul_Groupe_B();
            m_PostPro_RT_Calcul_Zone_B = new PostPro_RT_Calcul_Zone_B();
            m_PostPro_RT_Calcul_Batiment_B = new PostPro_RT_Calcul_Batiment_B();
        }

        #region Fonctions privees

        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de creer les données finales liees a l'objectif Bbio RT
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Creation_Data_Sortie_B(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_B> aData_Sortie_Batiment_B_Collection)
        {
            // Fresh lists on every call, so records left by an earlier Run never take part in the
            // positional pairing that Run builds next.
            m_RT_Data_Sortie_Batiment_B_Collection = new List<RT_Data_Sortie_Batiment_B>();
            m_RT_Data_Sortie_Zone_B_Collection = new List<RT_Data_Sortie_Zone_B>();
            m_RT_Data_Sortie_Groupe_B_Collection = new List<RT_Data_Sortie_Groupe_B>();
            m_RT_Data_Sortie_Baie_B_Collection = new List<RT_Data_Sortie_Baie_B>();
            m_RT_Data_Sortie_Paroi_Opaque_B_Collection = new List<RT_Data_Sortie_Paroi_Opaque_B>();

            // Walks buildings, zones, groups, then windows and opaque walls in input order. Each
            // new record is added both to its parent and to the flat member list, so the flat
            // order is depth-first. Example: building B1 with zones Z1 (groups G1, G2) and Z2 (G3)
            // gives the zone list Z1, Z2 and the group list G1, G2, G3.
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_B lData_Sortie_Batiment_B = new RT_Data_Sortie_Batiment_B();
                lData_Sortie_Batiment_B.Index = lRT_Data_Batiment.Index;
                // Reset here and recomputed from the zones in Calcul_ShonRT_Zone_Batiment.
                lData_Sortie_Batiment_B.O_Shon_RT = 0;
                lData_Sortie_Batiment_B.Name = lRT_Data_Batiment.Name;

                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_B lData_Sortie_Zone_B = new RT_Data_Sortie_Zone_B();
                    lData_Sortie_Zone_B.Typologie = lRT_Data_Zone.Typologie;
                    lData_Sortie_Zone_B.Index = lRT_Data_Zone.Index;
                    lData_Sortie_Zone_B.Name = lRT_Data_Zone.Name;
                    lData_Sortie_Zone_B.Usage = lRT_Data_Zone.Usage;

                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_B lData_Sortie_Groupe_B = new RT_Data_Sortie_Groupe_B();
                        lData_Sortie_Groupe_B.Index = lRT_Data_Groupe.Index;
                        lData_Sortie_Groupe_B.Name = lRT_Data_Groupe.Name;
                        // Only the two residential usages count SHAB and every other usage counts
                        // SURT. The unused field is left at 0, so the zone sums in Run can add
                        // both fields from every group without checking usage again. Example: a
                        // group with SHAB 80 and SURT 95 in a Maison_individuelle zone gets O_SHAB
                        // 80 and O_SURT 0.
                        bool lUsageIsLogement = (lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle || lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif);
                        lData_Sortie_Groupe_B.O_SHAB = lUsageIsLogement ? lRT_Data_Groupe.SHAB : 0;
                        lData_Sortie_Groupe_B.O_SURT = lUsageIsLogement ? 0 : lRT_Data_Groupe.SURT;

                        // Category and air-conditioning flag are copied for the S_CE1, S_CE2 and
                        // S_Clim totals built near the end of Run.
                        lData_Sortie_Groupe_B.Categorie_Ce1_Ce2 = lRT_Data_Groupe.Categorie_Ce1_Ce2;
                        lData_Sortie_Groupe_B.Is_Climatise = lRT_Data_Groupe.Is_Climatise;

                        foreach (RT_Data_Baie lRT_Data_baie in lRT_Data_Groupe.Baie_Collection)
                        {
                            RT_Data_Sortie_Baie_B lData_Sortie_Baie_B = new RT_Data_Sortie_Baie_B();
                            lData_Sortie_Baie_B.Index = lRT_Data_baie.Index;
                            lData_Sortie_Baie_B.Name = lRT_Data_baie.Name;

                            // Window and wall records carry only Index and Name at creation. Their
                            // computed values come later from the calculators during finalization.
                            lData_Sortie_Groupe_B.Data_Sortie_Baie_B_Collection.Add(lData_Sortie_Baie_B);
                            m_RT_Data_Sortie_Baie_B_Collection.Add(lData_Sortie_Baie_B);
                        }

                        foreach (RT_Data_Paroi_Opaque lRT_Data_Paroi_opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                        {
                            RT_Data_Sortie_Paroi_Opaque_B lData_Sortie_Paroi_Opaque_B = new RT_Data_Sortie_Paroi_Opaque_B();
                            lData_Sortie_Paroi_Opaque_B.Index = lRT_Data_Paroi_opaque.Index;
                            lData_Sortie_Paroi_Opaque_B.Name = lRT_Data_Paroi_opaque.Name;

                            lData_Sortie_Groupe_B.Data_Sortie_Paroi_Opaque_B_Collection.Add(lData_Sortie_Paroi_Opaque_B);
                            m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Add(lData_Sortie_Paroi_Opaque_B);
                        }

                        lData_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection.Add(lData_Sortie_Groupe_B);
                        m_RT_Data_Sortie_Groupe_B_Collection.Add(lData_Sortie_Groupe_B);
                    }

                    lData_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection.Add(lData_Sortie_Zone_B);
                    m_RT_Data_Sortie_Zone_B_Collection.Add(lData_Sortie_Zone_B);
                }

                // The caller's list is appended to, not cleared, so it gains one record per
                // building on top of anything it already held. Run later iterates this list for
                // several zone and building totals.
                aData_Sortie_Batiment_B_Collection.Add(lData_Sortie_Batiment_B);
                m_RT_Data_Sortie_Batiment_B_Collection.Add(lData_Sortie_Batiment_B);
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer les surfaces des baies d'une zone
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_A_Baies_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            // Linear search for the position of the zone's record by Index. With duplicate Index
            // values the first one wins. If none matches, lZone_Num ends at Count and the indexer
            // below throws ArgumentOutOfRangeException. The other helpers use the same pattern.
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lZP in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lZP.Index == aRT_Data_Zone.Index) break;
                lZone_Num++;
            }

            RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // A_baies accumulates onto its current value, so each zone must pass through this
                // method exactly once per Run. It adds the Ab of every window in every group of
                // the zone.
                foreach (RT_Data_Baie lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                    lRT_Data_Sortie_Zone_B.A_baies += lRT_Data_Baie.Ab;
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer les surfaces des parois opaques d'une zone
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_A_Parois_opaques_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            // The position found here also selects the COMETH zone, because Run fills
            // m_Data_Zone_Sortie_Collection in the same order as the RT zone list.
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lZP in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lZP.Index == aRT_Data_Zone.Index) break;
                lZone_Num++;
            }

            COMETH_Data_Sortie_Zone lData_Zone_Sortie = m_Data_Zone_Sortie_Collection[lZone_Num];
            RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // The COMETH group, and below it the COMETH wall, are found by Index with
                // List.Find, which returns the first match or null when none matches.
                COMETH_Data_Sortie_Groupe lData_Groupe_Sortie = lData_Zone_Sortie.Data_Sortie_Groupe_Collection.Find(
                    delegate (COMETH_Data_Sortie_Groupe grp)
                    {
                        return grp.Index == lRT_Data_Groupe.Index;
                    });

                foreach (RT_Data_Paroi_Opaque lRT_Data_Paroi_opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                {
                    COMETH_Data_Sortie_Paroi_Opaque lData_Paroi_Opaque_Sortie = lData_Groupe_Sortie.Data_Sortie_Paroi_Opaque_Collection.Find(
                        delegate (COMETH_Data_Sortie_Paroi_Opaque pa)
                        {
                            return pa.Index == lRT_Data_Paroi_opaque.Index;
                        });

                    // Every wall adds Uk × Ak × O_Bther to H_Th_op whatever its tilt, so H_Th_op
                    // equals H_Th_opv + H_Th_ophh + H_Th_ophb. Example: Uk 0.2, Ak 50 and O_Bther
                    // 1 add 10.
                    lRT_Data_Sortie_Zone_B.H_Th_op += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lData_Paroi_Opaque_Sortie.O_Bther;

                    // Tilt Beta sorts the wall. [60, 120) goes to the opv totals and [0, 60) to
                    // the ophh totals. Everything else, including 120 and above or negative
                    // values, goes to ophb. Example: Beta 90 gives opv, 30 gives ophh, 180 gives
                    // ophb, and exactly 60 gives opv.
                    if (60 <= lRT_Data_Paroi_opaque.Beta && lRT_Data_Paroi_opaque.Beta < 120)
                    {
                        lRT_Data_Sortie_Zone_B.A_opv += lRT_Data_Paroi_opaque.Ak;
                        lRT_Data_Sortie_Zone_B.H_Th_opv += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lData_Paroi_Opaque_Sortie.O_Bther;
                    }
                    else
                    {
                        if (0 <= lRT_Data_Paroi_opaque.Beta && lRT_Data_Paroi_opaque.Beta < 60)
                        {
                            lRT_Data_Sortie_Zone_B.A_ophh += lRT_Data_Paroi_opaque.Ak;
                            lRT_Data_Sortie_Zone_B.H_Th_ophh += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lData_Paroi_Opaque_Sortie.O_Bther;
                        }
                        else
                        {
                            lRT_Data_Sortie_Zone_B.A_ophb += lRT_Data_Paroi_opaque.Ak;
                            lRT_Data_Sortie_Zone_B.H_Th_ophb += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lData_Paroi_Opaque_Sortie.O_Bther;
                        }
                    }
                }
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer les ponts lineaires d'une zone
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_L_Lineaire_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lZP in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lZP.Index == aRT_Data_Zone.Index) break;
                lZone_Num++;
            }

            RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Lineaire lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                {
                    // H_Th_PT sums Psil × Ll and L_PT sums Ll over every linear bridge of the
                    // zone's groups. Both accumulate, so a second call for the same zone would
                    // double them. Example: Psil 0.5 over Ll 20 adds 10 to H_Th_PT and 20 to L_PT.
                    lRT_Data_Sortie_Zone_B.H_Th_PT += lRT_Data_Lineaire.Psil * lRT_Data_Lineaire.Ll;
                    lRT_Data_Sortie_Zone_B.L_PT += lRT_Data_Lineaire.Ll;
                }
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer la permeabilite d'une zone
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_Permeabilite_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lZP in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lZP.Index == aRT_Data_Zone.Index) break;
                lZone_Num++;
            }

            RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];
            COMETH_Data_Sortie_Zone lData_Sortie_Zone = m_Data_Zone_Sortie_Collection[lZone_Num];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // The group position is searched in the flat group list, which spans all zones.
                // Group Index values therefore have to be distinct across the whole project for
                // the pairing to pick this zone's group.
                int lGroupe_Num = 0;
                foreach (RT_Data_Sortie_Groupe_B lZP in m_RT_Data_Sortie_Groupe_B_Collection)
                {
                    if (lZP.Index == lRT_Data_Groupe.Index) break;
                    lGroupe_Num++;
                }

                // The COMETH group at that position supplies O_AT_Perm, the area weight for this
                // group's permeability.
                COMETH_Data_Sortie_Groupe lData_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[lGroupe_Num];
                RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num];

                Typologie_Base lTypologie_Base = aRT_Data_Zone.Typologie;

                double lCalcul_Q4Pa_par_surf;

                // Residential usages and groups whose permeability is entered take the group's own
                // Q4PaSurf. Only other usages left at the default take the typology default.
                if (lRT_Data_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == RT_Valeur_Saisie_Defaut.Valeur_Saisie ||
                     lTypologie_Base.Usage == RT_Usage.Maison_individuelle || lTypologie_Base.Usage == RT_Usage.Residentiel_collectif)
                {
                    lCalcul_Q4Pa_par_surf = lRT_Data_Groupe.Permeabilite.Q4PaSurf;
                }
                else
                {
                    // Q4PaSurf_Defaut comes from the zone typology, so every defaulted
                    // non-residential group of a zone gets the same value.
                    lCalcul_Q4Pa_par_surf = lTypologie_Base.Q4PaSurf_Defaut();
                }

                // Adds Q4PaSurf weighted by the group's O_AT_Perm. Run later divides the zone
                // total by A_T_perm to turn it into an area-weighted mean. Example: 1.2 on 100 and
                // 0.8 on 50 add up to 160 here.
                lRT_Data_Sortie_Zone_B.Q4PaSurf += lCalcul_Q4Pa_par_surf * lData_Sortie_Groupe.O_AT_Perm;
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer la surface SHON RT des zones ainsi 
        // -- que celle des batiments
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_ShonRT_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            // -----------------------------------------
            // -- Determination de Shon RT :
            // -----------------------------------------
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Stays null when no output building has this Index. The matching record's
                // O_Shon_RT is reset to 0 before its zones are added.
                RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B = null;
                foreach (RT_Data_Sortie_Batiment_B lB in m_RT_Data_Sortie_Batiment_B_Collection)
                    if (lRT_Data_Batiment.Index == lB.Index)
                    {
                        lRT_Data_Sortie_Batiment_B = lB;
                        lRT_Data_Sortie_Batiment_B.O_Shon_RT = 0;
                        break;
                    }

                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    int lZone_Num = 0;
                    foreach (RT_Data_Sortie_Zone_B lZP in m_RT_Data_Sortie_Zone_B_Collection)
                    {
                        if (lRT_Data_Zone.Index == lZP.Index) break;
                        lZone_Num++;
                    }

                    // Non-residential zones take Shon RT as the sum of group SURT times the
                    // typology surface coefficient. Residential zones take SHON_RT from the input
                    // as is. Example: SURT 100 and 50 with coefficient 1.1 give 165.
                    if (lRT_Data_Zone.Usage != RT_Usage.Maison_individuelle && lRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                            m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_Shon_RT += lRT_Data_Groupe.SURT;

                        // The coefficient is applied once to the zone total, after all groups are
                        // summed.
                        m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_Shon_RT *= lRT_Data_Zone.Typologie.Get_Coefficient_Multiplicatif_De_Surface();
                    }
                    else
                        m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_Shon_RT = lRT_Data_Zone.SHON_RT;

                    // The building total is the plain sum of its zones' Shon RT. Ratio_psi, the
                    // per-surface ratios and the Bbio averages later use it as a divisor or
                    // weight.
                    lRT_Data_Sortie_Batiment_B.O_Shon_RT += m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_Shon_RT;
                }
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer le ratio psi d'un batiment
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_Ratio_psi_Batiment(RT_Data_Batiment aRT_Data_Batiment)
        {
            int lBatiment_Num = 0;
            foreach (RT_Data_Sortie_Batiment_B lB in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                if (lB.Index == aRT_Data_Batiment.Index) break;
                lBatiment_Num++;
            }

            // The building record is found by the same Index search as zones, in the flat building
            // list.
            RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B = m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num];

            foreach (RT_Data_Zone lRT_Data_Zone in aRT_Data_Batiment.Zone_Collection)
            {
                foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                {
                    // Sums Ll × Psil over every linear bridge of every group in every zone of the
                    // building, onto the current Ratio_psi.
                    foreach (RT_Data_Lineaire lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                        lRT_Data_Sortie_Batiment_B.Ratio_psi += lRT_Data_Lineaire.Ll * lRT_Data_Lineaire.Psil;
                }
            }

            // Divides by the building's O_Shon_RT, so Calcul_ShonRT_Zone_Batiment must run first.
            // Example: bridges totalling 30 on a building with Shon RT 150 give 0.2.
            lRT_Data_Sortie_Batiment_B.Ratio_psi /= lRT_Data_Sortie_Batiment_B.O_Shon_RT;
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer les exigences reglementaires des groupes d'une zone
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_Exigences_Reglementaires_Groupes(RT_Data_Zone aRT_Data_Zone, E_Classe_Altitude aE_Classe_Altitude)
        {
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lZP in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lZP.Index == aRT_Data_Zone.Index) break;
                lZone_Num++;
            }

            COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = m_Data_Zone_Sortie_Collection[lZone_Num];
            RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];

            // All groups of the zone share the zone's Shon RT and NB_logement when their surface
            // modulation is computed.
            double lShonRT_Zone = lRT_Data_Sortie_Zone_B.O_Shon_RT;
            E_Categorie_Ce1_Ce2 lCategorie_Ce1_Ce2 = E_Categorie_Ce1_Ce2.CE2;
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                if (lRT_Data_Groupe.Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                {
                    lCategorie_Ce1_Ce2 = RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1;
                    break;
                }
            }

            // Each group gets its own call, and its own Ce1/Ce2 category drives the typology
            // lookups inside.
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                Calcul_Exigences_Reglementaires_Groupe(lCOMETH_Data_Sortie_Zone, aE_Classe_Altitude,
                    lRT_Data_Groupe, lShonRT_Zone, aRT_Data_Zone.NB_logement, aRT_Data_Zone.Typologie);
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de calculer les exigences reglementaires d'un groupe
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Calcul_Exigences_Reglementaires_Groupe(COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone, E_Classe_Altitude aE_Classe_Altitude,
            RT_Data_Groupe aRT_Data_Groupe, double aShonRT_Zone, int aNB_logement, Typologie_Base aTypologie)
        {
            int lGroupe_Num = 0;
            foreach (RT_Data_Sortie_Groupe_B lZP in m_RT_Data_Sortie_Groupe_B_Collection)
            {
                if (lZP.Index == aRT_Data_Groupe.Index) break;
                lGroupe_Num++;
            }

            COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[lGroupe_Num];
            RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num];

            // All four typology values depend on the group's Ce1/Ce2 category. Mbsurf also takes
            // Mbsmax, the zone's Shon RT and the dwelling count. Mbgeo takes the ThBC climate zone
            // of the RT_DonneesSimulations singleton as text.
            double lMbsmax = aTypologie.GetBbio_MaxMoyen(aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lMbgeo = aTypologie.GetM_BGeo(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lMbalt = aTypologie.GetM_BAlt(aE_Classe_Altitude, aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lMbsurf = aTypologie.GetM_BSurf(lMbsmax, aShonRT_Zone, aNB_logement, aRT_Data_Groupe.Categorie_Ce1_Ce2);

            // O_Bbio_Max = Mbsmax × (Mbgeo + Mbalt + Mbsurf), and the three modulations are kept
            // for output. Example: Mbsmax 60, Mbgeo 1.2, Mbalt 0 and Mbsurf 0.1 give 78.
            lRT_Data_Sortie_Groupe_B.O_Bbio_Max = lMbsmax * (lMbgeo + lMbalt + lMbsurf);
            lRT_Data_Sortie_Groupe_B.O_Mbgeo = lMbgeo;
            lRT_Data_Sortie_Groupe_B.O_Mbalt = lMbalt;
            lRT_Data_Sortie_Groupe_B.O_Mbsurf = lMbsurf;
        }
        #endregion

        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de lancer le post traitement de l'objectif Bbio RT
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        public void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, List<RT_Data_Sortie_Batiment_B> aData_Sortie_Batiment_B_Collection)
        {
            // -----------------------------------------
            // --  Creation des structures de données
            // -----------------------------------------
            Creation_Data_Sortie_B(aRT_Data_Projet, aData_Sortie_Batiment_B_Collection);

            // Counts taken after creation size the COMETH arrays, so each array position lines up
            // with the same position in the RT list.
            int lBatiment_Number = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lZone_Number = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lGroupes_Number = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lBaie_Number = m_RT_Data_Sortie_Baie_B_Collection.Count;
            int lParoiOpaque_Number = m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Count;

            // -----------------------------------------
            // --  Creation des pointeurs sur les données
            // -----------------------------------------
            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[lBatiment_Number];
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lZone_Number];
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lGroupes_Number];
            m_Data_Baie_Sortie_Collection = new COMETH_Data_Sortie_Baie[lBaie_Number];
            m_Data_Paroi_Opaque_Sortie_Collection = new COMETH_Data_Sortie_Paroi_Opaque[lParoiOpaque_Number];

            // Temporary flat lists of all COMETH output objects, collected depth-first from
            // aSortie_Projet and searched by Index below.
            List<COMETH_Data_Sortie_Batiment> lData_Batiment = new List<COMETH_Data_Sortie_Batiment>();
            List<COMETH_Data_Sortie_Zone> lData_Zone = new List<COMETH_Data_Sortie_Zone>();
            List<COMETH_Data_Sortie_Groupe> lData_Groupe = new List<COMETH_Data_Sortie_Groupe>();
            List<COMETH_Data_Sortie_Baie> lData_Baie = new List<COMETH_Data_Sortie_Baie>();
            List<COMETH_Data_Sortie_Paroi_Opaque> lData_ParoiOpaque = new List<COMETH_Data_Sortie_Paroi_Opaque>();

            foreach (COMETH_Data_Sortie_Batiment lB in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                lData_Batiment.Add(lB);
                foreach (COMETH_Data_Sortie_Zone lZ in lB.Data_Sortie_Zone_Collection)
                {
                    lData_Zone.Add(lZ);
                    foreach (COMETH_Data_Sortie_Groupe lG in lZ.Data_Sortie_Groupe_Collection)
                    {
                        lData_Groupe.Add(lG);
                        foreach (COMETH_Data_Sortie_Baie lBa in lG.Data_Sortie_Baie_Collection)
                            lData_Baie.Add(lBa);
                        foreach (COMETH_Data_Sortie_Paroi_Opaque lPO in lG.Data_Sortie_Paroi_Opaque_Collection)
                            lData_ParoiOpaque.Add(lPO);
                    }
                }
            }

            // Each array slot receives the first COMETH object whose Index equals that of the RT
            // record at the same position. A missing Index leaves the slot null. The anonymous
            // method captures the loop variable and reads its current value, because Find runs it
            // before the loop advances.
            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Number; lBatiment_Num++)
                m_Data_Batiment_Sortie_Collection[lBatiment_Num] = lData_Batiment.Find(
                    delegate (COMETH_Data_Sortie_Batiment e)
                    {
                        return e.Index == m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num].Index;
                    });

            for (int lZone_Num = 0; lZone_Num < lZone_Number; lZone_Num++)
                m_Data_Zone_Sortie_Collection[lZone_Num] = lData_Zone.Find(
                    delegate (COMETH_Data_Sortie_Zone e)
                    {
                        return e.Index == m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Index;
                    });

            for (int lGroupe_Num = 0; lGroupe_Num < lGroupes_Number; lGroupe_Num++)
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = lData_Groupe.Find(
                    delegate (COMETH_Data_Sortie_Groupe e)
                    {
                        return e.Index == m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num].Index;
                    });

            for (int lBaie_Num = 0; lBaie_Num < lBaie_Number; lBaie_Num++)
                m_Data_Baie_Sortie_Collection[lBaie_Num] = lData_Baie.Find(
                    delegate (COMETH_Data_Sortie_Baie e)
                    {
                        return e.Index == m_RT_Data_Sortie_Baie_B_Collection[lBaie_Num].Index;
                    });

            for (int lParoiOpaque_Num = 0; lParoiOpaque_Num < lParoiOpaque_Number; lParoiOpaque_Num++)
                m_Data_Paroi_Opaque_Sortie_Collection[lParoiOpaque_Num] = lData_ParoiOpaque.Find(
                    delegate (COMETH_Data_Sortie_Paroi_Opaque e)
                    {
                        return e.Index == m_RT_Data_Sortie_Paroi_Opaque_B_Collection[lParoiOpaque_Num].Index;
                    });

            // -----------------------------------------------------------------
            // -- Traitement final des données :
            // -----------------------------------------------------------------
            // -- Calcul de la surface SHONRT de la zone
            // -----------------------------------------------------------------
            Calcul_ShonRT_Zone_Batiment(aRT_Data_Projet);

            // -----------------------------------------------------------------
            // -- Calcul des SHAB, SURT par zone
            // -- Calcul de SHONRT par groupe
            // -----------------------------------------------------------------
            foreach (RT_Data_Sortie_Batiment_B lZPBatimentRT in aData_Sortie_Batiment_B_Collection)
            {
                // Zone SHAB and SURT are reset and summed from the groups, then each group gets
                // its own O_Shon_RT. This step needs the zone O_Shon_RT from
                // Calcul_ShonRT_Zone_Batiment just above.
                foreach (RT_Data_Sortie_Zone_B lZPZone in lZPBatimentRT.Data_Sortie_Zone_B_Collection)
                {
                    COMETH_Data_Sortie_Zone lCOMETHZone = lData_Zone.Find(
                        delegate (COMETH_Data_Sortie_Zone e)
                        {
                            return e.Index == lZPZone.Index;
                        });

                    lZPZone.O_SHAB = 0;
                    lZPZone.O_SURT = 0;

                    foreach (RT_Data_Sortie_Groupe_B lZPGroup in lZPZone.Data_Sortie_Groupe_B_Collection)
                    {
                        lZPZone.O_SHAB += lZPGroup.O_SHAB;
                        lZPZone.O_SURT += lZPGroup.O_SURT;
                    }

                    foreach (RT_Data_Sortie_Groupe_B lZPGroup in lZPZone.Data_Sortie_Groupe_B_Collection)
                    {
                        COMETH_Data_Sortie_Groupe lCOMETHGroup = lCOMETHZone.Data_Sortie_Groupe_Collection.Find(
                            delegate (COMETH_Data_Sortie_Groupe e)
                            {
                                return e.Index == lZPGroup.Index;
                            });

                        // Residential groups take a share of the zone's Shon RT in proportion to
                        // SHAB. Other groups use SURT times the typology coefficient. Example:
                        // SHAB 60 in a zone with SHAB 120 and Shon RT 150 gives 75, so residential
                        // group values add back up to the zone's.
                        if (lZPZone.Typologie.Usage == RT_Usage.Maison_individuelle || lZPZone.Typologie.Usage == RT_Usage.Residentiel_collectif)
                            lZPGroup.O_Shon_RT = lZPGroup.O_SHAB * lZPZone.O_Shon_RT / lZPZone.O_SHAB;
                        else
                            lZPGroup.O_Shon_RT = lZPGroup.O_SURT * lZPZone.Typologie.Get_Coefficient_Multiplicatif_De_Surface();
                    }
                }
            }
            // -----------------------------------------------------------------
            // -- Calcul des exigences réglementaires (BBio, Stout) 
            // -----------------------------------------------------------------
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Requirements use the zone Shon RT computed above and the project's altitude
                // class, and they set each group's O_Bbio_Max used in the Bbio averages further
                // down.
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude);
                }
            }
            // -----------------------------------------------------------------
            // -- Calcul des sommes de ratio psi
            // -----------------------------------------------------------------
            // -- Calcul des surfaces des baies
            // -- Calcul des surfaces des ponts thermiques
            // -- Calcul des surfaces des parois opaques
            // -----------------------------------------------------------------
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Ratio_psi needs building O_Shon_RT. The four zone helpers each accumulate into
                // the zone record, so each zone passes through them exactly once per Run.
                Calcul_Ratio_psi_Batiment(lRT_Data_Batiment);
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    Calcul_A_Baies_Zone(lRT_Data_Zone);
                    Calcul_A_Parois_opaques_Zone(lRT_Data_Zone);
                    Calcul_L_Lineaire_Zone(lRT_Data_Zone);
                    Calcul_Permeabilite_Zone(lRT_Data_Zone);
                }
            }
            // -----------------------------------------------------------------
            // -- Calcul des surfaces spécifiques :
            // -- Calcul des surfaces par paroi
            // -- Transposition de Q4Pa en Q4Pa/m²
            // -- Calcul de Q4Pa SHONRT par zone
            // -- Calcul de Q4Pa SHON par batiment
            // -----------------------------------------------------------------
            foreach (RT_Data_Sortie_Batiment_B lBatiment_B in aData_Sortie_Batiment_B_Collection)
            {
                // lTotal_Q4Pa_Temp collects the building's A_T_perm, the weight for combining zone
                // permeabilities.
                double lTotal_Q4Pa_Temp;
                lTotal_Q4Pa_Temp = 0;
                foreach (RT_Data_Sortie_Zone_B lZone_B in lBatiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // Each zone area is divided by Shon RT to give the matching _Surf ratio.
                    lZone_B.A_baies_Surf = lZone_B.A_baies / lZone_B.O_Shon_RT;
                    lZone_B.A_ophb_Surf = lZone_B.A_ophb / lZone_B.O_Shon_RT;
                    lZone_B.A_ophh_Surf = lZone_B.A_ophh / lZone_B.O_Shon_RT;
                    lZone_B.A_opv_Surf = lZone_B.A_opv / lZone_B.O_Shon_RT;
                    // A_T is the sum of the four area totals. A_T_perm is A_T without A_ophb.
                    // Example: A_baies 20, A_opv 80, A_ophh 50 and A_ophb 50 give A_T 200 and
                    // A_T_perm 150.
                    lZone_B.A_T = lZone_B.A_baies + lZone_B.A_ophb + lZone_B.A_ophh + lZone_B.A_opv;
                    lZone_B.A_T_perm = lZone_B.A_T - lZone_B.A_ophb;
                    lZone_B.A_T_Surf = lZone_B.A_T / lZone_B.O_Shon_RT;
                    lZone_B.A_T_perm_Surf = lZone_B.A_T_perm / lZone_B.O_Shon_RT;
                    lZone_B.L_PT_Surf = lZone_B.L_PT / lZone_B.O_Shon_RT;

                    // Turns the weighted sum from Calcul_Permeabilite_Zone into a mean per
                    // A_T_perm. Q4Pa_SHONRT multiplies it back and divides by Shon RT. Example:
                    // total 160 with A_T_perm 150 gives 1.067, and with Shon RT 200 gives 0.8.
                    lZone_B.Q4PaSurf /= lZone_B.A_T_perm;
                    lZone_B.Q4Pa_SHONRT = lZone_B.Q4PaSurf * lZone_B.A_T_perm / lZone_B.O_Shon_RT;
                    // The building accumulates each zone's Q4PaSurf × A_T_perm, so its value
                    // becomes an A_T_perm-weighted mean of the zones. Example: zones 1.0 on 150
                    // and 0.5 on 50 give 0.875.
                    lBatiment_B.Q4PaSurf += lZone_B.Q4PaSurf * lZone_B.A_T_perm;
                    lTotal_Q4Pa_Temp += lZone_B.A_T_perm;
                }
                lBatiment_B.Q4PaSurf /= lTotal_Q4Pa_Temp;
                // Q4Pa_SHON is the weighted building total divided by the building's Shon RT.
                lBatiment_B.Q4Pa_SHON = lBatiment_B.Q4PaSurf * lTotal_Q4Pa_Temp / lBatiment_B.O_Shon_RT;
            }
            // -----------------------------------------------------------------
            // -- Calcul de SHAB et SHON combles Rt1 par zone pour Shon batiment
            // -----------------------------------------------------------------
            foreach (RT_Data_Sortie_Batiment_B lBatiment_B in aData_Sortie_Batiment_B_Collection)
            {
                foreach (RT_Data_Sortie_Zone_B lZone_B in lBatiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // S_CE1, S_CE2 and S_Clim are reset and rebuilt from group surfaces: SHAB in
                    // residential zones and SURT otherwise.
                    lZone_B.S_CE1 = 0;
                    lZone_B.S_CE2 = 0;
                    lZone_B.S_Clim = 0;

                    if (lZone_B.Usage == RT_Usage.Maison_individuelle || lZone_B.Usage == RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Sortie_Groupe_B lGroupe_B in lZone_B.Data_Sortie_Groupe_B_Collection)
                        {
                            // In residential zones only CE2 groups count toward S_Clim. A group
                            // that is neither CE1 nor CE2 adds to neither category sum.
                            if (lGroupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2 && lGroupe_B.Is_Climatise == RT_Oui_Non.Oui)
                                lZone_B.S_Clim += lGroupe_B.O_SHAB;

                            if (lGroupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                                lZone_B.S_CE1 += lGroupe_B.O_SHAB;
                            else if (lGroupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                                lZone_B.S_CE2 += lGroupe_B.O_SHAB;
                        }

                    }
                    else
                    {
                        foreach (RT_Data_Sortie_Groupe_B lGroupe_B in lZone_B.Data_Sortie_Groupe_B_Collection)
                        {
                            // Outside the residential usages, any air-conditioned group counts
                            // toward S_Clim whatever its category.
                            if (lGroupe_B.Is_Climatise == RT_Oui_Non.Oui)
                                lZone_B.S_Clim += lGroupe_B.O_SURT;

                            if (lGroupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                                lZone_B.S_CE1 += lGroupe_B.O_SURT;
                            else if (lGroupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                                lZone_B.S_CE2 += lGroupe_B.O_SURT;
                        }
                    }
                }
            }
            // -----------------------------------------------------------------
            // -- Calcul de bbio max
            // -----------------------------------------------------------------
            double lBbio_max;
            // lPassage sums a zone's group O_Bbio_Max weighted by group Shon RT. lBbio_max does
            // the same for a building's zones.
            double lPassage;

            lBbio_max = 0;
            lPassage = 0;

            // Zone Bbio max is the Shon RT-weighted mean of its groups, and building Bbio max is
            // the Shon RT-weighted mean of its zones. Example: groups 60 on 100 and 80 on 50 in a
            // zone with Shon RT 150 give 66.7.
            foreach (RT_Data_Sortie_Batiment_B lZP in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                lBbio_max = 0;

                foreach (RT_Data_Sortie_Zone_B lZ in lZP.Data_Sortie_Zone_B_Collection)
                {
                    lPassage = 0;

                    foreach (RT_Data_Sortie_Groupe_B lG in lZ.Data_Sortie_Groupe_B_Collection)
                        lPassage += lG.O_Bbio_Max * lG.O_Shon_RT;

                    lZ.O_Bbio_Max = lPassage / lZ.O_Shon_RT;
                    lBbio_max += lZ.O_Bbio_Max * lZ.O_Shon_RT;
                }

                // Both accumulators are reset per building and per zone, so no total carries over
                // from the previous one.
                lZP.O_Bbio_Max = lBbio_max / lZP.O_Shon_RT;
            }

            // -----------------------------------------------------------------
            // -- Liberation des listes intermediaires
            // -----------------------------------------------------------------
            lData_Zone = null;
            // Only local references are dropped. The objects stay reachable through aSortie_Projet
            // and the member arrays.
            lData_Batiment = null;
            lData_Groupe = null;
            lData_Baie = null;

            // -----------------------------------------------------------------
            // -- Debut du post traitement propre a la RT
            // -----------------------------------------------------------------
            Cadenceur.OnFinalization += new EventHandler(Post_Traitement_Final);
            // The two handlers are attached only around the pooled Post_Traitement call, so they
            // run while the member lists and arrays are filled. Removal with new delegate
            // instances works because delegate equality compares target and method.
            Cadenceur.OnEndHour += new EventHandler(Post_Traitement_Horaire);
            COMETH_Pool_PostPro_RT.PostPro_RT.Post_Traitement();
            Cadenceur.OnEndHour -= new EventHandler(Post_Traitement_Horaire);
            Cadenceur.OnFinalization -= new EventHandler(Post_Traitement_Final);

            // -----------------------------------------------------------------
            // -- Nettoyage des structures de données :
            // -----------------------------------------------------------------
            m_Data_Batiment_Sortie_Collection = null;
            // Member state is released only after both handlers are detached, since both read it.
            m_Data_Zone_Sortie_Collection = null;
            m_Data_Groupe_Sortie_Collection = null;
            m_Data_Baie_Sortie_Collection = null;
            m_Data_Paroi_Opaque_Sortie_Collection = null;
            m_RT_Data_Sortie_Batiment_B_Collection = null;
            m_RT_Data_Sortie_Zone_B_Collection = null;
            m_RT_Data_Sortie_Groupe_B_Collection = null;
            m_RT_Data_Sortie_Baie_B_Collection = null;
            m_RT_Data_Sortie_Paroi_Opaque_B_Collection = null;
        }

        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de lancer le post traitement pendant le cycle horaire
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Post_Traitement_Horaire(object Sender, System.EventArgs e)
        {
            // Handles OnEndHour. Each group record goes to the group calculator together with the
            // COMETH group at the same position, and the count is read once before the loop.
            for (int hGroupe_Num_Max = m_RT_Data_Sortie_Groupe_B_Collection.Count, hGroupe_Num = 0; hGroupe_Num < hGroupe_Num_Max; hGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_B.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_B_Collection[hGroupe_Num], m_Data_Groupe_Sortie_Collection[hGroupe_Num]);
            }
        }
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        // --
        // -- Fonction permettant de lancer le post traitement finale
        // --
        // --------------------------------------------------------------------
        // --------------------------------------------------------------------
        private void Post_Traitement_Final(object Sender, System.EventArgs e)
        {
            // Finalization handles the levels in turn: windows, opaque walls, groups, then zones,
            // then buildings. Each level's calculator therefore runs after those of the levels
            // below it.
            int lBatiment_Num_Max = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lZone_Num_Max = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lGroupe_Num_Max = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lBaie_Num_Max = m_RT_Data_Sortie_Baie_B_Collection.Count;
            int lParoiOpaque_Num_Max = m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Count;

            for (int lBaie_Num = 0; lBaie_Num < lBaie_Num_Max; lBaie_Num++)
            {
                m_PostPro_RT_Calcul_Baie_B.Post_Traitement_Final(m_RT_Data_Sortie_Baie_B_Collection[lBaie_Num], m_Data_Baie_Sortie_Collection[lBaie_Num]);
            }

            for (int lParoi_Num = 0; lParoi_Num < lParoiOpaque_Num_Max; lParoi_Num++)
            {
                m_PostPro_RT_Calcul_Paroi_Opaque_B.Post_Traitement_Final(m_RT_Data_Sortie_Paroi_Opaque_B_Collection[lParoi_Num], m_Data_Paroi_Opaque_Sortie_Collection[lParoi_Num]);
            }

            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Num_Max; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_B.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }

            for (int lZone_Num = 0; lZone_Num < lZone_Num_Max; lZone_Num++)
            {
                foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sorite_Groupe_B in m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Data_Sortie_Groupe_B_Collection)
                {
                    // The zone calculator is called once per group of the zone, with the zone pair
                    // plus that group. A zone without groups gets no call.
                    m_PostPro_RT_Calcul_Zone_B.Post_Traitement_Final(m_RT_Data_Sortie_Zone_B_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num], lRT_Data_Sorite_Groupe_B);
                }
            }

            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Num_Max; lBatiment_Num++)
            {
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num].Data_Sortie_Zone_B_Collection)
                {
                    // The building calculator is likewise called once per zone of the building. A
                    // building without zones gets no call.
                    m_PostPro_RT_Calcul_Batiment_B.Post_Traitement_Final(m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num], m_Data_Batiment_Sortie_Collection[lBatiment_Num], lRT_Data_Sortie_Zone_B);
                }
            }
        }
    }
}
