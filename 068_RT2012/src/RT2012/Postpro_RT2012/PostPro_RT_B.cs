/*
 * Post-processes an RT2012 project around a run of the COMETH scheduler. Run first builds a tree
 * of RT_Data_Sortie_*_B output objects that mirrors the input project, with a flat list for each
 * level in depth-first order. It then fills static arrays with the matching COMETH output objects,
 * so that position i in an RT list and in the COMETH array of the same level refer to the same
 * building, zone, groupe or baie. It computes SHON_RT surfaces, the Bbio_Max requirement per
 * groupe, envelope areas, thermal bridges and permeability per zone, and then area-weighted
 * averages up to the building. Finally it attaches hourly and final handlers to the scheduler
 * around PostPro_RT.Post_Traitement and clears all static state, so the handlers only work while
 * Run is executing.
 */
using COMETH.Data.Entree;
using COMETH.Data.Sortie.Bat.Data_Baie;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur.Cadenceur;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012.Simu;
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Typologie;
using System;
using COMETH;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Keeps its working state in static fields, which hold the data of one Run at a time. Every
    /// private method assumes that Creation_Data_Sortie_B and the array mapping in Run have already
    /// executed.
    /// </summary>
    internal static class PostPro_RT_B
    {
        #region Declaration

        #region ATTRIBUTS

        /// <summary>
        /// COMETH outputs reordered to follow the RT lists: element i matches element i of the
        /// RT_Data_Sortie_*_B collection of the same level. Filled in Run and set to null when Run
        /// ends.
        /// </summary>
        private static COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection;
        private static COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
        private static COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
        private static COMETH_Data_Sortie_Baie[] m_Data_Baie_Sortie_Collection;

        /// <summary>
        /// Flat lists of every output object of one level, in the depth-first order of the input
        /// project. The same instances also sit in their parent's child collection, so a change
        /// made through either path is visible through both.
        /// </summary>
        private static RT_Data_Sortie_Batiment_B_Collection m_RT_Data_Sortie_Batiment_B_Collection;
        private static RT_Data_Sortie_Zone_B_Collection m_RT_Data_Sortie_Zone_B_Collection;
        private static RT_Data_Sortie_Groupe_B_Collection m_RT_Data_Sortie_Groupe_B_Collection;
        private static RT_Data_Sortie_Baie_B_Collection m_RT_Data_Sortie_Baie_B_Collection;

        #endregion ATTRIBUTS

        #endregion Declaration

        #region Methodes Statiques Privees

        //-------------------------------------------------------------------------
        // Methodes Statiques Privees
        //-------------------------------------------------------------------------

        private static void Creation_Data_Sortie_B(RT_Data_Projet aRT_Data_Projet,
                                                   RT_Data_Sortie_Batiment_B_Collection aData_Sortie_Batiment_B_Collection)
        {
            // New lists are created on every call, so nothing from a previous Run is carried over.
            m_RT_Data_Sortie_Batiment_B_Collection = new RT_Data_Sortie_Batiment_B_Collection();
            m_RT_Data_Sortie_Zone_B_Collection = new RT_Data_Sortie_Zone_B_Collection();
            m_RT_Data_Sortie_Groupe_B_Collection = new RT_Data_Sortie_Groupe_B_Collection();
            m_RT_Data_Sortie_Baie_B_Collection = new RT_Data_Sortie_Baie_B_Collection();

            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B = new RT_Data_Sortie_Batiment_B();
                lRT_Data_Sortie_Batiment_B.Index = lRT_Data_Batiment.Index;
                // Starts at zero. Calcul_ShonRT_Zone_Batiment resets it and fills it from the
                // zones.
                lRT_Data_Sortie_Batiment_B.O_Shon_RT = 0.0;
                lRT_Data_Sortie_Batiment_B.Name = lRT_Data_Batiment.Name;

                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B = new RT_Data_Sortie_Zone_B();
                    lRT_Data_Sortie_Zone_B.Index = lRT_Data_Zone.Index;
                    lRT_Data_Sortie_Zone_B.Usage = lRT_Data_Zone.Usage;
                    lRT_Data_Sortie_Zone_B.Name = lRT_Data_Zone.Name;

                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B = new RT_Data_Sortie_Groupe_B();
                        lRT_Data_Sortie_Groupe_B.Index = lRT_Data_Groupe.Index;
                        lRT_Data_Sortie_Groupe_B.Name = lRT_Data_Groupe.Name;
                        // Residential zones report surface as SHAB and all other zones as SURT,
                        // and the unused field is forced to 0.0. For example, a
                        // Maison_individuelle groupe with SHAB 80 and SURT 90 gets O_SHAB 80 and
                        // O_SURT 0.
                        bool lSurf_RT_SHAB =
                            lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle ||
                            lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif;
                        lRT_Data_Sortie_Groupe_B.O_SHAB = lSurf_RT_SHAB ? lRT_Data_Groupe.SHAB : 0.0;
                        lRT_Data_Sortie_Groupe_B.O_SURT = lSurf_RT_SHAB ? 0.0 : lRT_Data_Groupe.SURT;
                        lRT_Data_Sortie_Groupe_B.Categorie_Ce1_Ce2 = lRT_Data_Groupe.Categorie_Ce1_Ce2;
                        lRT_Data_Sortie_Groupe_B.Is_Climatise = lRT_Data_Groupe.Is_Climatise;

                        foreach (RT_Data_Baie lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                        {
                            RT_Data_Sortie_Baie_B lRT_Data_Sortie_Baie_B = new RT_Data_Sortie_Baie_B();
                            lRT_Data_Sortie_Baie_B.Index = lRT_Data_Baie.Index;
                            lRT_Data_Sortie_Baie_B.Name = lRT_Data_Baie.Name;
                            // Each baie is added both under its groupe and to the flat list. Later
                            // lookups by index go through the flat list.
                            lRT_Data_Sortie_Groupe_B.Data_Sortie_Baie_B_Collection.Add(lRT_Data_Sortie_Baie_B);
                            m_RT_Data_Sortie_Baie_B_Collection.Add(lRT_Data_Sortie_Baie_B);
                        }
                        lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection.Add(lRT_Data_Sortie_Groupe_B);
                        m_RT_Data_Sortie_Groupe_B_Collection.Add(lRT_Data_Sortie_Groupe_B);
                    }
                    lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection.Add(lRT_Data_Sortie_Zone_B);
                    m_RT_Data_Sortie_Zone_B_Collection.Add(lRT_Data_Sortie_Zone_B);
                }
                // The caller's collection receives the same building objects that the static list
                // holds, which is how the values computed later in Run reach the caller.
                aData_Sortie_Batiment_B_Collection.Add(lRT_Data_Sortie_Batiment_B);
                m_RT_Data_Sortie_Batiment_B_Collection.Add(lRT_Data_Sortie_Batiment_B);
            }
        }

        /// <summary>
        /// Adds the Ab of every baie in every groupe of the zone to the zone's A_baies. The output
        /// zone is found by a linear search on Index in the flat list, which expects the zone to be
        /// present there. The value is accumulated rather than assigned, so this must run once per
        /// zone per Run.
        /// </summary>
        private static void Calcul_A_Baies_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lIndex_Sortie_Batiment = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B
                   in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                    break;

                lIndex_Sortie_Batiment++;
            }
            RT_Data_Sortie_Zone_B lSortie_Zone = m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Batiment];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Baie lRT_Data_Baie in lRT_Data_Groupe.Baie_Collection)
                {
                    lSortie_Zone.A_baies += lRT_Data_Baie.Ab;
                }
            }
        }

        /// <summary>
        /// Adds Uk·Ak of every opaque wall to H_Th_op, and splits area and loss by the wall's tilt
        /// Beta into vertical (opv), ophh and ophb totals. For example, Beta 90 goes to opv, 30 to
        /// ophh, and 180 or any negative tilt to ophb.
        /// </summary>
        private static void Calcul_A_Parois_opaques_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lIndex_Sortie_Batiment = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B
                   in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                    break;

                lIndex_Sortie_Batiment++;
            }
            RT_Data_Sortie_Zone_B lSortie_Zone = m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Batiment];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Paroi_Opaque lRT_Data_Paroi_Opaque in lRT_Data_Groupe.Paroi_opaque_Collection)
                {
                    lSortie_Zone.H_Th_op += lRT_Data_Paroi_Opaque.Uk * lRT_Data_Paroi_Opaque.Ak;

                    // The bounds are half-open, so a wall at exactly 60 counts as vertical, and a
                    // wall at exactly 120 falls through to ophb.
                    if (60.0 <= lRT_Data_Paroi_Opaque.Beta && lRT_Data_Paroi_Opaque.Beta < 120.0)
                    {
                        lSortie_Zone.A_opv += lRT_Data_Paroi_Opaque.Ak;
                        lSortie_Zone.H_Th_opv += lRT_Data_Paroi_Opaque.Uk * lRT_Data_Paroi_Opaque.Ak;
                    }
                    else if (0.0 <= lRT_Data_Paroi_Opaque.Beta && lRT_Data_Paroi_Opaque.Beta < 60.0)
                    {
                        lSortie_Zone.A_ophh += lRT_Data_Paroi_Opaque.Ak;
                        lSortie_Zone.H_Th_ophh += lRT_Data_Paroi_Opaque.Uk * lRT_Data_Paroi_Opaque.Ak;
                    }
                    else
                    {
                        lSortie_Zone.A_ophb += lRT_Data_Paroi_Opaque.Ak;
                        lSortie_Zone.H_Th_ophb += lRT_Data_Paroi_Opaque.Uk * lRT_Data_Paroi_Opaque.Ak;
                    }
                }
            }
        }

        /// <summary>
        /// Accumulates the thermal bridge loss Psil·Ll into H_Th_PT and the total bridge length
        /// into L_PT. For example, 10 m with Psil 0.5 adds 5 to H_Th_PT and 10 to L_PT.
        /// </summary>
        private static void Calcul_L_Lineaire_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lIndex_Sortie_Batiment = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B
                   in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                    break;

                lIndex_Sortie_Batiment++;
            }
            RT_Data_Sortie_Zone_B lSortie_Zone = m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Batiment];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                foreach (RT_Data_Lineaire lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                {
                    lSortie_Zone.H_Th_PT += lRT_Data_Lineaire.Psil * lRT_Data_Lineaire.Ll;

                    lSortie_Zone.L_PT += lRT_Data_Lineaire.Ll;
                }
            }
        }

        /// <summary>
        /// Builds the numerator of the zone's permeability: for each groupe, the chosen Q4PaSurf
        /// times the COMETH groupe's O_AT_Perm is added to the zone's Q4PaSurf. Run later divides
        /// this sum by the zone's A_T_perm. The position found in an RT list is reused to read the
        /// COMETH array, which relies on the two being index-aligned.
        /// </summary>
        private static void Calcul_Permeabilite_Zone(RT_Data_Zone aRT_Data_Zone)
        {
            int lIndex_Sortie_Batiment = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B
                   in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                    break;

                lIndex_Sortie_Batiment++;
            }
            RT_Data_Sortie_Zone_B lSortie_Zone = m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Batiment];
            COMETH_Data_Sortie_Zone lSortiePerm_Zone = m_Data_Zone_Sortie_Collection[lIndex_Sortie_Batiment];

            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                int lIndex_Sortie_Groupe = 0;
                foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B
                   in m_RT_Data_Sortie_Groupe_B_Collection)
                {
                    if (lRT_Data_Sortie_Groupe_B.Index == lRT_Data_Groupe.Index)
                        break;

                    lIndex_Sortie_Groupe++;
                }
                COMETH_Data_Sortie_Groupe lSortiePerm_Groupe = m_Data_Groupe_Sortie_Collection[lIndex_Sortie_Groupe];
                RT_Data_Sortie_Groupe_B lSortiePerm_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lIndex_Sortie_Groupe];

                // The usage tested below comes from the COMETH zone's typology, not from the RT
                // zone.
                Typologie_Base lTypologie = (Typologie_Base)(object)lSortiePerm_Zone.Typologie;

                double lPermeabilite_Saisi;
                // An entered value is used when the input is flagged as Valeur_Saisie, and always
                // for the two residential usages. Otherwise the typology's default applies.
                if (lRT_Data_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == E_Valeur_Saisie_Defaut.Valeur_Saisie ||
                    lTypologie.Usage == RT_Usage.Maison_individuelle ||
                    lTypologie.Usage == RT_Usage.Residentiel_collectif)
                {
                    lPermeabilite_Saisi = lRT_Data_Groupe.Permeabilite.Q4PaSurf;
                }
                else
                {
                    lPermeabilite_Saisi = lTypologie.Q4PaSurf_Defaut();
                }

                lSortie_Zone.Q4PaSurf += lPermeabilite_Saisi * lSortiePerm_Groupe.O_AT_Perm;
            }
        }

        /// <summary>
        /// Sets each building's O_Shon_RT to the sum of its zones' O_Shon_RT. A non-residential
        /// zone takes the sum of its groupes' SURT times the typology's surface coefficient: two
        /// groupes of 100 and 50 with a coefficient of 1.1 give 165. A residential zone copies the
        /// input SHON_RT. The non-residential zone total is not reset before summing, so this runs
        /// once per Run.
        /// </summary>
        private static void Calcul_ShonRT_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_B lSource_Batiment_B = null;
                foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B
                       in m_RT_Data_Sortie_Batiment_B_Collection)
                {
                    if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_B.Index)
                    {
                        lSource_Batiment_B = lRT_Data_Sortie_Batiment_B;
                        // Reset here so that the building total is rebuilt only from its zones.
                        lSource_Batiment_B.O_Shon_RT = 0.0;
                        break;
                    }
                }

                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    int lIndex_Sortie_Zone = 0;
                    foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B
                           in m_RT_Data_Sortie_Zone_B_Collection)
                    {
                        if (lRT_Data_Zone.Index == lRT_Data_Sortie_Zone_B.Index)
                            break;

                        lIndex_Sortie_Zone++;
                    }

                    if (lRT_Data_Zone.Usage != RT_Usage.Maison_individuelle &&
                        lRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Zone].O_Shon_RT += lRT_Data_Groupe.SURT;
                        }
                        // The coefficient is applied after the sum, so it scales the zone total
                        // once.
                        m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Zone].O_Shon_RT *= ((Typologie_Base)(object)m_Data_Zone_Sortie_Collection[lIndex_Sortie_Zone].Typologie).Get_Coefficient_Multiplicatif_De_Surface();
                    }
                    else
                    {
                        m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Zone].O_Shon_RT = lRT_Data_Zone.SHON_RT;
                    }
                    // lSource_Batiment_B comes from the match above. Creation_Data_Sortie_B made
                    // one output building for each input building.
                    lSource_Batiment_B.O_Shon_RT += m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Zone].O_Shon_RT;
                }
            }
        }

        /// <summary>
        /// Ratio_psi becomes the building's total Psil·Ll divided by its O_Shon_RT, so O_Shon_RT
        /// must already be computed. For example, 40 of bridge loss over 200 m² gives 0.2.
        /// </summary>
        private static void Calcul_Ratio_psi_Batiment(RT_Data_Batiment aRT_Data_Batiment)
        {
            int lIndex_Sortie_Batiment = 0;
            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B
                   in m_RT_Data_Sortie_Batiment_B_Collection)
            {
                if (lRT_Data_Sortie_Batiment_B.Index == aRT_Data_Batiment.Index)
                    break;

                lIndex_Sortie_Batiment++;
            }
            RT_Data_Sortie_Batiment_B lSourceB_Batiment = m_RT_Data_Sortie_Batiment_B_Collection[lIndex_Sortie_Batiment];

            foreach (RT_Data_Zone lRT_Data_Zone in aRT_Data_Batiment.Zone_Collection)
            {
                foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                {
                    foreach (RT_Data_Lineaire lRT_Data_Lineaire in lRT_Data_Groupe.Lineaire_Collection)
                    {
                        lSourceB_Batiment.Ratio_psi += lRT_Data_Lineaire.Ll * lRT_Data_Lineaire.Psil;
                    }
                }
            }

            // Double division does not throw: a zero O_Shon_RT gives an infinite or NaN ratio.
            lSourceB_Batiment.Ratio_psi /= lSourceB_Batiment.O_Shon_RT;
        }

        // Calcul de Bbio_Max pour les groupes d'une zone
        private static void Calcul_Exigences_Reglementaires_Groupes(RT_Data_Zone aRT_Data_Zone,
                                                                    E_Classe_Altitude aE_Classe_Altitude)
        {
            // Finds the zone's position in the flat RT list and uses that position for both the
            // COMETH zone array and the RT zone list, relying on their alignment.
            int lIndex_Sortie_Batiment = 0;
            foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B
                   in m_RT_Data_Sortie_Zone_B_Collection)
            {
                if (lRT_Data_Sortie_Zone_B.Index == aRT_Data_Zone.Index)
                    break;

                lIndex_Sortie_Batiment++;
            }
            COMETH_Data_Sortie_Zone lData_Sortie_Zone = m_Data_Zone_Sortie_Collection[lIndex_Sortie_Batiment];
            // The zone's SHON_RT is read here, so Calcul_ShonRT_Zone_Batiment must have run first.
            double lShonRT_Zone = m_RT_Data_Sortie_Zone_B_Collection[lIndex_Sortie_Batiment].O_Shon_RT;

            foreach (RT_Data_Groupe lData_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                Calcul_Exigences_Reglementaires_Groupe(lData_Sortie_Zone,
                                                       aE_Classe_Altitude,
                                                       lData_Groupe,
                                                       lShonRT_Zone,
                                                       aRT_Data_Zone.NB_logement);
            }
        }

        // Calcul de Bbio_Max par groupe
        private static void Calcul_Exigences_Reglementaires_Groupe(COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone,
                                                                   E_Classe_Altitude aE_Classe_Altitude,
                                                                   RT_Data_Groupe aRT_Data_Groupe,
                                                                   double aShonRT_Zone,
                                                                   int aNB_logement)
        {
            // Linear search by Index in the flat groupe list, which expects the groupe to be
            // present.
            int lIndex_Sortie_Groupe = 0;
            foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B
                   in m_RT_Data_Sortie_Groupe_B_Collection)
            {
                if (lRT_Data_Sortie_Groupe_B.Index == aRT_Data_Groupe.Index)
                    break;

                lIndex_Sortie_Groupe++;
            }

            RT_Data_Sortie_Groupe_B lData_Sortie_Groupe_B = m_RT_Data_Sortie_Groupe_B_Collection[lIndex_Sortie_Groupe];

            // The average Bbio_Max depends on the groupe's CE1/CE2 category.
            double lBbio_MaxMoyen = ((Typologie_Base)(object)aCOMETH_Data_Sortie_Zone.Typologie).GetBbio_MaxMoyen(aRT_Data_Groupe.Categorie_Ce1_Ce2);

            // Bbio_Max = average × (geographic + altitude + surface modulations). For example, 60
            // × (1.2 + 0 + 0.1) = 78. The climate zone is passed by its enum name. The surface
            // term also takes the zone SHON_RT, the dwelling count and the groupe's own O_Shon_RT,
            // which Run sets before this is called.
            lData_Sortie_Groupe_B.O_Bbio_Max = lBbio_MaxMoyen *
                (((Typologie_Base)(object)aCOMETH_Data_Sortie_Zone.Typologie).GetM_BGeo(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aRT_Data_Groupe.Categorie_Ce1_Ce2) +
                ((Typologie_Base)(object)aCOMETH_Data_Sortie_Zone.Typologie).GetM_BAlt(aE_Classe_Altitude, aRT_Data_Groupe.Categorie_Ce1_Ce2) +
                ((Typologie_Base)(object)aCOMETH_Data_Sortie_Zone.Typologie).GetM_BSurf(lBbio_MaxMoyen, aShonRT_Zone, aNB_logement, aRT_Data_Groupe.Categorie_Ce1_Ce2,lData_Sortie_Groupe_B.O_Shon_RT ));
        }

        #endregion Methodes Statiques Privees

        #region Methodes Statiques Publiques

        //-------------------------------------------------------------------------
        // Methodes Statiques Publiques
        //-------------------------------------------------------------------------

        public static void Run(RT_Data_Projet aRT_Data_Projet,
                               COMETH_Data_Sortie_Projet aSortie_Projet,
                               RT_Data_Sortie_Batiment_B_Collection aData_Sortie_Batiment_B_Collection)
        {
            // Builds the RT output tree and the flat lists. Every later step reads them.
            Creation_Data_Sortie_B(aRT_Data_Projet, aData_Sortie_Batiment_B_Collection);

            //  Constantes
            int lNB_Bat = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lNB_Zone = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lNB_Groupe = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lNB_Baie = m_RT_Data_Sortie_Baie_B_Collection.Count;

            // à ce stade, on a la configuration des groupes de sorties de l'utilisateur (en RT)
            // mais aussi la configuration propre à chaque usage (en COMETH). Ce qui différent :
            // le nombre de zones et l'ordre des groupes à l'intérieur des zones. Néanmoins, le nb de bat,
            // et les index des bat et des baies est le même.
            //la priorité, c'est de construire les data_Sortie_Batiment_Collection,
            // data_Sortie_Zone_Collection, data_Sortie_Groupe_Collection dans l'ordre
            //de ce que l'on a défini en RT (pour que ce soit cohérent avec la sortie v2 de
            // l'utilisateur)
            //puis on construit data_Sortie_Baie_Collection
            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[lNB_Bat];
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lNB_Zone];
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lNB_Groupe];
            m_Data_Baie_Sortie_Collection = new COMETH_Data_Sortie_Baie[lNB_Baie];

            COMETH_Data_Sortie_Batiment_Collection lData_Sortie_Batiment_Collection = new COMETH_Data_Sortie_Batiment_Collection();
            COMETH_Data_Sortie_Zone_Collection lData_Sortie_Zone_Collection = new COMETH_Data_Sortie_Zone_Collection();
            COMETH_Data_Sortie_Groupe_Collection lData_Sortie_Groupe_Collection = new COMETH_Data_Sortie_Groupe_Collection();
            COMETH_Data_Sortie_Baie_Collection lData_Sortie_Baie_Collection = new COMETH_Data_Sortie_Baie_Collection();

            // Flattens the COMETH output tree level by level, so that each element can be fetched
            // by its Index.
            foreach (COMETH_Data_Sortie_Batiment lData_Sortie_Batiment in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                lData_Sortie_Batiment_Collection.Add(lData_Sortie_Batiment);
                foreach (COMETH_Data_Sortie_Zone lData_Sortie_Zone in lData_Sortie_Batiment.Data_Sortie_Zone_Collection)
                {
                    lData_Sortie_Zone_Collection.Add(lData_Sortie_Zone);
                    foreach (COMETH_Data_Sortie_Groupe lData_Sortie_Groupe in lData_Sortie_Zone.Data_Sortie_Groupe_Collection)
                    {
                        lData_Sortie_Groupe_Collection.Add(lData_Sortie_Groupe);
                        foreach (COMETH_Data_Sortie_Baie lData_Sortie_Baie in lData_Sortie_Groupe.Data_Sortie_Baie_Collection)
                        {
                            lData_Sortie_Baie_Collection.Add(lData_Sortie_Baie);
                        }
                    }
                }
            }

            // Reorders the COMETH outputs into RT order: element i is the COMETH element whose
            // index equals the Index of RT element i. Every later pairing by position depends on
            // this.
            for (int i = 0; i < lNB_Bat; i++)
            {
                m_Data_Batiment_Sortie_Collection[i] = (COMETH_Data_Sortie_Batiment)lData_Sortie_Batiment_Collection.GetElementAtIndex(m_RT_Data_Sortie_Batiment_B_Collection[i].Index);
            }

            for (int i = 0; i < lNB_Zone; i++)
            {
                m_Data_Zone_Sortie_Collection[i] = (COMETH_Data_Sortie_Zone)lData_Sortie_Zone_Collection.GetElementAtIndex(m_RT_Data_Sortie_Zone_B_Collection[i].Index);
            }

            for (int i = 0; i < lNB_Groupe; i++)
            {
                m_Data_Groupe_Sortie_Collection[i] = (COMETH_Data_Sortie_Groupe)lData_Sortie_Groupe_Collection.GetElementAtIndex(m_RT_Data_Sortie_Groupe_B_Collection[i].Index);
            }

            for (int i = 0; i < lNB_Baie; i++)
            {
                m_Data_Baie_Sortie_Collection[i] = (COMETH_Data_Sortie_Baie)lData_Sortie_Baie_Collection.GetElementAtIndex(m_RT_Data_Sortie_Baie_B_Collection[i].Index);
            }

            // Calcul réalisé au niveau de la zone
            Calcul_ShonRT_Zone_Batiment(aRT_Data_Projet);

            // Builds each zone's SHAB and SURT from its groupes, then each groupe's O_Shon_RT.
            // This must follow Calcul_ShonRT_Zone_Batiment, which provides the zone SHON_RT, and
            // precede the Bbio_Max step, which reads the groupe value.
            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aData_Sortie_Batiment_B_Collection)
            {
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = (COMETH_Data_Sortie_Zone)lData_Sortie_Zone_Collection.GetElementAtIndex(lRT_Data_Sortie_Zone.Index);
                    // Reset before summing, so the zone totals equal the sums over its groupes.
                    lRT_Data_Sortie_Zone.O_SHAB = 0.0;
                    lRT_Data_Sortie_Zone.O_SURT = 0.0;
                    foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone.Data_Sortie_Groupe_B_Collection)
                    {
                        lRT_Data_Sortie_Zone.O_SHAB += lRT_Data_Sortie_Groupe_B.O_SHAB;
                        lRT_Data_Sortie_Zone.O_SURT += lRT_Data_Sortie_Groupe_B.O_SURT;
                    }
                    foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone.Data_Sortie_Groupe_B_Collection)
                    {
                        COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = (COMETH_Data_Sortie_Groupe)lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.GetElementAtIndex(lRT_Data_Sortie_Groupe_B.Index);
                        if (((Typologie_Base)(object)lCOMETH_Data_Sortie_Zone.Typologie).Usage != RT_Usage.Maison_individuelle &&
                            ((Typologie_Base)(object)lCOMETH_Data_Sortie_Zone.Typologie).Usage != RT_Usage.Residentiel_collectif)
                        {
                            // Non-residential: groupe SURT times the typology coefficient,
                            // matching how the zone total was built.
                            lRT_Data_Sortie_Groupe_B.O_Shon_RT = lRT_Data_Sortie_Groupe_B.O_SURT *
                                ((Typologie_Base)(object)lCOMETH_Data_Sortie_Zone.Typologie).Get_Coefficient_Multiplicatif_De_Surface();
                        }
                        else
                        {
                            // Residential: the zone's SHON_RT is shared among groupes in
                            // proportion to SHAB. A groupe holding 60 of the zone's 100 SHAB, in a
                            // zone of 120 SHON_RT, gets 72. This expects a nonzero zone SHAB.
                            lRT_Data_Sortie_Groupe_B.O_Shon_RT = lRT_Data_Sortie_Groupe_B.O_SHAB * lRT_Data_Sortie_Zone.O_Shon_RT / lRT_Data_Sortie_Zone.O_SHAB;
                        }
                    }
                }
            }
            // calcul réalisé au niveau du groupe
            ///parmi l'ensemble de ce qui a été concervé pour le post-traitement COMETH, tous les groupes
            ///appartiennent forcément à une zone qui <b>sera enregistrée en sortie</b>

            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Computes Bbio_Max for every groupe, using the project's altitude class.
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude);
                }
            }

            // calcul réalisé au niveau de la baie
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Uses the building O_Shon_RT computed above.
                Calcul_Ratio_psi_Batiment(lRT_Data_Batiment);

                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // These four calls accumulate into the zone's fields, so each must run once
                    // per zone per Run. They must also come before the per-zone ratios below.
                    Calcul_A_Baies_Zone(lRT_Data_Zone);
                    Calcul_A_Parois_opaques_Zone(lRT_Data_Zone);
                    Calcul_L_Lineaire_Zone(lRT_Data_Zone);
                    Calcul_Permeabilite_Zone(lRT_Data_Zone);
                }
            }

            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in
                aData_Sortie_Batiment_B_Collection)
            {
                // Total permeable area of the building, used to turn the summed Q4PaSurf into an
                // area-weighted mean.
                double lSurface_Permeable_Saisie_Batiment = 0.0;
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in
                    lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // Area ratios per m² of zone SHON_RT.
                    lRT_Data_Sortie_Zone_B.A_baies_Surf = lRT_Data_Sortie_Zone_B.A_baies / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    lRT_Data_Sortie_Zone_B.A_ophb_Surf = lRT_Data_Sortie_Zone_B.A_ophb / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    lRT_Data_Sortie_Zone_B.A_ophh_Surf = lRT_Data_Sortie_Zone_B.A_ophh / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    lRT_Data_Sortie_Zone_B.A_opv_Surf = lRT_Data_Sortie_Zone_B.A_opv / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    // A_T is the full envelope area. A_T_perm leaves out the ophb walls, those
                    // with a tilt outside [0, 120).
                    lRT_Data_Sortie_Zone_B.A_T = lRT_Data_Sortie_Zone_B.A_baies + lRT_Data_Sortie_Zone_B.A_ophb + lRT_Data_Sortie_Zone_B.A_ophh + lRT_Data_Sortie_Zone_B.A_opv;
                    lRT_Data_Sortie_Zone_B.A_T_perm = lRT_Data_Sortie_Zone_B.A_T - lRT_Data_Sortie_Zone_B.A_ophb;
                    lRT_Data_Sortie_Zone_B.A_T_Surf = lRT_Data_Sortie_Zone_B.A_T / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    lRT_Data_Sortie_Zone_B.A_T_perm_Surf = lRT_Data_Sortie_Zone_B.A_T_perm / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    lRT_Data_Sortie_Zone_B.L_PT_Surf = lRT_Data_Sortie_Zone_B.L_PT / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    // Turns the sum of Q4PaSurf × O_AT_Perm from Calcul_Permeabilite_Zone into a
                    // value per m² of A_T_perm. Q4Pa_SHONRT then restates the same leakage per m²
                    // of SHON_RT: 1.0 over 300 m² of A_T_perm with 150 of SHON_RT gives 2.0.
                    lRT_Data_Sortie_Zone_B.Q4PaSurf /= lRT_Data_Sortie_Zone_B.A_T_perm;
                    lRT_Data_Sortie_Zone_B.Q4Pa_SHONRT = lRT_Data_Sortie_Zone_B.Q4PaSurf * lRT_Data_Sortie_Zone_B.A_T_perm / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    // Zone values are multiplied back by their area, so the building figure is an
                    // area-weighted mean. Zones at 2.0 on 100 m² and 1.0 on 300 m² give (200 +
                    // 300) / 400 = 1.25.
                    lRT_Data_Sortie_Batiment_B.Q4PaSurf += lRT_Data_Sortie_Zone_B.Q4PaSurf * lRT_Data_Sortie_Zone_B.A_T_perm;
                    lSurface_Permeable_Saisie_Batiment += lRT_Data_Sortie_Zone_B.A_T_perm;
                }

                lRT_Data_Sortie_Batiment_B.Q4PaSurf /= lSurface_Permeable_Saisie_Batiment;
                // Leakage per m² of building SHON_RT.
                lRT_Data_Sortie_Batiment_B.Q4Pa_SHON = lRT_Data_Sortie_Batiment_B.Q4PaSurf * lSurface_Permeable_Saisie_Batiment / lRT_Data_Sortie_Batiment_B.O_Shon_RT;
            }

            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aData_Sortie_Batiment_B_Collection)
            {
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    // Reset before accumulating the category and air-conditioned surfaces.
                    lRT_Data_Sortie_Zone_B.S_CE1 = 0.0;
                    lRT_Data_Sortie_Zone_B.S_CE2 = 0.0;
                    lRT_Data_Sortie_Zone_B.S_Clim = 0.0;
                    // Residential zones sum O_SHAB and count air-conditioned surface only for CE2
                    // groupes. Other zones sum O_SURT and count every air-conditioned groupe.
                    if (lRT_Data_Sortie_Zone_B.Usage == RT_Usage.Maison_individuelle ||
                        lRT_Data_Sortie_Zone_B.Usage == RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                        {
                            if (lRT_Data_Sortie_Groupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2 &&
                                lRT_Data_Sortie_Groupe_B.Is_Climatise == RT_Oui_Non.Oui)
                                lRT_Data_Sortie_Zone_B.S_Clim += lRT_Data_Sortie_Groupe_B.O_SHAB;
                            // A groupe in neither category adds to neither S_CE1 nor S_CE2.
                            if (lRT_Data_Sortie_Groupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                                lRT_Data_Sortie_Zone_B.S_CE1 += lRT_Data_Sortie_Groupe_B.O_SHAB;
                            else if (lRT_Data_Sortie_Groupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                                lRT_Data_Sortie_Zone_B.S_CE2 += lRT_Data_Sortie_Groupe_B.O_SHAB;
                        }
                    }
                    else
                    {
                        foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                        {
                            if (lRT_Data_Sortie_Groupe_B.Is_Climatise == RT_Oui_Non.Oui)
                                lRT_Data_Sortie_Zone_B.S_Clim += lRT_Data_Sortie_Groupe_B.O_SURT;
                            if (lRT_Data_Sortie_Groupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                                lRT_Data_Sortie_Zone_B.S_CE1 += lRT_Data_Sortie_Groupe_B.O_SURT;
                            else if (lRT_Data_Sortie_Groupe_B.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                                lRT_Data_Sortie_Zone_B.S_CE2 += lRT_Data_Sortie_Groupe_B.O_SURT;
                        }
                    }
                }
            }
            // Zone and building Bbio_Max are SHON_RT-weighted means of the level below. Groupes of
            // 50 on 40 m² and 70 on 60 m², in a zone of 100 m², give (2000 + 4200) / 100 = 62.
            double lRT_Data_Sortie_Batiment_Bbio_Max = 0;
            double lRT_Data_Sortie_Zone_B_Bbio_Max = 0;
            foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in
                m_RT_Data_Sortie_Batiment_B_Collection)
            {
                // Reset for each building, and for each zone below, so that sums don't carry over.
                lRT_Data_Sortie_Batiment_Bbio_Max = 0;
                foreach (RT_Data_Sortie_Zone_B lRT_Data_Sortie_Zone_B in
                    lRT_Data_Sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                {
                    lRT_Data_Sortie_Zone_B_Bbio_Max = 0;
                    foreach (RT_Data_Sortie_Groupe_B lRT_Data_Sortie_Groupe_B in
                        lRT_Data_Sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                    {
                        lRT_Data_Sortie_Zone_B_Bbio_Max += lRT_Data_Sortie_Groupe_B.O_Bbio_Max*lRT_Data_Sortie_Groupe_B.O_Shon_RT;
                    }
                    lRT_Data_Sortie_Zone_B.O_Bbio_Max = lRT_Data_Sortie_Zone_B_Bbio_Max / lRT_Data_Sortie_Zone_B.O_Shon_RT;
                    lRT_Data_Sortie_Batiment_Bbio_Max += lRT_Data_Sortie_Zone_B.O_Bbio_Max*lRT_Data_Sortie_Zone_B.O_Shon_RT;
                }
                lRT_Data_Sortie_Batiment_B.O_Bbio_Max = lRT_Data_Sortie_Batiment_Bbio_Max / lRT_Data_Sortie_Batiment_B.O_Shon_RT;
            }
            lData_Sortie_Zone_Collection = null;
            lData_Sortie_Batiment_Collection = null;
            lData_Sortie_Groupe_Collection = null;
            lData_Sortie_Baie_Collection = null;
            // The handlers are attached only around PostPro_RT.Post_Traitement, so they see the
            // arrays and lists built above. Detaching them afterwards keeps a later Run from
            // registering a second copy.
            COMETH_Cadenceur.get_Cadenceur().OnFinalization += Post_Traitement_Final;
            COMETH_Cadenceur.get_Cadenceur().OnEndHour += Post_Traitement_Horaire;

            PostPro_RT.Post_Traitement();

            COMETH_Cadenceur.get_Cadenceur().OnEndHour -= Post_Traitement_Horaire;
            COMETH_Cadenceur.get_Cadenceur().OnFinalization -= Post_Traitement_Final;

            // Static state is dropped only after the handlers are detached, so the handlers depend
            // on being raised during Run.
            m_Data_Batiment_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            m_Data_Groupe_Sortie_Collection = null;
            m_Data_Baie_Sortie_Collection = null;

            m_RT_Data_Sortie_Batiment_B_Collection = null;
            m_RT_Data_Sortie_Zone_B_Collection = null;
            m_RT_Data_Sortie_Groupe_B_Collection = null;
            m_RT_Data_Sortie_Baie_B_Collection = null;
        }

        #endregion Methodes Statiques Publiques

        #region Methodes Statiques Privees

        //-------------------------------------------------------------------------
        // Methodes Statiques Privees
        //-------------------------------------------------------------------------

        private static void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            // Handles every OnEndHour while attached, pairing each RT groupe with the COMETH
            // groupe at the same position.
            int lNb_Groupe = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            for (int index_Groupe = 0; index_Groupe < lNb_Groupe; index_Groupe++)
            {
                PostPro_RT_Calcul_Groupe_B.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_B_Collection[index_Groupe],
                                                                   m_Data_Groupe_Sortie_Collection[index_Groupe]);
            }


        }

        /// <summary>
        /// Handles OnFinalization and finishes the levels in the order baies, groupes, zones,
        /// buildings, pairing RT and COMETH objects by position.
        /// </summary>
        private static void Post_Traitement_Final(object Sender, EventArgs e)
        {
            //  Constantes
            int lNB_Bat = m_RT_Data_Sortie_Batiment_B_Collection.Count;
            int lNB_Zone = m_RT_Data_Sortie_Zone_B_Collection.Count;
            int lNB_Groupe = m_RT_Data_Sortie_Groupe_B_Collection.Count;
            int lNB_Baie = m_RT_Data_Sortie_Baie_B_Collection.Count;

            for (int index_Baie = 0; index_Baie < lNB_Baie; index_Baie++)
            {
                PostPro_RT_Calcul_Baie_B.Post_Traitement_Final(m_RT_Data_Sortie_Baie_B_Collection[index_Baie],
                                                               m_Data_Baie_Sortie_Collection[index_Baie]);
            }
            for (int index_Groupe = 0; index_Groupe < lNB_Groupe; index_Groupe++)
            {
                PostPro_RT_Calcul_Groupe_B.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_B_Collection[index_Groupe],
                                                                 m_Data_Groupe_Sortie_Collection[index_Groupe]);
            }
            for (int index_Zone = 0; index_Zone < lNB_Zone; index_Zone++)
            {
                // The zone finalizer is called once for each groupe of the zone, with that groupe
                // passed in.
                foreach (RT_Data_Sortie_Groupe_B lData_Sortie_Groupe_B in m_RT_Data_Sortie_Zone_B_Collection[index_Zone].Data_Sortie_Groupe_B_Collection)
                {
                    PostPro_RT_Calcul_Zone_B.Post_Traitement_Final(m_RT_Data_Sortie_Zone_B_Collection[index_Zone],
                                                                   m_Data_Zone_Sortie_Collection[index_Zone],
                                                                   lData_Sortie_Groupe_B);
                }
            }
            for (int index_Bat = 0; index_Bat < lNB_Bat; index_Bat++)
            {
                // The building finalizer is called once for each zone of the building, with that
                // zone passed in.
                foreach (RT_Data_Sortie_Zone_B lData_Sortie_Zone_B in m_RT_Data_Sortie_Batiment_B_Collection[index_Bat].Data_Sortie_Zone_B_Collection)
                {
                    PostPro_RT_Calcul_Batiment_B.Post_Traitement_Final(m_RT_Data_Sortie_Batiment_B_Collection[index_Bat],
                                                                       m_Data_Batiment_Sortie_Collection[index_Bat],
                                                                       lData_Sortie_Zone_B);
                }
            }
        }

        #endregion Methodes Statiques Privees
    }
}
