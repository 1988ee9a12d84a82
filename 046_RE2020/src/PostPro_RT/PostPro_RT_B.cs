/*
 * Post-processes a RE2020 building calculation. It mirrors the input project's tree of buildings,
 * zones, groups, windows and opaque walls into B output records, pairs each record with the COMETH
 * simulation output that has the same Index, and fills in reference surfaces, Bbio limits,
 * envelope areas, thermal-bridge totals and permeability figures. Run drives everything in a fixed
 * order: Creation_Data_Sortie_B fills five flat lists, Run builds five COMETH arrays aligned with
 * those lists position by position, and the zone and building steps then read and add to the
 * shared records. Finally Run attaches Post_Traitement_Horaire and Post_Traitement_Final to
 * Cadenceur for one post-processing pass, in which five calculators receive each B record with its
 * COMETH counterpart. Run clears all shared lists and arrays again at its end.
 */
using System;
using System.Collections.Generic;
using COMETH_Objet = COMETH.Moteur.COMETH_Objet;
using RT_Data_Sortie_Paroi_Opaque_B = RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Paroi_Opaque_B;
using RT_Data_Sortie_Baie_B = RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Baie_B;
using RT_Data_Sortie_Groupe_B = RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Groupe_B;
using RT_Data_Sortie_Zone_B = RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Zone_B;
using RT_Data_Sortie_Batiment_B = RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Batiment_B;
using COMETH_Data_Sortie_Batiment = COMETH.Data.Sortie.Bat.Data_Batiment.COMETH_Data_Sortie_Batiment;
using COMETH_Data_Sortie_Zone = COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone;
using COMETH_Data_Sortie_Groupe = COMETH.Data.Sortie.Bat.Data_Groupe.COMETH_Data_Sortie_Groupe;
using COMETH_Data_Sortie_Baie = COMETH.Data.Sortie.Bat.Data_Baie.COMETH_Data_Sortie_Baie;
using COMETH_Data_Sortie_Paroi_Opaque = COMETH.Data.Sortie.Bat.Data_Paroi_Opaque.COMETH_Data_Sortie_Paroi_Opaque;

namespace RE2020.PostPro_RT
{
    /// <summary>
    /// Holds one calculator per output level and the flat record lists that its private steps
    /// share. The lists and arrays are filled only while Run is executing.
    /// </summary>
    internal class PostPro_RT_B : COMETH_Objet
    {
        /// <summary>
        /// The five calculators are created once in the constructor and reused on every Run. Each
        /// one receives record pairs during the hourly or final callbacks.
        /// </summary>
        private readonly PostPro_RT_Calcul_Baie_B m_PostPro_RT_Calcul_Baie_B;
        private readonly PostPro_RT_Calcul_Paroi_Opaque_B m_PostPro_RT_Calcul_Paroi_Opaque_B;
        private readonly PostPro_RT_Calcul_Groupe_B m_PostPro_RT_Calcul_Groupe_B;
        private readonly PostPro_RT_Calcul_Zone_B m_PostPro_RT_Calcul_Zone_B;
        private readonly PostPro_RT_Calcul_Batiment_B m_PostPro_RT_Calcul_Batiment_B;
        /// <summary>
        /// COMETH output arrays. Entry n pairs with entry n of the matching B list below; Run sets
        /// up this alignment by Index, and every position-based loop in this class relies on it.
        /// </summary>
        private COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection = null;
        private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection = null;
        private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection = null;
        private COMETH_Data_Sortie_Baie[] m_Data_Baie_Sortie_Collection = null;
        private COMETH_Data_Sortie_Paroi_Opaque[] m_Data_Paroi_Opaque_Sortie_Collection = null;
        /// <summary>
        /// Flat B record lists in depth-first order: a building, then its zones, then each zone's
        /// groups, then each group's windows and walls. The same records are also linked in the
        /// per-level child collections.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_B> m_RT_Data_Sortie_Batiment_B_Collection = null;
        private List<RT_Data_Sortie_Zone_B> m_RT_Data_Sortie_Zone_B_Collection = null;
        private List<RT_Data_Sortie_Groupe_B> m_RT_Data_Sortie_Groupe_B_Collection = null;
        private List<RT_Data_Sortie_Baie_B> m_RT_Data_Sortie_Baie_B_Collection = null;
        private List<RT_Data_Sortie_Paroi_Opaque_B> m_RT_Data_Sortie_Paroi_Opaque_B_Collection = null;

        public PostPro_RT_B()
        {
            m_PostPro_RT_Calcul_Baie_B = new PostPro_RT_Calcul_Baie_B();
            m_PostPro_RT_Calcul_Paroi_Opaque_B = new PostPro_RT_Calcul_Paroi_Opaque_B();
            m_PostPro_RT_Calcul_Groupe_B = new PostPro_RT_Calcul_Groupe_B();
            m_PostPro_RT_Calcul_Zone_B = new PostPro_RT_Calcul_Zone_B();
            m_PostPro_RT_Calcul_Batiment_B = new PostPro_RT_Calcul_Batiment_B();
        }

        /// <summary>
        /// Rebuilds all five flat lists from scratch. It also appends every new building to the
        /// caller's collection, so the B tree the caller sees and the flat lists hold the same
        /// objects. An input with no buildings leaves every list empty.
        /// </summary>
        private void Creation_Data_Sortie_B(RT_Data_Projet aRT_Data_Projet, List<RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Batiment_B> aData_Sortie_Batiment_B_Collection)
        {
            this.m_RT_Data_Sortie_Batiment_B_Collection = new List<RT_Data_Sortie_Batiment_B>();
            this.m_RT_Data_Sortie_Zone_B_Collection = new List<RT_Data_Sortie_Zone_B>();
            this.m_RT_Data_Sortie_Groupe_B_Collection = new List<RT_Data_Sortie_Groupe_B>();
            this.m_RT_Data_Sortie_Baie_B_Collection = new List<RT_Data_Sortie_Baie_B>();
            this.m_RT_Data_Sortie_Paroi_Opaque_B_Collection = new List<RT_Data_Sortie_Paroi_Opaque_B>();

            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                var lRT_Data_Sortie_Batiment_B = new RT_Data_Sortie_Batiment_B();
                lRT_Data_Sortie_Batiment_B.Index = lRT_Data_Batiment.Index;
                // The building reference surface starts at zero here and is computed later by
                // Calcul_SREF_Zone_Batiment.
                lRT_Data_Sortie_Batiment_B.O_SREF = 0;
                lRT_Data_Sortie_Batiment_B.Name = lRT_Data_Batiment.Name;
                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    var lRT_Data_Sortie_Zone_B = new RT_Data_Sortie_Zone_B();
                    lRT_Data_Sortie_Zone_B.Typologie = lRT_Data_Zone.Typologie;
                    lRT_Data_Sortie_Zone_B.Index = lRT_Data_Zone.Index;
                    lRT_Data_Sortie_Zone_B.Name = lRT_Data_Zone.Name;
                    lRT_Data_Sortie_Zone_B.Usage = lRT_Data_Zone.Usage;
                    foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        var lRT_Data_Sortie_Groupe_B = new RT_Data_Sortie_Groupe_B();
                        lRT_Data_Sortie_Groupe_B.Index = lRT_Data_Groupe.Index;
                        lRT_Data_Sortie_Groupe_B.Name = lRT_Data_Groupe.Name;
                        // Residential zones (Maison or Appartement) report only SHAB, and all
                        // other zones report only SU. For example, a Maison group with SHAB 100
                        // and SU 120 gets O_SHAB 100 and O_SU 0.
                        bool lUsageHab = lRT_Data_Zone.Usage == Extensions.RT_Usage.Maison || lRT_Data_Zone.Usage == Extensions.RT_Usage.Appartement;
                        lRT_Data_Sortie_Groupe_B.O_SHAB = lUsageHab ? lRT_Data_Groupe.SHAB : 0;
                        lRT_Data_Sortie_Groupe_B.O_SU = lUsageHab ? 0 : lRT_Data_Groupe.SU;
                        lRT_Data_Sortie_Groupe_B.Categorie_CE = lRT_Data_Groupe.Categorie_CE;
                        lRT_Data_Sortie_Groupe_B.Is_Climatise = lRT_Data_Groupe.Is_Climatise;
                        foreach (var lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                        {
                            var lRT_Data_Sortie_Baie_B = new RT_Data_Sortie_Baie_B();
                            lRT_Data_Sortie_Baie_B.Index = lRT_Data_Baie.Index;
                            lRT_Data_Sortie_Baie_B.Name = lRT_Data_Baie.Name;
                            // Each record goes both into its parent's child collection and into
                            // the flat list, so later code reaches the same object either way.
                            lRT_Data_Sortie_Groupe_B.Data_Sortie_Baie_B_Collection.Add(lRT_Data_Sortie_Baie_B);
                            m_RT_Data_Sortie_Baie_B_Collection.Add(lRT_Data_Sortie_Baie_B);
                        }

                        foreach (var lRT_Data_Paroi_opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                        {
                            var lRT_Data_Sortie_Paroi_Opaque_B = new RT_Data_Sortie_Paroi_Opaque_B();
                            lRT_Data_Sortie_Paroi_Opaque_B.Index = lRT_Data_Paroi_opaque.Index;
                            lRT_Data_Sortie_Paroi_Opaque_B.Name = lRT_Data_Paroi_opaque.Name;
                            lRT_Data_Sortie_Groupe_B.Data_Sortie_Paroi_Opaque_B_Collection.Add(lRT_Data_Sortie_Paroi_Opaque_B);
                            m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Add(lRT_Data_Sortie_Paroi_Opaque_B);
                        }

                        lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection.Add(lRT_Data_Sortie_Groupe_B);
                        m_RT_Data_Sortie_Groupe_B_Collection.Add(lRT_Data_Sortie_Groupe_B);
                    }

                    lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection.Add(lRT_Data_Sortie_Zone_B);
                    m_RT_Data_Sortie_Zone_B_Collection.Add(lRT_Data_Sortie_Zone_B);
                }
                aData_Sortie_Batiment_B_Collection.Add(lRT_Data_Sortie_Batiment_B);
                m_RT_Data_Sortie_Batiment_B_Collection.Add(lRT_Data_Sortie_Batiment_B);
            }
        }

        /// <summary>
        /// Adds the window areas Ab of every group of the zone to the zone's A_baies. It adds to
        /// the existing value, so Run calls it once per zone.
        /// </summary>
        private void Calcul_A_Baies_Zone(RE2020.Entree.Bat.RT_Data_Zone aRT_Data_Zone)
        {
            // Finds the zone's position in the flat list by Index, taking the first match. If
            // nothing matches, the position ends equal to Count and the indexer below throws. The
            // same position search recurs in the other per-zone and per-building methods.
            int lSortie_Zone_Num = default;
            foreach (var lRT_Data_Sortie_Zone_B_Tmp in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B_Tmp.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                checked { lSortie_Zone_Num += 1; }
            }

            var lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lSortie_Zone_Num];
            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (var lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                    lRT_Data_Sortie_Zone_B.A_baies += lRT_Data_Baie.Ab;
            }
        }

        /// <summary>
        /// Adds each opaque wall's heat-loss coefficient Uk × Ak × O_Bther to the zone total, then
        /// splits both area and loss into three buckets by the tilt Beta. The O_Bther factor comes
        /// from the COMETH wall output with the same Index.
        /// </summary>
        private void Calcul_A_Parois_opaques_Zone(RE2020.Entree.Bat.RT_Data_Zone aRT_Data_Zone)
        {
            int lSortie_Zone_Num = default;
            foreach (var lRT_Data_Sortie_Zone_B_Tmp in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B_Tmp.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                checked { lSortie_Zone_Num += 1; }
            }

            // One position serves both the COMETH zone array and the B zone list, because Run
            // aligned them before calling this method.
            var lData_Zone_Sortie = m_Data_Zone_Sortie_Collection[lSortie_Zone_Num];
            var lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lSortie_Zone_Num];
            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // Find returns null when no COMETH group has this Index, and the wall lookup below
                // would then throw.
                var lData_Groupe_Sortie = lData_Zone_Sortie.Data_Sortie_Groupe_Collection.Find((grp) => grp.Index == lRT_Data_Groupe.Index);
                foreach (var lRT_Data_Paroi_opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                {
                    var lData_Paroi_Opaque_Sortie = lData_Groupe_Sortie.Data_Sortie_Paroi_Opaque_Collection.Find((pa) => pa.Index == lRT_Data_Paroi_opaque.Index);
                    // For example, Uk 0.25, Ak 20 and O_Bther 0.8 add 4 to H_Th_op.
                    lRT_Data_Sortie_Zone_B.H_Th_op += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lData_Paroi_Opaque_Sortie.O_Bther;
                    // Beta in [60,120) counts as vertical (opv), and Beta in [0,60) goes to ophh.
                    // Anything else, including 120 and above or negative values, goes to ophb.
                    if (60 <= lRT_Data_Paroi_opaque.Beta && lRT_Data_Paroi_opaque.Beta < 120)
                    {
                        lRT_Data_Sortie_Zone_B.A_opv += lRT_Data_Paroi_opaque.Ak;
                        lRT_Data_Sortie_Zone_B.H_Th_opv += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lData_Paroi_Opaque_Sortie.O_Bther;
                    }
                    else if (0 <= lRT_Data_Paroi_opaque.Beta && lRT_Data_Paroi_opaque.Beta < 60)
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

        /// <summary>
        /// Accumulates linear thermal bridges: for each linear element of each group, H_Th_PT gains
        /// Psil × Ll and L_PT gains Ll. A bridge with Psil 0.5 over 12 m adds 6 and 12.
        /// </summary>
        private void Calcul_L_Lineaire_Zone(RE2020.Entree.Bat.RT_Data_Zone aRT_Data_Zone)
        {
            int lSortie_Zone_Num = default;
            foreach (var lRT_Data_Sortie_Zone_B_Tmp in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B_Tmp.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                checked { lSortie_Zone_Num += 1; }
            }

            var lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lSortie_Zone_Num];
            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (var lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                {
                    lRT_Data_Sortie_Zone_B.H_Th_PT += lRT_Data_Lineaire.Psil * lRT_Data_Lineaire.Ll;
                    lRT_Data_Sortie_Zone_B.L_PT += lRT_Data_Lineaire.Ll;
                }

            }
        }
        /// <summary>
        /// Builds an area-weighted sum of surface permeabilities. Each group's Q4Pa is multiplied
        /// by its COMETH O_AT_Perm and added to the zone's Q4Pa_SPAROI, which Run later divides by
        /// the zone's A_T_perm.
        /// </summary>
        private void Calcul_Permeabilite_Zone(RE2020.Entree.Bat.RT_Data_Zone aRT_Data_Zone)
        {
            int lSortie_Zone_Num = default;
            foreach (var lRT_Data_Sortie_Zone_B_Tmp in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B_Tmp.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                checked { lSortie_Zone_Num += 1; }
            }

            var lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lSortie_Zone_Num];
            var lData_Zone_Sortie = m_Data_Zone_Sortie_Collection[lSortie_Zone_Num];
            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // The group position is searched over the whole project's flat group list. Group
                // Index values must therefore be distinct across the project for the COMETH array
                // entry at that position to belong to this group.
                int lSortie_Groupe_Num = default;
                foreach (var lRT_Data_Sortie_Groupe_B_Tmp in m_RT_Data_Sortie_Groupe_B_Collection)
                {
                    if (lRT_Data_Sortie_Groupe_B_Tmp.Index == lRT_Data_Groupe.Index)
                    {
                        break;
                    }
                    checked { lSortie_Groupe_Num += 1; }
                }

                var lData_Groupe_Sortie = m_Data_Groupe_Sortie_Collection[lSortie_Groupe_Num];
                var lRT_Data_Sortie_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lSortie_Groupe_Num];
                double lQ4Pa;
                var lTypologie = aRT_Data_Zone.Typologie;
                // The flag is true if the entered value is marked Oui or the zone is Maison or
                // Appartement. In that case the group's own Q4PaSurf is used, raised by 20% for
                // Individuel sampling (0.6 becomes 0.72); otherwise the typology's Q4PaSurf_Defaut
                // applies.
                bool lUseDefaut = lRT_Data_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == Extensions.Enums.RT_Valeur_Saisie_Defaut.Oui || lTypologie.Usage == Extensions.RT_Usage.Maison;
                lUseDefaut = lUseDefaut || lTypologie.Usage == Extensions.RT_Usage.Appartement;
                if (lUseDefaut)
                {
                    if (lRT_Data_Groupe.Permeabilite.id_echantillonnage_permea == Extensions.Enums.E_echantillonnage_permea.Individuel)
                        lQ4Pa = lRT_Data_Groupe.Permeabilite.Q4PaSurf * 1.2;
                    else
                        lQ4Pa = lRT_Data_Groupe.Permeabilite.Q4PaSurf;
                }
                else
                {
                    lQ4Pa = lTypologie.Q4PaSurf_Defaut();
                }
                // A group Q4Pa of 0.72 over an O_AT_Perm of 50 adds 36 to the zone sum.
                lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI += lQ4Pa * lData_Groupe_Sortie.O_AT_Perm;
            }
        }

        /// <summary>
        /// Computes zone and building reference surfaces. Non-residential zones sum group SU and
        /// scale it by the typology coefficient, residential zones sum SHAB unscaled, and each zone
        /// total is added to its building. Run calls this before any step that divides by O_SREF.
        /// </summary>
        private void Calcul_SREF_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B = null;
                foreach (var lRT_Data_Sortie_Batiment_B_Tmp in m_RT_Data_Sortie_Batiment_B_Collection)
                {
                    if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_B_Tmp.Index)
                    {
                        lRT_Data_Sortie_Batiment_B = lRT_Data_Sortie_Batiment_B_Tmp;
                        // The building total is reset before summing, so only the zone totals
                        // computed in this pass make up its O_SREF.
                        lRT_Data_Sortie_Batiment_B.O_SREF = 0;
                        break;
                    }
                }

                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    int lZone_Num = default;
                    foreach (var lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
                    {
                        if (lRT_Data_Zone.Index == lRT_Data_Sortie_Zone_B.Index)
                        {
                            break;
                        }
                        checked { lZone_Num += 1; }
                    }

                    // Two non-residential groups with SU 50 and 70 and a coefficient of 1.1 give a
                    // zone O_SREF of 132. Two residential groups with SHAB 60 and 80 give 140.
                    if (lRT_Data_Zone.Usage != Extensions.RT_Usage.Maison && lRT_Data_Zone.Usage != Extensions.RT_Usage.Appartement)
                    {
                        foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                            m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_SREF += lRT_Data_Groupe.SU;
                        m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_SREF *= lRT_Data_Zone.Typologie.Get_Coefficient_Multiplicatif_SREF();
                    }
                    else
                    {
                        foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                            m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_SREF += lRT_Data_Groupe.SHAB;
                    }
                    lRT_Data_Sortie_Batiment_B.O_SREF += m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].O_SREF;
                }
            }
        }

        /// <summary>
        /// Sums Ll × Psil over every linear element of the building and divides by the building
        /// O_SREF, so Calcul_SREF_Zone_Batiment must run first. For example, 30 over an O_SREF of
        /// 150 gives a Ratio_psi of 0.2.
        /// </summary>
        private void Calcul_Ratio_psi_Batiment(RE2020.Entree.Bat.RT_Data_Batiment aRT_Data_Batiment)
        {
            int lBatiment_Num = default;
            foreach (var lRT_Data_Sortie_Batiment_B_Tmp in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                if (lRT_Data_Sortie_Batiment_B_Tmp.Index == aRT_Data_Batiment.Index)
                {
                    break;
                }
                checked { lBatiment_Num += 1; }
            }

            var lRT_Data_Sortie_Batiment_B = m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num];
            foreach (var lRT_Data_Zone in aRT_Data_Batiment.Zone_Collection)
            {
                foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                {
                    foreach (var lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                        lRT_Data_Sortie_Batiment_B.Ratio_psi += lRT_Data_Lineaire.Ll * lRT_Data_Lineaire.Psil;
                }
            }
            lRT_Data_Sortie_Batiment_B.Ratio_psi /= lRT_Data_Sortie_Batiment_B.O_SREF;
        }

        /// <summary>
        /// Computes the Bbio limit of each group of a zone. It passes the zone's own O_SREF,
        /// dwelling count, typology and usage, plus the building-wide SREF of zones that share its
        /// usage.
        /// </summary>
        private void Calcul_Exigences_Reglementaires_Groupes(RE2020.Entree.Bat.RT_Data_Zone aRT_Data_Zone, RE2020.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, double aSREF_Batiment_usage_zone)
        {
            int lSortie_Zone_Num = default;
            foreach (var lRT_Data_Sortie_Zone_B_Tmp in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B_Tmp.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                checked { lSortie_Zone_Num += 1; }
            }

            var lData_Zone_Sortie = m_Data_Zone_Sortie_Collection[lSortie_Zone_Num];
            var lRT_Data_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lSortie_Zone_Num];
            var lSREF = lRT_Data_Sortie_Zone_B.O_SREF;
            var lCategorieCE = Entree.Bat.E_Categorie_CE.Categorie_2;
            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                if (lRT_Data_Groupe.Categorie_CE == Entree.Bat.E_Categorie_CE.Categorie_1)
                {
                    lCategorieCE = Entree.Bat.E_Categorie_CE.Categorie_1;
                    break;
                }
            }

            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
                Calcul_Exigences_Reglementaires_Groupe(lRT_Data_Sortie_Zone_B, lData_Zone_Sortie, aE_Classe_Altitude, lRT_Data_Groupe, lSREF, aSREF_Batiment_usage_zone, aRT_Data_Zone.NB_logement, aRT_Data_Zone.Typologie, aRT_Data_Zone.Usage);
        }

        /// <summary>
        /// Derives the group's O_SREF, then the typology's base Bbio limit and five modulations. It
        /// stores the limit O_Bbio_Max = Bbio_Max × (1 + sum of modulations) together with each
        /// modulation.
        /// </summary>
        private void Calcul_Exigences_Reglementaires_Groupe(RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B, COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone, RE2020.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RE2020.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe, double aSREF_Zone, double aSREF_Batiment_usage_zone, int aNB_logement, RE2020.Typologie.Typologie_Base aTypologie, Extensions.RT_Usage aRT_Data_Usage)
        {
            int lSortie_Groupe_Num = default;
            foreach (RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B_Tmp in this.m_RT_Data_Sortie_Groupe_B_Collection)
            {
                if (lRT_Data_Sortie_Groupe_B_Tmp.Index == aRT_Data_Groupe.Index)
                {
                    break;
                }

                checked
                {
                    ++lSortie_Groupe_Num;
                }
            }

            COMETH_Data_Sortie_Groupe lData_Groupe_Sortie = this.m_Data_Groupe_Sortie_Collection[lSortie_Groupe_Num];
            RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B = this.m_RT_Data_Sortie_Groupe_B_Collection[lSortie_Groupe_Num];
            // SREF per dwelling is the zone SREF divided by NB_logement; for example, 400 over 5
            // dwellings gives 80. It feeds the mean-surface modulation.
            double lSREF_logeemnt = aSREF_Zone / (double)aNB_logement;
            // This O_SREF replaces the value Run set in its surface post-processing. For
            // residential groups it becomes SHAB times the typology coefficient. It is the value
            // used by this group's Combles modulation and by the Bbio weighting later in Run.
            if (aRT_Data_Usage != Extensions.RT_Usage.Maison && aRT_Data_Usage != Extensions.RT_Usage.Appartement)
                lRT_Data_Sortie_Groupe_B.O_SREF = lRT_Data_Sortie_Groupe_B.O_SU * aRT_Data_Sortie_Zone_B.Typologie.Get_Coefficient_Multiplicatif_SREF();
            else
                lRT_Data_Sortie_Groupe_B.O_SREF = lRT_Data_Sortie_Groupe_B.O_SHAB * aRT_Data_Sortie_Zone_B.Typologie.Get_Coefficient_Multiplicatif_SREF();
            var lSREF_Groupe = lRT_Data_Sortie_Groupe_B.O_SREF;
            double lBbio_Max = aTypologie.GetBbio_MaxMoyen(aRT_Data_Usage);
            // The geographic and noise modulations both use the climate zone from the simulation
            // singleton, as a string. The geographic one adds the altitude class, and the noise
            // one adds the group's noise exposure and CE category.
            var lM_BGeo = aTypologie.GetM_BGeo(Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aE_Classe_Altitude, aRT_Data_Usage);
            // The Combles modulation uses the group SREF just computed together with S_combles.
            // The two surface modulations use the base limit with, respectively, the per-dwelling
            // SREF and the building SREF for this usage.
            var lM_BCombles = aTypologie.GetM_BCombles(lSREF_Groupe, aRT_Data_Usage, aRT_Data_Groupe.S_combles);
            var lM_BSurf_moy = aTypologie.GetM_BSurf_moy(lBbio_Max, lSREF_logeemnt, aRT_Data_Usage);
            var lM_BSurf_tot = aTypologie.GetM_BSurf_tot(lBbio_Max, aSREF_Batiment_usage_zone, aRT_Data_Usage);
            var lM_BBruit = aTypologie.GetM_BBruit(Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aRT_Data_Groupe.Exp_BR_Groupe, aRT_Data_Usage, aRT_Data_Groupe.Categorie_CE);
            // With a base of 60 and modulations of 0.1, 0.05, 0, 0 and 0.15, the limit is 60 × 1.3
            // = 78.
            lRT_Data_Sortie_Groupe_B.O_Bbio_Max = lBbio_Max * (1 + lM_BGeo + lM_BCombles + lM_BSurf_moy + lM_BSurf_tot + lM_BBruit);
            lRT_Data_Sortie_Groupe_B.O_Mbgeo = lM_BGeo;
            lRT_Data_Sortie_Groupe_B.O_Mbcombles = lM_BCombles;
            lRT_Data_Sortie_Groupe_B.O_Mbsurf_moy = lM_BSurf_moy;
            lRT_Data_Sortie_Groupe_B.O_Mbsurf_tot = lM_BSurf_tot;
            lRT_Data_Sortie_Groupe_B.O_Mbbruit = lM_BBruit;
        }

        /// <summary>
        /// Runs the whole post-processing once. The order of steps matters, because each step reads
        /// fields set by earlier ones. The B building records are appended to
        /// aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection.
        /// </summary>
        public void Run(RT_Data_Projet aRT_Data_Projet, COMETH.Data.Sortie.Bat.Data_Projet.COMETH_Data_Sortie_Projet aSortie_Projet, Sortie.RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            Creation_Data_Sortie_B(aRT_Data_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection);

            // The arrays are sized from the B lists, so position n of each COMETH array receives
            // the record matched to the B record at position n.
            int lnBatiment = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lnZone = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lnGroupe = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lnBaie = m_RT_Data_Sortie_Baie_B_Collection.Count;
            int lnParoiOpaque = m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Count;
            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[lnBatiment];
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lnZone];
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lnGroupe];
            m_Data_Baie_Sortie_Collection = new COMETH_Data_Sortie_Baie[lnBaie];
            m_Data_Paroi_Opaque_Sortie_Collection = new COMETH_Data_Sortie_Paroi_Opaque[lnParoiOpaque];

            // Flattens the COMETH output tree in the same depth-first order, so the matching loops
            // below can search it by Index.
            var lData_Batiment_Sortie_Col = new List<COMETH_Data_Sortie_Batiment>();
            var lData_Zone_Sortie_Col = new List<COMETH_Data_Sortie_Zone>();
            var lData_Groupe_Sortie_Col = new List<COMETH_Data_Sortie_Groupe>();
            var lData_Baie_Sortie_Col = new List<COMETH_Data_Sortie_Baie>();
            var lData_Paroi_Opaque_Sortie_Col = new List<COMETH_Data_Sortie_Paroi_Opaque>();
            foreach (var lData_Batiment_Sortie in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                lData_Batiment_Sortie_Col.Add(lData_Batiment_Sortie);
                foreach (var lData_Zone_Sortie in lData_Batiment_Sortie.Data_Sortie_Zone_Collection)
                {
                    lData_Zone_Sortie_Col.Add(lData_Zone_Sortie);
                    foreach (var lData_Groupe_Sortie in lData_Zone_Sortie.Data_Sortie_Groupe_Collection)
                    {
                        lData_Groupe_Sortie_Col.Add(lData_Groupe_Sortie);
                        foreach (var lData_Baie_Sortie in lData_Groupe_Sortie.Data_Sortie_Baie_Collection)
                            lData_Baie_Sortie_Col.Add(lData_Baie_Sortie);
                        foreach (var lData_Paroi_Opaque_Sortie in lData_Groupe_Sortie.Data_Sortie_Paroi_Opaque_Collection)
                            lData_Paroi_Opaque_Sortie_Col.Add(lData_Paroi_Opaque_Sortie);
                    }
                }
            }

            // Each array slot gets the first COMETH record whose Index equals that of the B record
            // at the same position, or null if none matches. The hourly and final callbacks pass
            // these slots on as they are.
            for (int lBatiment_Num = 0, loopTo = checked(lnBatiment - 1); lBatiment_Num <= loopTo; lBatiment_Num++)
                m_Data_Batiment_Sortie_Collection[lBatiment_Num] = lData_Batiment_Sortie_Col.Find((e) => e.Index == m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num].Index);
            for (int lZone_Num = 0, loopTo1 = checked(lnZone - 1); lZone_Num <= loopTo1; lZone_Num++)
                m_Data_Zone_Sortie_Collection[lZone_Num] = lData_Zone_Sortie_Col.Find((e) => e.Index == m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Index);
            for (int lGroupe_Num = 0, loopTo2 = checked(lnGroupe - 1); lGroupe_Num <= loopTo2; lGroupe_Num++)
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = lData_Groupe_Sortie_Col.Find((e) => e.Index == m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num].Index);
            for (int lBaie_Num = 0, loopTo3 = checked(lnBaie - 1); lBaie_Num <= loopTo3; lBaie_Num++)
                m_Data_Baie_Sortie_Collection[lBaie_Num] = lData_Baie_Sortie_Col.Find((e) => e.Index == m_RT_Data_Sortie_Baie_B_Collection[lBaie_Num].Index);
            for (int lParoiOpaque_Num = 0, loopTo4 = checked(lnParoiOpaque - 1); lParoiOpaque_Num <= loopTo4; lParoiOpaque_Num++)
                m_Data_Paroi_Opaque_Sortie_Collection[lParoiOpaque_Num] = lData_Paroi_Opaque_Sortie_Col.Find((e) => e.Index == m_RT_Data_Sortie_Paroi_Opaque_B_Collection[lParoiOpaque_Num].Index);

            // This must come before the group surface step and every ratio below, since they all
            // divide by zone or building O_SREF.
            Calcul_SREF_Zone_Batiment(aRT_Data_Projet);

            // post-traitement des surfaces SHAB, SU et SREF des groupes
            foreach (var lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection)
            {
                foreach (var lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    var lData_Zone_Sortie = lData_Zone_Sortie_Col.Find((e) => e.Index == lRT_Data_Sortie_Zone_B.Index);
                    // Zone SHAB and SU are rebuilt from the group values fixed at creation, so
                    // residential zones get SU 0 and other zones get SHAB 0.
                    lRT_Data_Sortie_Zone_B.O_SHAB = 0;
                    lRT_Data_Sortie_Zone_B.O_SU = 0;
                    foreach (var lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                    {
                        lRT_Data_Sortie_Zone_B.O_SHAB += lRT_Data_Sortie_Groupe_B.O_SHAB;
                        lRT_Data_Sortie_Zone_B.O_SU += lRT_Data_Sortie_Groupe_B.O_SU;
                    }

                    foreach (var lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                    {
                        var lData_Groupe_Sortie = lData_Zone_Sortie.Data_Sortie_Groupe_Collection.Find((e) => e.Index == lRT_Data_Sortie_Groupe_B.Index);
                        // Non-residential groups take SU × coefficient. Residential groups take
                        // their SHAB share of the zone SREF: a group with SHAB 60 in a zone with
                        // SHAB 150 and SREF 150 gets 60. Calcul_Exigences_Reglementaires_Groupe
                        // overwrites this value afterwards.
                        if (lRT_Data_Sortie_Zone_B.Typologie.Usage != Extensions.RT_Usage.Maison && lRT_Data_Sortie_Zone_B.Typologie.Usage != Extensions.RT_Usage.Appartement)
                            lRT_Data_Sortie_Groupe_B.O_SREF = lRT_Data_Sortie_Groupe_B.O_SU * lRT_Data_Sortie_Zone_B.Typologie.Get_Coefficient_Multiplicatif_SREF();
                        else
                            lRT_Data_Sortie_Groupe_B.O_SREF = lRT_Data_Sortie_Groupe_B.O_SHAB * lRT_Data_Sortie_Zone_B.O_SREF / lRT_Data_Sortie_Zone_B.O_SHAB;
                    }
                }
            }

            // calcul des exigences réglementaires par groupe
            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // Sums the O_SREF of every zone in the same building whose usage equals this
                    // zone's, including the zone itself. Two Appartement zones of 300 and 200 both
                    // receive 500.
                    double lSREF_Batiment_usage_zone = 0d;
                    foreach (var lRT_Data_Sortie_Batiment_B in m_RT_Data_Sortie_Batiment_B_Collection)
                    {
                        if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_B.Index)
                        {
                            foreach (var lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                            {
                                if (lRT_Data_Sortie_Zone_B.Usage == lRT_Data_Zone.Usage)
                                {
                                    lSREF_Batiment_usage_zone += lRT_Data_Sortie_Zone_B.O_SREF;
                                }
                            }
                        }
                    }
                    // The altitude class comes from the project's simulation data and is the same
                    // for every zone.
                    Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude, lSREF_Batiment_usage_zone);
                }
            }

            // calcul des ponts thermiques, des surfaces de parois et de la perméabilité
            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Ratio_psi is computed once per building in this loop. Each of the four zone
                // methods adds to running totals, so each is called once per zone here.
                Calcul_Ratio_psi_Batiment(lRT_Data_Batiment);
                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // The four zone methods write separate fields, so their order among themselves
                    // has no effect. All of them must finish before the ratio step below.
                    Calcul_A_Baies_Zone(lRT_Data_Zone);
                    Calcul_A_Parois_opaques_Zone(lRT_Data_Zone);
                    Calcul_L_Lineaire_Zone(lRT_Data_Zone);
                    Calcul_Permeabilite_Zone(lRT_Data_Zone);
                }
            }

            // post-traitement du calcul des ratios surface,
            // du taux de vitrage et de la perméabilité
            foreach (var lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection)
            {
                // Total permeable area of the building, used to turn the summed zone products back
                // into an area-weighted mean.
                double lBati_Surf_Perm = 0d;

                foreach (var lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // Each area ratio divides an area by the zone O_SREF. For example, 30 m² of
                    // windows over an O_SREF of 120 gives an A_baies_Surf of 0.25.
                    lRT_Data_Sortie_Zone_B.A_baies_Surf = lRT_Data_Sortie_Zone_B.A_baies / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_ophb_Surf = lRT_Data_Sortie_Zone_B.A_ophb / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_ophh_Surf = lRT_Data_Sortie_Zone_B.A_ophh / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_opv_Surf = lRT_Data_Sortie_Zone_B.A_opv / lRT_Data_Sortie_Zone_B.O_SREF;
                    // A_T adds the windows and the three opaque buckets, and A_T_perm leaves out
                    // the ophb walls. Areas of 30 + 20 + 40 + 90 give an A_T of 180, and an
                    // A_T_perm of 160 when ophb is 20.
                    lRT_Data_Sortie_Zone_B.A_T = lRT_Data_Sortie_Zone_B.A_baies + lRT_Data_Sortie_Zone_B.A_ophb + lRT_Data_Sortie_Zone_B.A_ophh + lRT_Data_Sortie_Zone_B.A_opv;
                    lRT_Data_Sortie_Zone_B.A_T_perm = lRT_Data_Sortie_Zone_B.A_T - lRT_Data_Sortie_Zone_B.A_ophb;
                    lRT_Data_Sortie_Zone_B.A_T_Surf = lRT_Data_Sortie_Zone_B.A_T / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_T_perm_Surf = lRT_Data_Sortie_Zone_B.A_T_perm / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.L_PT_Surf = lRT_Data_Sortie_Zone_B.L_PT / lRT_Data_Sortie_Zone_B.O_SREF;
                    // Dividing the weighted sum by A_T_perm gives the zone's mean permeability per
                    // wall area. Multiplying back by A_T_perm and dividing by O_SREF restates it
                    // per reference surface; a mean of 0.8 over 160 m² with an SREF of 120 gives
                    // about 1.07.
                    lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI /= lRT_Data_Sortie_Zone_B.A_T_perm;
                    lRT_Data_Sortie_Zone_B.Q4Pa_SREF = lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI * lRT_Data_Sortie_Zone_B.A_T_perm / lRT_Data_Sortie_Zone_B.O_SREF;
                    // The building mean is weighted by each zone's permeable area. Zones of 0.8
                    // over 160 m² and 1.0 over 40 m² give (128 + 40) / 200 = 0.84, which is then
                    // restated per building O_SREF as for zones.
                    lRT_Data_Sortie_Batiment_B.Q4Pa_SPAROI += lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI * lRT_Data_Sortie_Zone_B.A_T_perm;
                    lBati_Surf_Perm += lRT_Data_Sortie_Zone_B.A_T_perm;
                }

                lRT_Data_Sortie_Batiment_B.Q4Pa_SPAROI /= lBati_Surf_Perm;
                lRT_Data_Sortie_Batiment_B.Q4Pa_SREF = lRT_Data_Sortie_Batiment_B.Q4Pa_SPAROI * lBati_Surf_Perm / lRT_Data_Sortie_Batiment_B.O_SREF;
            }

            // post-traitement de O_Bbio
            double lBati_O_Bbio_Max = 0;
            // Zone and building Bbio limits are SREF-weighted means of their children, using the
            // group O_SREF set by Calcul_Exigences_Reglementaires_Groupe. Groups of 70 over 100 m²
            // and 80 over 50 m², in a zone with an SREF of 150, give 73.3.
            double lZone_O_Bbio_Max = 0;
            foreach (var lRT_Data_Sortie_Batiment_B in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                // Both accumulators are reset per building and per zone, so each total counts only
                // the children of that record.
                lBati_O_Bbio_Max = 0;
                foreach (var lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    lZone_O_Bbio_Max = 0;
                    foreach (var lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                        lZone_O_Bbio_Max += lRT_Data_Sortie_Groupe_B.O_Bbio_Max * lRT_Data_Sortie_Groupe_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.O_Bbio_Max = lZone_O_Bbio_Max / lRT_Data_Sortie_Zone_B.O_SREF;
                    lBati_O_Bbio_Max += lRT_Data_Sortie_Zone_B.O_Bbio_Max * lRT_Data_Sortie_Zone_B.O_SREF;
                }
                lRT_Data_Sortie_Batiment_B.O_Bbio_Max = lBati_O_Bbio_Max / lRT_Data_Sortie_Batiment_B.O_SREF;
            }

            lData_Zone_Sortie_Col = null;
            lData_Batiment_Sortie_Col = null;
            lData_Groupe_Sortie_Col = null;
            lData_Baie_Sortie_Col = null;
            lData_Paroi_Opaque_Sortie_Col = null;

            // The handlers are attached only around Post_Traitement, so the hourly and final
            // callbacks run during this pass and not afterwards. They read the lists and arrays
            // cleared just below, and detaching them first keeps them from running on null fields.
            Cadenceur.OnFinalization += Post_Traitement_Final;
            Cadenceur.OnEndHour += Post_Traitement_Horaire;
            COMETH_Pool_PostPro_RT.PostPro_RT.Post_Traitement();
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;
            Cadenceur.OnFinalization -= Post_Traitement_Final;

            // Clearing the shared fields leaves the object ready for another Run, which rebuilds
            // all of them.
            m_Data_Batiment_Sortie_Collection = null;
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

        /// <summary>
        /// Called through Cadenceur.OnEndHour. Passes every group's B record, together with the
        /// COMETH group in the same array position, to the group calculator.
        /// </summary>
        private void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            int lnGroupe = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            for (int lGroupe_Num = 0, loopTo = checked(lnGroupe - 1); lGroupe_Num <= loopTo; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_B.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }
        }

        /// <summary>
        /// Called through Cadenceur.OnFinalization. Runs the final pass from the bottom up:
        /// windows, opaque walls, groups, then zones and buildings, with each pair taken by array
        /// position.
        /// </summary>
        private void Post_Traitement_Final(object Sender, EventArgs e)
        {
            int lnBatiment = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lnZone = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lnGroupe = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lnBaie = m_RT_Data_Sortie_Baie_B_Collection.Count;
            int lnParoiOpaque = m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Count;

            for (int lBaie_Num = 0, loopTo = checked(lnBaie - 1); lBaie_Num <= loopTo; lBaie_Num++)
            {
                m_PostPro_RT_Calcul_Baie_B.Post_Traitement_Final(m_RT_Data_Sortie_Baie_B_Collection[lBaie_Num], m_Data_Baie_Sortie_Collection[lBaie_Num]);
            }

            for (int lParoiOpaque_Num = 0, loopTo1 = checked(lnParoiOpaque - 1); lParoiOpaque_Num <= loopTo1; lParoiOpaque_Num++)
            {
                m_PostPro_RT_Calcul_Paroi_Opaque_B.Post_Traitement_Final(m_RT_Data_Sortie_Paroi_Opaque_B_Collection[lParoiOpaque_Num], m_Data_Paroi_Opaque_Sortie_Collection[lParoiOpaque_Num]);
            }

            for (int lGroupe_Num = 0, loopTo2 = checked(lnGroupe - 1); lGroupe_Num <= loopTo2; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_B.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }

            for (int lZone_Num = 0, loopTo3 = checked(lnZone - 1); lZone_Num <= loopTo3; lZone_Num++)
            {
                // The zone calculator is called once per group of the zone, receiving the zone
                // pair with each group in turn. A zone without groups is therefore never passed to
                // it.
                foreach (var lRT_Data_Sortie_Groupe_B in m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Data_Sortie_Groupe_B_Collection)
                {
                    m_PostPro_RT_Calcul_Zone_B.Post_Traitement_Final(m_RT_Data_Sortie_Zone_B_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num], lRT_Data_Sortie_Groupe_B);
                }
            }

            for (int lBatiment_Num = 0, loopTo4 = checked(lnBatiment - 1); lBatiment_Num <= loopTo4; lBatiment_Num++)
            {
                // Likewise, the building calculator is called once per zone of the building, with
                // the building pair and each zone in turn. A building without zones is therefore
                // never passed to it.
                foreach (var lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num].Data_Sortie_Zone_B_Collection)
                {
                    m_PostPro_RT_Calcul_Batiment_B.Post_Traitement_Final(m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num], m_Data_Batiment_Sortie_Collection[lBatiment_Num], lRT_Data_Sortie_Zone_B);
                }
            }
        }
    }
}
