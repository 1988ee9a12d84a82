/*
 * Derives type B results for a building project. It builds a tree of buildings, zones, groups,
 * windows and opaque walls that mirrors the project input, and lines it up by Index with the
 * simulation output tree. It then fills in reference areas, envelope areas, thermal loss terms,
 * permeability and Bbio maximum limits. Run is the only public method and fixes the order of the
 * steps, because later steps divide by SREF values set by earlier ones. Shared state sits in
 * paired fields: a flat B list and a COMETH array that hold matching items at the same position.
 * The hourly and final handlers read these fields while Post_Traitement runs, and Run sets them
 * all to null when it ends.
 */
using RE2020;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Simu;
using RE2020.Services.Typologie;
using System;
using System.Collections.Generic;

namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Holds one calculator per level for the event handlers, plus the per-run lookup tables that
    /// Run fills and clears.
    /// </summary>
    class PostPro_RT_B : COMETH_Objet
    {
        #region build data

        /// <summary>
        /// The five per-level calculators are created once in the constructor and reused by every
        /// Run. The handlers hand them each B output together with its matching COMETH output.
        /// </summary>
        private readonly PostPro_RT_Calcul_Baie_B m_PostPro_RT_Calcul_Baie_B;
        private readonly PostPro_RT_Calcul_Paroi_Opaque_B m_PostPro_RT_Calcul_Paroi_Opaque_B;
        private readonly PostPro_RT_Calcul_Groupe_B m_PostPro_RT_Calcul_Groupe_B;
        private readonly PostPro_RT_Calcul_Zone_B m_PostPro_RT_Calcul_Zone_B;
        private readonly PostPro_RT_Calcul_Batiment_B m_PostPro_RT_Calcul_Batiment_B;

        /// <summary>
        /// These arrays line up by position with the B lists below. Element i of
        /// m_Data_Zone_Sortie_Collection is the COMETH zone whose Index equals that of element i of
        /// m_RT_Data_Sortie_Zone_B_Collection. The lookups by position rely on this. An element is
        /// null when Run found no COMETH item with that Index.
        /// </summary>
        private COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection;
        private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
        private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
        private COMETH_Data_Sortie_Baie[] m_Data_Baie_Sortie_Collection;
        private COMETH_Data_Sortie_Paroi_Opaque[] m_Data_Paroi_Opaque_Sortie_Collection;
        /// <summary>
        /// Flat lists of every B output object, in the depth-first order that
        /// Creation_Data_Sortie_B walks the project. Each object is the same instance that also
        /// sits inside its parent's child collection, so a value written through either path is
        /// seen through both.
        /// </summary>
        private List<RT_Data_Sortie_Batiment_B> m_RT_Data_Sortie_Batiment_B_Collection;
        private List<RT_Data_Sortie_Zone_B> m_RT_Data_Sortie_Zone_B_Collection;
        private List<RT_Data_Sortie_Groupe_B> m_RT_Data_Sortie_Groupe_B_Collection;
        private List<RT_Data_Sortie_Baie_B> m_RT_Data_Sortie_Baie_B_Collection;
        private List<RT_Data_Sortie_Paroi_Opaque_B> m_RT_Data_Sortie_Paroi_Opaque_B_Collection;


        /// <summary>
        /// Only the calculators are created here; the lists and arrays are rebuilt at the start of
        /// each Run.
        /// </summary>
        public PostPro_RT_B()
        {
            m_PostPro_RT_Calcul_Baie_B = new PostPro_RT_Calcul_Baie_B();
            m_PostPro_RT_Calcul_Paroi_Opaque_B = new PostPro_RT_Calcul_Paroi_Opaque_B();
            m_PostPro_RT_Calcul_Groupe_B = new PostPro_RT_Calcul_Groupe_B();
            m_PostPro_RT_Calcul_Zone_B = new PostPro_RT_Calcul_Zone_B();
            m_PostPro_RT_Calcul_Batiment_B = new PostPro_RT_Calcul_Batiment_B();
        }

        /// <summary>
        /// Walks buildings, zones, groups, windows and opaque walls of the project and creates one
        /// empty B output per input item, copying Index and Name. Every new object is attached to
        /// its parent's collection and appended to the matching flat list, so the flat lists come
        /// out in depth-first order. The flat lists are replaced on each call, but the caller's
        /// building list is only appended to.
        /// </summary>
        private void Creation_Data_Sortie_B(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_B> aData_Sortie_Batiment_B_Collection)
        {
            RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B;
            RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B;
            RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B;
            RT_Data_Sortie_Baie_B lRT_Data_Sortie_Baie_B;
            RT_Data_Sortie_Paroi_Opaque_B lRT_Data_Sortie_Paroi_Opaque_B;
            bool logement;
            m_RT_Data_Sortie_Batiment_B_Collection = new List<RT_Data_Sortie_Batiment_B>();
            m_RT_Data_Sortie_Zone_B_Collection = new List<RT_Data_Sortie_Zone_B>();
            m_RT_Data_Sortie_Groupe_B_Collection = new List<RT_Data_Sortie_Groupe_B>();
            m_RT_Data_Sortie_Baie_B_Collection = new List<RT_Data_Sortie_Baie_B>();
            m_RT_Data_Sortie_Paroi_Opaque_B_Collection = new List<RT_Data_Sortie_Paroi_Opaque_B>();
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Building O_SREF starts at 0 and is summed later by Calcul_SREF_Zone_Batiment.
                lRT_Data_Sortie_Batiment_B = new RT_Data_Sortie_Batiment_B
                {
                    Index = lRT_Data_Batiment.Index,
                    O_SREF = 0.0,
                    Name = lRT_Data_Batiment.Name,
                };

                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    lRT_Data_Sortie_Zone_B = new RT_Data_Sortie_Zone_B
                    {
                        Typologie = lRT_Data_Zone.Typologie,
                        Index = lRT_Data_Zone.Index,
                        Name = lRT_Data_Zone.Name,
                        Usage = lRT_Data_Zone.Usage,
                    };

                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
						// A group's area comes from its zone usage. In the two residential usages
						// it keeps SHAB and sets O_SU to 0; otherwise it keeps SU and sets O_SHAB
						// to 0. Example: a group with SHAB 80 and SU 75 in a Maison_individuelle
						// zone gets O_SHAB 80 and O_SU 0.
						logement = lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle || lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif;
						var grp_sfhon = logement ? lRT_Data_Groupe.SHAB : 0;
						var grp_su = logement ? 0 : lRT_Data_Groupe.SU;
						lRT_Data_Sortie_Groupe_B = new RT_Data_Sortie_Groupe_B
						{
							Index = lRT_Data_Groupe.Index,
							Name = lRT_Data_Groupe.Name,
							O_SHAB = grp_sfhon,
							O_SU = grp_su,
							Categorie_CE = lRT_Data_Groupe.Categorie_CE,
                            Is_Climatise = lRT_Data_Groupe.Is_Climatise,
						};
                        foreach (RT_Data_Baie lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                        {
                            lRT_Data_Sortie_Baie_B = new RT_Data_Sortie_Baie_B { Index = lRT_Data_Baie.Index, Name = lRT_Data_Baie.Name };
                            // The same window object goes into the group and into the flat list,
                            // so results written later by index also appear in the tree.
                            lRT_Data_Sortie_Groupe_B.Data_Sortie_Baie_B_Collection.Add(lRT_Data_Sortie_Baie_B);
                            m_RT_Data_Sortie_Baie_B_Collection.Add(lRT_Data_Sortie_Baie_B);
                        }

                        foreach (RT_Data_Paroi_Opaque lRT_Data_Paroi_Opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                        {
                            lRT_Data_Sortie_Paroi_Opaque_B = new RT_Data_Sortie_Paroi_Opaque_B { Index = lRT_Data_Paroi_Opaque.Index, Name = lRT_Data_Paroi_Opaque.Name };
                            lRT_Data_Sortie_Groupe_B.Data_Sortie_Paroi_Opaque_B_Collection.Add(lRT_Data_Sortie_Paroi_Opaque_B);
                            m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Add(lRT_Data_Sortie_Paroi_Opaque_B);
                        }
                        // The group is attached only after its windows and walls, so its children
                        // are complete by the time it joins the zone.
                        lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection.Add(lRT_Data_Sortie_Groupe_B);
                        m_RT_Data_Sortie_Groupe_B_Collection.Add(lRT_Data_Sortie_Groupe_B);
                    }
                    lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection.Add(lRT_Data_Sortie_Zone_B);
                    m_RT_Data_Sortie_Zone_B_Collection.Add(lRT_Data_Sortie_Zone_B);
                }
                // The building is appended to the caller's list as well as to the private one. Run
                // later walks the caller's copy for per-building totals.
                aData_Sortie_Batiment_B_Collection.Add(lRT_Data_Sortie_Batiment_B);
                m_RT_Data_Sortie_Batiment_B_Collection.Add(lRT_Data_Sortie_Batiment_B);
            }
        }
        #endregion

        #region Utilitaires methode

        /// <summary>
        ///  Indique les Surfaces des baies pour les zones qui ont des parois horizontales 
        ///  il faut prendre la somme des surface des parois opaque et des ouvertures car il peut aussi y avoir des baies en toiture
        /// </summary>
        /// <param name="aRT_Data_Zone"></param>
        private void Calcul_A_Baies_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            // Finds the zone's position in the flat B zone list by comparing Index. With no match
            // the counter ends at Count and the indexer below throws ArgumentOutOfRangeException.
            // With duplicate Index values the first match wins.
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                lZone_Num++;
            }
            RT_Data_Sortie_Zone_B lData_Sortie_Zone = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Baie lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                {
                    // Sums the Ab of every window in every group of the zone. A_baies is only
                    // added to, so it starts from whatever value the zone object already holds.
                    lData_Sortie_Zone.A_baies += lRT_Data_Baie.Ab;
                }
            }
        }

        /// <summary>
        /// Sums opaque wall areas and loss terms into the zone, sorted by tilt Beta. Each wall's
        /// loss term is Uk × Ak × O_Bther, where O_Bther comes from the matching COMETH wall
        /// output. Example: Uk 0.2, Ak 10 and O_Bther 1 add 2.0 to H_Th_op and to the band chosen
        /// by Beta.
        /// </summary>
        private void Calcul_A_Parois_opaques_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                lZone_Num++;
            }
            // The same position indexes both the COMETH array and the B list, because Run filled
            // the array in the order of the B list.
            COMETH_Data_Sortie_Zone lData_Sortie_Zone = m_Data_Zone_Sortie_Collection[lZone_Num];
            RT_Data_Sortie_Zone_B lData_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                // Finds the COMETH group and then the COMETH wall by Index. List.Find returns null
                // when nothing matches, and reading O_Bther from a null wall would then throw
                // NullReferenceException.
                COMETH_Data_Sortie_Groupe lData_Sortie_Groupe_Cibli = lData_Sortie_Zone.Data_Sortie_Groupe_Collection.Find(grp => grp.Index == lRT_Data_Groupe.Index);

                foreach (RT_Data_Paroi_Opaque lRT_Data_Paroi_opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                {
                    COMETH_Data_Sortie_Paroi_Opaque lCOMETH_Data_Sortie_Paroi_Opaque = lData_Sortie_Groupe_Cibli.Data_Sortie_Paroi_Opaque_Collection.Find(pa => pa.Index == lRT_Data_Paroi_opaque.Index);


                    // H_Th_op collects every wall whatever its tilt. Each wall then also falls
                    // into exactly one of the three bands below.
                    lData_Sortie_Zone_B.H_Th_op += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lCOMETH_Data_Sortie_Paroi_Opaque.O_Bther;
                    // The bands are half-open: 60 ≤ Beta < 120 goes to the vertical terms (opv), 0
                    // ≤ Beta < 60 to ophh, and anything else, including negative values and 120 or
                    // more, to ophb. Example: Beta 90 is opv, Beta 0 is ophh, Beta 180 is ophb.
                    if (60 <= lRT_Data_Paroi_opaque.Beta && lRT_Data_Paroi_opaque.Beta < 120)
                    {
                        lData_Sortie_Zone_B.A_opv += lRT_Data_Paroi_opaque.Ak;
                        lData_Sortie_Zone_B.H_Th_opv += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lCOMETH_Data_Sortie_Paroi_Opaque.O_Bther; ;
                    }
                    else if (0 <= lRT_Data_Paroi_opaque.Beta && lRT_Data_Paroi_opaque.Beta < 60)
                    {
                        lData_Sortie_Zone_B.A_ophh += lRT_Data_Paroi_opaque.Ak;
                        lData_Sortie_Zone_B.H_Th_ophh += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lCOMETH_Data_Sortie_Paroi_Opaque.O_Bther; ;
                    }
                    else
                    {
                        lData_Sortie_Zone_B.A_ophb += lRT_Data_Paroi_opaque.Ak;
                        lData_Sortie_Zone_B.H_Th_ophb += lRT_Data_Paroi_opaque.Uk * lRT_Data_Paroi_opaque.Ak * lCOMETH_Data_Sortie_Paroi_Opaque.O_Bther;
                    }
                }

            }
        }

        /// <summary>
        /// Sums each linear junction's Psil × Ll into H_Th_PT and its length Ll into L_PT. Example:
        /// Psil 0.5 over Ll 4 adds 2.0 to H_Th_PT and 4 to L_PT.
        /// </summary>
        private void Calcul_L_Lineaire_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lZone_Num = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                lZone_Num++;
            }
            RT_Data_Sortie_Zone_B lData_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Lineaire lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                {
                    lData_Sortie_Zone_B.H_Th_PT += lRT_Data_Lineaire.Psil * lRT_Data_Lineaire.Ll;
                    lData_Sortie_Zone_B.L_PT += lRT_Data_Lineaire.Ll;
                }
            }
        }

        /// <summary>
        /// Indique le terme Q4Pa_SPAROI pour la zone
        /// Prend seulement en compte les groupes qui ont des parois opaques
        /// </summary>
        /// <param name="aRT_Data_Zone"></param>
        private void Calcul_Permeabilite_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            // Q4Pa_SPAROI is built here as a sum of Q4PaSurf × O_AT_Perm over the groups. Run
            // later divides it by A_T_perm to get a mean weighted by area.
            int lZone_Num = 0;
            RT_Data_Sortie_Zone_B lData_Sortie_Zone_B = null;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                lZone_Num++;
            }
            lData_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];
            COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = m_Data_Zone_Sortie_Collection[lZone_Num];
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                int lGroupe_Num = 0;
                COMETH_Data_Sortie_Groupe lData_Sortie_Groupe = null;
                RT_Data_Sortie_Groupe_B lData_Sortie_Groupe_B = null;
                // The group position is searched in the flat list of all groups, not just this
                // zone's, because the COMETH group array lines up with that flat list.
                foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in m_RT_Data_Sortie_Groupe_B_Collection)
                {
                    if (lRT_Data_Sortie_Groupe_B.Index == lRT_Data_Groupe.Index)
                    {
                        break;
                    }
                    lGroupe_Num++;
                }
                lData_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[lGroupe_Num];
                lData_Sortie_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num];
                double O_Q4PaSurf;
                Typologie_Base lTypologie = aRT_Data_Zone.Typologie;

                // The entered Q4PaSurf is used when it was entered by the user, or when the usage
                // is Maison_individuelle or Residentiel_collectif. Otherwise the typology default
                // applies, with no adjustments.
                if (lRT_Data_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == RT_Valeur_Saisie_Defaut.Valeur_Saisie
                    || lTypologie.Usage == RT_Usage.Maison_individuelle || lTypologie.Usage == RT_Usage.Residentiel_collectif)
                {
                    // Adjustments to the entered value: sampling (echantillonnage) multiplies it
                    // by 1.2, and extra works (travaux supplementaires) add 0.3. Both together
                    // give Q4PaSurf × 1.2 + 0.3; for example 0.6 becomes 1.02. Any other pair of
                    // values, such as sampling Non with works Non, keeps the value unchanged.
                    if (lRT_Data_Groupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.Oui && lRT_Data_Groupe.Permeabilite.id_travaux_supplementaires == RT_Oui_Non.Oui)
                    {
                        O_Q4PaSurf = lRT_Data_Groupe.Permeabilite.Q4PaSurf * 1.2 + 0.3;
                    }
                    else if (lRT_Data_Groupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.Oui && lRT_Data_Groupe.Permeabilite.id_travaux_supplementaires == RT_Oui_Non.Non)
                    {
                        O_Q4PaSurf = lRT_Data_Groupe.Permeabilite.Q4PaSurf * 1.2;
                    }
                    else if (lRT_Data_Groupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.Non && lRT_Data_Groupe.Permeabilite.id_travaux_supplementaires == RT_Oui_Non.Oui)
                    {
                        O_Q4PaSurf = lRT_Data_Groupe.Permeabilite.Q4PaSurf + 0.3;
                    }
                    else
                    {
                        O_Q4PaSurf = lRT_Data_Groupe.Permeabilite.Q4PaSurf;
                    }
                }
                else
                {
                    O_Q4PaSurf = lTypologie.Q4PaSurf_Defaut();
                }

                // Weights this group's permeability by the permeable wall area that the simulation
                // reports for the group.
                lData_Sortie_Zone_B.Q4Pa_SPAROI += O_Q4PaSurf * lData_Sortie_Groupe.O_AT_Perm;
            }
        }

        /// <summary>
        /// Indique le SREF pour les zones et pour les bâtiments
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        private void Calcul_SREF_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            // Building O_SREF is reset to 0 here and rebuilt as the sum of its zones' O_SREF. If
            // no B building has the input's Index, lData_Sortie_Batiment stays null and the sum at
            // the end of the zone loop throws.
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_B lData_Sortie_Batiment = null;
                foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in m_RT_Data_Sortie_Batiment_B_Collection)
                {
                    if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_B.Index)
                    {
                        lData_Sortie_Batiment = lRT_Data_Sortie_Batiment_B;
                        lData_Sortie_Batiment.O_SREF = 0;
                        break;
                    }
                }
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    int lIndexZone = 0;
                    foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
                    {
                        if (lRT_Data_Zone.Index == lRT_Data_Sortie_Zone_B.Index)
                        {
                            break;
                        }
                        lIndexZone += 1;
                    }
                   
                    // Non-residential zones sum group SU and then multiply once by the typology
                    // coefficient. Example: SU values of 100 and 50 with a coefficient of 0.9 give
                    // 135. Residential zones sum SHAB with no coefficient. Zone O_SREF is only
                    // added to here, so it starts from the value the zone object already holds.
                    if (lRT_Data_Zone.Usage != RT_Usage.Maison_individuelle && lRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            m_RT_Data_Sortie_Zone_B_Collection[lIndexZone].O_SREF += lRT_Data_Groupe.SU;
                        }
                        m_RT_Data_Sortie_Zone_B_Collection[lIndexZone].O_SREF *= lRT_Data_Zone.Typologie.Get_Coefficient_Multiplicatif_SREF();
                    }
                    else
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            m_RT_Data_Sortie_Zone_B_Collection[lIndexZone].O_SREF += lRT_Data_Groupe.SHAB;
                        }
                    }
                    // Adds the zone's finished SREF to its building. Zone SREF is therefore
                    // complete before the building total depends on it.
                    lData_Sortie_Batiment.O_SREF += m_RT_Data_Sortie_Zone_B_Collection[lIndexZone].O_SREF;
                }
            }
        }

        /// <summary>
        /// Sums Ll × Psil over every linear junction of every group in the building, then divides
        /// by building O_SREF. This needs Calcul_SREF_Zone_Batiment to have run first. Example: Ll
        /// 10, Psil 0.3 and factor 0.5 add 1.5; with SREF 100 the ratio is 0.015.
        /// </summary>
        private void Calcul_Ratio_psi_Batiment(RT_Data_Batiment aRT_Data_Batiment)
        {
            int lBatiment_Num = 0;
            RT_Data_Sortie_Batiment_B lData_Sortie_Batiment_B = null;
            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                if (lRT_Data_Sortie_Batiment_B.Index == aRT_Data_Batiment.Index)
                {
                    break;
                }
                lBatiment_Num++;
            }
            lData_Sortie_Batiment_B = m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num];
            foreach (RT_Data_Zone lRT_Data_Zone in aRT_Data_Batiment.Zone_Collection)
            {
                foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                {
                    foreach (RT_Data_Lineaire lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                    {
                        // The factor stays 1 unless a buffer space with Index equal to the
                        // junction's Id_Et is found. Its b coefficient then applies: b_et_ns for a
                        // non-sunlit space, b_et_solarise for a sunlit one. If several spaces
                        // match, the last one in the collection wins.
                        double lRatio_PsiEngraisse = 1;
                        foreach (RT_Data_Espace_Tampon lRT_Data_Espace_Tampon in aRT_Data_Batiment.Espace_Tampon_Collection)
                        {
                            if (lRT_Data_Espace_Tampon is RT_Data_Espace_Tampon_Non_Solarise && lRT_Data_Espace_Tampon.Index == lRT_Data_Lineaire.Id_Et)
                            {
                                lRatio_PsiEngraisse = ((RT_Data_Espace_Tampon_Non_Solarise)lRT_Data_Espace_Tampon).b_et_ns;
                            }
                            else if (lRT_Data_Espace_Tampon is RT_Data_Espace_Tampon_Solarise && lRT_Data_Espace_Tampon.Index == lRT_Data_Lineaire.Id_Et)
                            {
                                lRatio_PsiEngraisse = ((RT_Data_Espace_Tampon_Solarise)lRT_Data_Espace_Tampon).b_et_solarise;
                            }

                        }

                        lData_Sortie_Batiment_B.Ratio_psi += lRT_Data_Lineaire.Ll * lRT_Data_Lineaire.Psil * lRatio_PsiEngraisse;
                    }
                }
            }
            // A building with O_SREF 0 makes this double division give Infinity or NaN rather than
            // throw.
            lData_Sortie_Batiment_B.Ratio_psi /= lData_Sortie_Batiment_B.O_SREF;
        }


        /// <summary>
        /// Calcule les exigences réglementaires (Bbio max et modulations) des groupes de la zone
        /// </summary>
        /// <param name="aRT_Data_Zone"></param>
        private void Calcul_Exigences_Reglementaires_Groupes(RT_Data_Zone aRT_Data_Zone,
                                                                                    E_Classe_Altitude aE_Classe_Altitude,
                                                                                    double aSREF_Batiment_usage_zone,
                                                                                    DateTime date_depot_PC, double lHSPmoy_Batiment_usage_zone)
        {
            // Looks up the zone position once and passes the zone SREF, together with the
            // building-level values from Run, to the per-group calculation.
            int lZone_Num = 0;
            COMETH_Data_Sortie_Zone lData_Sortie_Zone = null;
            RT_Data_Sortie_Zone_B lData_Sortie_Zone_B = null;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                {
                    break;
                }
                lZone_Num++;
            }
            lData_Sortie_Zone = m_Data_Zone_Sortie_Collection[lZone_Num];
            lData_Sortie_Zone_B = m_RT_Data_Sortie_Zone_B_Collection[lZone_Num];
            double O_SREF = lData_Sortie_Zone_B.O_SREF;
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                if (lRT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_1)
                {
                    break;
                }
            }

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                Calcul_Exigences_Reglementaires_Groupe(lData_Sortie_Zone_B, lData_Sortie_Zone, aE_Classe_Altitude, lRT_Data_Groupe, O_SREF, aSREF_Batiment_usage_zone, aRT_Data_Zone.NB_logement, aRT_Data_Zone.Typologie, aRT_Data_Zone.Usage, date_depot_PC, lHSPmoy_Batiment_usage_zone);
            }

        }

        /// <summary>
        /// Sets the group SREF and its Bbio maximum from the typology's base value and its
        /// modulation terms. The climate zone comes from the RT_DonneesSimulations singleton. The
        /// building SREF and mean height passed in cover only zones with the same usage.
        /// </summary>
        private void Calcul_Exigences_Reglementaires_Groupe(RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B, COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone, E_Classe_Altitude aE_Classe_Altitude, RT_Data_Groupe aRT_Data_Groupe, double aSREF_Zone, double aSREF_Batiment_usage_zone, int aNB_logement, Typologie_Base aTypologie, RT_Usage aRT_Data_Usage, DateTime date_depot_PC, double aHSPmoy_Batiment_usage_zone)
        {
           
            int lGroupe_Num = 0;
            COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = null;
            RT_Data_Sortie_Groupe_B lData_Sortie_Groupe_B = null;
            foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in m_RT_Data_Sortie_Groupe_B_Collection)
            {
                if (lRT_Data_Sortie_Groupe_B.Index == aRT_Data_Groupe.Index)
                {
                    break;
                }
                lGroupe_Num++;
            }
            lCOMETH_Data_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[lGroupe_Num];
            lData_Sortie_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num];
            // Zone SREF per dwelling feeds the mean-surface modulation. Because this is double
            // division, a zone with zero dwellings yields Infinity or NaN instead of throwing.
            var SREF_logt = aSREF_Zone / aNB_logement;
            // This overwrites the group O_SREF that Run set just before: O_SU or O_SHAB times the
            // typology coefficient, chosen by usage as elsewhere.
            if (aRT_Data_Usage != RT_Usage.Maison_individuelle && aRT_Data_Usage != RT_Usage.Residentiel_collectif)
            {
                lData_Sortie_Groupe_B.O_SREF = lData_Sortie_Groupe_B.O_SU * aRT_Data_Sortie_Zone_B.Typologie.Get_Coefficient_Multiplicatif_SREF();
            }
            else
            {
                lData_Sortie_Groupe_B.O_SREF = lData_Sortie_Groupe_B.O_SHAB * aRT_Data_Sortie_Zone_B.Typologie.Get_Coefficient_Multiplicatif_SREF();
            }
            double lO_SREF = lData_Sortie_Groupe_B.O_SREF;
            var L_Bbio_max_moy = aTypologie.GetBbio_MaxMoyen(aRT_Data_Usage);
            var L_Mbgeo = aTypologie.GetM_BGeo(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aE_Classe_Altitude, aRT_Data_Usage);
            var L_Mbcombles = aTypologie.GetM_BCombles(lO_SREF, aRT_Data_Usage, aRT_Data_Groupe.S_combles);
            var L_Mbsurf_moy = aTypologie.GetM_BSurf_moy(L_Bbio_max_moy, SREF_logt, aRT_Data_Usage, date_depot_PC);
            var L_Mbsurf_tot = aTypologie.GetM_BSurf_tot(L_Bbio_max_moy, aSREF_Batiment_usage_zone, aRT_Data_Usage, date_depot_PC);
            var L_MbBruit = aTypologie.GetM_BBruit(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aRT_Data_Groupe.Exp_BR_Groupe, aRT_Data_Usage, aRT_Data_Groupe.Categorie_CE);
            var L_Mbhsp = aTypologie.GetM_BHsp(aSREF_Batiment_usage_zone, aRT_Data_Usage, aHSPmoy_Batiment_usage_zone, date_depot_PC);
            // The modulations add to 1 and scale the base value. Example: base 60, Mbgeo 0.1 and
            // Mbsurf_moy −0.05 with the rest 0 give 60 × 1.05 = 63. Each term is also stored on
            // its own for reporting.
            lData_Sortie_Groupe_B.O_Bbio_Max = L_Bbio_max_moy * (1.0 + L_Mbgeo + L_Mbcombles + L_Mbsurf_moy + L_Mbsurf_tot + L_MbBruit + L_Mbhsp);
            lData_Sortie_Groupe_B.O_Mbgeo = L_Mbgeo;
            lData_Sortie_Groupe_B.O_Mbcombles = L_Mbcombles;
            lData_Sortie_Groupe_B.O_Mbsurf_moy = L_Mbsurf_moy;
            lData_Sortie_Groupe_B.O_Mbsurf_tot = L_Mbsurf_tot;
            lData_Sortie_Groupe_B.O_Mbbruit = L_MbBruit;
            lData_Sortie_Groupe_B.O_Mbhsp = L_Mbhsp;
        }
        #endregion
        #region Entree Sortie

        /// <summary>
        /// traitements spécifiques 
        /// récupération du cas de calcul de type B
        /// création des données de sortie 
        /// Données d'entrée
        /// </summary>
        public void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            // initialisation collection COMETH qui ont besoin d'être instanciées avant d'appeler les méthodes
            Creation_Data_Sortie_B(aRT_Data_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection);


            // initialisation table Outils et collections post traitement RT
            int lBatiment_Nbre = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            // The counts size the COMETH arrays so that each array position matches the same
            // position in its B list.
            int lZone_Nbre = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lGroupe_Nbre = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lBaie_Nbre = m_RT_Data_Sortie_Baie_B_Collection.Count;
            int lPO_Nbre = m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Count;

            // tableaux utilies pour la suite
            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[lBatiment_Nbre];
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lZone_Nbre];
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lGroupe_Nbre];
            m_Data_Baie_Sortie_Collection = new COMETH_Data_Sortie_Baie[lBaie_Nbre];
            m_Data_Paroi_Opaque_Sortie_Collection = new COMETH_Data_Sortie_Paroi_Opaque[lPO_Nbre];


            // liste temporaire pour donner accés aux valeurs des résultats COMETH


            var Batiment_liste = new List<COMETH_Data_Sortie_Batiment>();
            // Flattens the COMETH output tree in the same depth-first way, so each level can be
            // searched by Index.
            var Zone_liste = new List<COMETH_Data_Sortie_Zone>();
            var Groupe_liste = new List<COMETH_Data_Sortie_Groupe>();
            var Baie_liste = new List<COMETH_Data_Sortie_Baie>();
            var PO_liste = new List<COMETH_Data_Sortie_Paroi_Opaque>();


            foreach (COMETH_Data_Sortie_Batiment lData_Sortie_Batiment in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                Batiment_liste.Add(lData_Sortie_Batiment);

                foreach (COMETH_Data_Sortie_Zone lData_Sortie_Zone in lData_Sortie_Batiment.Data_Sortie_Zone_Collection)
                {
                    Zone_liste.Add(lData_Sortie_Zone);

                    foreach (COMETH_Data_Sortie_Groupe lData_Sortie_Groupe in lData_Sortie_Zone.Data_Sortie_Groupe_Collection)
                    {
                        Groupe_liste.Add(lData_Sortie_Groupe);
                        foreach (COMETH_Data_Sortie_Baie lData_Sortie_Baie in lData_Sortie_Groupe.Data_Sortie_Baie_Collection)
                        {
                            Baie_liste.Add(lData_Sortie_Baie);
                        }

                        foreach (COMETH_Data_Sortie_Paroi_Opaque lData_Sortie_PO in lData_Sortie_Groupe.Data_Sortie_Paroi_Opaque_Collection)
                        {
                            PO_liste.Add(lData_Sortie_PO);
                        }
                    }
                }
            }

            // création des listes de sortie triées
            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Nbre; lBatiment_Num++)
            {
                // Fills each array slot with the COMETH item whose Index equals that of the B item
                // at the same position. Find returns null when nothing matches and the first match
                // when Index repeats. These pairs are what the Calcul_ methods and the event
                // handlers read by position.
                m_Data_Batiment_Sortie_Collection[lBatiment_Num] = Batiment_liste.Find(e => e.Index == m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num].Index);
            }
            for (int lZone_Num = 0; lZone_Num < lZone_Nbre; lZone_Num++)
            {
                m_Data_Zone_Sortie_Collection[lZone_Num] = Zone_liste.Find(e => e.Index == m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Index);
            }
            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Nbre; lGroupe_Num++)
            {
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = Groupe_liste.Find(e => e.Index == m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num].Index);
            }
            for (int lBaie_Num = 0; lBaie_Num < lBaie_Nbre; lBaie_Num++)
            {
                m_Data_Baie_Sortie_Collection[lBaie_Num] = Baie_liste.Find(e => e.Index == m_RT_Data_Sortie_Baie_B_Collection[lBaie_Num].Index);
            }
            for (int lParoiOpaque_Num = 0; lParoiOpaque_Num < lPO_Nbre; lParoiOpaque_Num++)
            {
                m_Data_Paroi_Opaque_Sortie_Collection[lParoiOpaque_Num] = PO_liste.Find(e => e.Index == m_RT_Data_Sortie_Paroi_Opaque_B_Collection[lParoiOpaque_Num].Index);
            }

            // SREF must be set here, before the group split, the requirement step, the per-area
            // ratios and Ibat, since all of them divide by it.
            Calcul_SREF_Zone_Batiment(aRT_Data_Projet);

            #region Calcul SHAB des Zones qui ont des groupes à usage résidentiel
            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection)
            {

                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // Zone O_SHAB and O_SU are reset, then summed from the groups. Each group
                    // holds only one of the two, chosen by usage.
                    COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = Zone_liste.Find(e => e.Index == lRT_Data_Sortie_Zone_B.Index);
                    lRT_Data_Sortie_Zone_B.O_SHAB = 0;
                    lRT_Data_Sortie_Zone_B.O_SU = 0;
                    foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                    {
                        lRT_Data_Sortie_Zone_B.O_SHAB += lRT_Data_Sortie_Groupe_B.O_SHAB;
                        lRT_Data_Sortie_Zone_B.O_SU += lRT_Data_Sortie_Groupe_B.O_SU;
                    }
                    foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                    {
                        COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.Find(e => e.Index == lRT_Data_Sortie_Groupe_B.Index);
                        if (lRT_Data_Sortie_Zone_B.Typologie.Usage != RT_Usage.Maison_individuelle && lRT_Data_Sortie_Zone_B.Typologie.Usage != RT_Usage.Residentiel_collectif)
                        {
                            lRT_Data_Sortie_Groupe_B.O_SREF = lRT_Data_Sortie_Groupe_B.O_SU * lRT_Data_Sortie_Zone_B.Typologie.Get_Coefficient_Multiplicatif_SREF();
                        }
                        else
                        {
                            // A residential group gets the share of zone SREF equal to its share
                            // of zone SHAB. Example: group SHAB 40, zone SHAB 100 and zone SREF
                            // 100 give 40. A zone with SHAB 0 would give NaN.
                            lRT_Data_Sortie_Groupe_B.O_SREF = lRT_Data_Sortie_Groupe_B.O_SHAB * lRT_Data_Sortie_Zone_B.O_SREF / lRT_Data_Sortie_Zone_B.O_SHAB;
                        }
                    }
                }
            }
            #endregion

            // Maps each zone Index to its mean ceiling height HSP_moy. A repeated Index keeps the
            // last zone's height.
            Dictionary<int, double> Hauteur_Zone = new();


            foreach (RT_Data_Batiment LBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lZone in LBatiment.Zone_Collection)
                {
                    Hauteur_Zone[lZone.Index] = lZone.HSP_moy;
                }
            }

            foreach (RT_Data_Batiment LBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lZone in LBatiment.Zone_Collection)
                {
                    // For each zone, sums O_SREF over all zones of the same building with the same
                    // Usage, and averages their heights weighted by that SREF. Example: zones of
                    // 100 at 2.5 and 50 at 3.0 give SREF 150 and height 400 / 150 ≈ 2.67. Without
                    // any SREF the height is 0.
                    double SREF_Batiment = 0;
                    double Hauteur_moy_Batiment = 0;
                    foreach (RT_Data_Sortie_Batiment_B lSortie_Batiment in m_RT_Data_Sortie_Batiment_B_Collection)
                    {
                        if (LBatiment.Index == lSortie_Batiment.Index)
                        {
                            foreach (RT_Data_Sortie_Zone_B lSortie_Zone in lSortie_Batiment.Data_Sortie_Zone_B_Collection)
                            {
                                if (lSortie_Zone.Usage == lZone.Usage)
                                {
                                    SREF_Batiment += lSortie_Zone.O_SREF;
                                    Hauteur_moy_Batiment += Hauteur_Zone[lSortie_Zone.Index] * lSortie_Zone.O_SREF;
                                }
                            }
                        }
                    }
                    Hauteur_moy_Batiment = SREF_Batiment != 0 ? Hauteur_moy_Batiment / SREF_Batiment : 0;

                    // Requirements are computed per zone but always use the building-level totals
                    // for that zone's usage.
                    Calcul_Exigences_Reglementaires_Groupes(lZone, aRT_Data_Projet.Simu.Altitude, SREF_Batiment, aRT_Data_Projet.Simu._dateDepotPC, Hauteur_moy_Batiment);
                }
            }

            //calcul des Infos du Bâtiment
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Ratio_psi comes before the zone sums; it needs only the building SREF set
                // earlier.
                Calcul_Ratio_psi_Batiment(lRT_Data_Batiment);
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    Calcul_A_Baies_Zone(lRT_Data_Zone);
                    Calcul_A_Parois_opaques_Zone(lRT_Data_Zone);
                    Calcul_L_Lineaire_Zone(lRT_Data_Zone);
                    // Permeability runs last for the zone. It reads O_AT_Perm from the COMETH
                    // groups found through the arrays built above.
                    Calcul_Permeabilite_Zone(lRT_Data_Zone);
                }
            }


            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection)
            {
                double O_AT_Zone_Tot = 0;
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // Area terms are turned into values per SREF. A_T adds windows and the three
                    // opaque bands, and A_T_perm leaves out the ophb band (negative tilt or 120 or
                    // more).
                    lRT_Data_Sortie_Zone_B.A_baies_Surf = lRT_Data_Sortie_Zone_B.A_baies / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_ophb_Surf = lRT_Data_Sortie_Zone_B.A_ophb / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_ophh_Surf = lRT_Data_Sortie_Zone_B.A_ophh / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_opv_Surf = lRT_Data_Sortie_Zone_B.A_opv / lRT_Data_Sortie_Zone_B.O_SREF;

                    lRT_Data_Sortie_Zone_B.A_T = lRT_Data_Sortie_Zone_B.A_baies + lRT_Data_Sortie_Zone_B.A_ophb + lRT_Data_Sortie_Zone_B.A_ophh + lRT_Data_Sortie_Zone_B.A_opv;
                    lRT_Data_Sortie_Zone_B.A_T_perm = lRT_Data_Sortie_Zone_B.A_T - lRT_Data_Sortie_Zone_B.A_ophb;
                    lRT_Data_Sortie_Zone_B.A_T_Surf = lRT_Data_Sortie_Zone_B.A_T / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.A_T_perm_Surf = lRT_Data_Sortie_Zone_B.A_T_perm / lRT_Data_Sortie_Zone_B.O_SREF;
                    lRT_Data_Sortie_Zone_B.L_PT_Surf = lRT_Data_Sortie_Zone_B.L_PT / lRT_Data_Sortie_Zone_B.O_SREF;
                    
                    // Turns the permeability sum into a mean weighted by area. Q4Pa_SREF then
                    // equals the original sum divided by SREF. Example: a sum of 30 over A_T_perm
                    // 50 gives 0.6, and with SREF 100 gives Q4Pa_SREF 0.3.
                    lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI /= lRT_Data_Sortie_Zone_B.A_T_perm;
                    lRT_Data_Sortie_Zone_B.Q4Pa_SREF = lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI * lRT_Data_Sortie_Zone_B.A_T_perm / lRT_Data_Sortie_Zone_B.O_SREF;
                
                    // The building value is weighted again by each zone's A_T_perm and divided by
                    // the building total. It is therefore the same kind of mean over the whole
                    // building.
                    lRT_Data_Sortie_Batiment_B.Q4Pa_SPAROI += lRT_Data_Sortie_Zone_B.Q4Pa_SPAROI * lRT_Data_Sortie_Zone_B.A_T_perm;
                    O_AT_Zone_Tot += lRT_Data_Sortie_Zone_B.A_T_perm;
                }
                lRT_Data_Sortie_Batiment_B.Q4Pa_SPAROI /= O_AT_Zone_Tot;
                lRT_Data_Sortie_Batiment_B.Q4Pa_SREF = lRT_Data_Sortie_Batiment_B.Q4Pa_SPAROI * O_AT_Zone_Tot / lRT_Data_Sortie_Batiment_B.O_SREF;

            }

            //calcul des Ibat
            double Ibat = 0;
            // O_SREF below holds a running sum of Bbio_Max × SREF products, not an area.
            double O_SREF = 0;
            #region Calcul des Ibat pour chaque Batiment
            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                Ibat = 0;
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    O_SREF = 0;
                    foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                    {
                        // Zone Bbio_Max is the mean of the group values weighted by group SREF,
                        // divided by zone SREF. Example: 60 over 80 and 70 over 20 with zone SREF
                        // 100 give 62. The building value then weights the zone values the same
                        // way.
                        O_SREF += lRT_Data_Sortie_Groupe_B.O_Bbio_Max * lRT_Data_Sortie_Groupe_B.O_SREF;
                    }
                    lRT_Data_Sortie_Zone_B.O_Bbio_Max = O_SREF / lRT_Data_Sortie_Zone_B.O_SREF;
                    Ibat += lRT_Data_Sortie_Zone_B.O_Bbio_Max * lRT_Data_Sortie_Zone_B.O_SREF;
                }
                lRT_Data_Sortie_Batiment_B.O_Bbio_Max = Ibat / lRT_Data_Sortie_Batiment_B.O_SREF;
            }
            #endregion

            Zone_liste = null;
            Batiment_liste = null;
            Groupe_liste = null;
            Baie_liste = null;

            // The handlers are attached only while Post_Traitement runs. Any OnEndHour or
            // OnFinalization raised during that call reaches this instance's arrays, which are
            // still filled at this point. They are detached afterwards so later raises do not
            // reach fields that are set to null below.
            Cadenceur.OnFinalization += Post_Traitement_Final;
            Cadenceur.OnEndHour += Post_Traitement_Horaire;
            COMETH_Pool_PostPro_RT.PostPro_RT.Post_Traitement();
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;
            Cadenceur.OnFinalization -= Post_Traitement_Final;

            // resets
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
        /// fait l'appel aux PPO des groupes de cas de calcul de type B
        /// </summary>
        /// <param name="lSender">Objet appelant</param>
        /// <param name="e">inutile</param>
        private void Post_Traitement_Horaire(object lSender, EventArgs e)
        {
            // For each hour, hands every B group with its matching COMETH group to the group
            // calculator, using the position pairing built in Run.
            int lGroupe_Nbre = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Nbre; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_B.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }
        }

        /// <summary>
        /// fait l'appel aux PPF de tous les cas de calcul de type B
        /// </summary>
        /// <param name="lSender">Objet appelant</param>
        /// <param name="e">inutile</param>
        private void Post_Traitement_Final(object lSender, EventArgs e)
        {
            // Final processing goes from the bottom up: windows, opaque walls, groups, then zones,
            // then buildings. Each level can then use results already written to the level below
            // it.
            int lBatiment_Nbre = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lZone_Nbre = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lGroupe_Nbre = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lBaie_Nbre = m_RT_Data_Sortie_Baie_B_Collection.Count;
            int lPO_Nbre = m_RT_Data_Sortie_Paroi_Opaque_B_Collection.Count;

            for (int lBaie_Num = 0; lBaie_Num < lBaie_Nbre; lBaie_Num++)
            {
                m_PostPro_RT_Calcul_Baie_B.Post_Traitement_Final(m_RT_Data_Sortie_Baie_B_Collection[lBaie_Num], m_Data_Baie_Sortie_Collection[lBaie_Num]);
            }

            for (int lPO_Num = 0; lPO_Num < lPO_Nbre; lPO_Num++)
            {
                m_PostPro_RT_Calcul_Paroi_Opaque_B.Post_Traitement_Final(m_RT_Data_Sortie_Paroi_Opaque_B_Collection[lPO_Num], m_Data_Paroi_Opaque_Sortie_Collection[lPO_Num]);
            }

            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Nbre; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_B.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_B_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }

            //va utiliser les données du groupe
            for (int lZone_Num = 0; lZone_Num < lZone_Nbre; lZone_Num++)
            {
                // The zone calculator is called once per group of the zone, so it can add up
                // contributions from each group.
                foreach (RT_Data_Sortie_Groupe_B gnlData_Sortie_Groupe_B in m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Data_Sortie_Groupe_B_Collection)
                {
                    m_PostPro_RT_Calcul_Zone_B.Post_Traitement_Final(m_RT_Data_Sortie_Zone_B_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num], gnlData_Sortie_Groupe_B);
                }
                // The Part_baies_* values summed over the groups become shares of the zone's
                // window area. Example: 5 to the east out of an A_baies of 20 gives 0.25. A zone
                // without windows gives NaN here.
                m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Part_baies_est /= m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].A_baies;
                m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Part_baies_nord /= m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].A_baies;
                m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Part_baies_sud /= m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].A_baies;
                m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Part_baies_ouest /= m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].A_baies;
                m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].Part_baies_horiz /= m_RT_Data_Sortie_Zone_B_Collection[lZone_Num].A_baies;
            }

            //va utiliser les données des zones 
            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Nbre; lBatiment_Num++)
            {
                // The building calculator is called once per zone of the building, after every
                // zone's shares have been normalised.
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num].Data_Sortie_Zone_B_Collection)
                {
                    m_PostPro_RT_Calcul_Batiment_B.Post_Traitement_Final(m_RT_Data_Sortie_Batiment_B_Collection[lBatiment_Num], m_Data_Batiment_Sortie_Collection[lBatiment_Num], lRT_Data_Sortie_Zone_B);
                }
            }
		}
        #endregion
    }
}
