/*
 * Builds the RT 2012 "E" output tree of buildings, zones and groups from the project input, pairs
 * each output zone and group with the engine output object of the same Index, and runs the
 * post-processing with hourly and final handlers attached to Cadenceur. Zone results are updated
 * at every hour end; group results are computed once at finalization, filtered by calculation
 * mode. The flat lists and paired arrays are parallel by position and live only for one Run call;
 * they are cleared afterwards, so a later call rebuilds them from the tree.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Extensions.Enums;
using COMETH.Moteur;
using RT2012.Extensions;
using COMETH;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Classe principale représentant la sortie du calcul pour la réglementation thermique 2012.
    /// </summary>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.DocumentationRules", "SA1600:ElementsMustBeDocumented", Justification = "Justificatif sera inclus ultérieurement.")]
    class PostPro_RT_E : COMETH_Objet
    {
        PostPro_RT_Calcul_Zone_E m_PostPro_RT_Calcul_Zone_E;
        PostPro_RT_Calcul_Groupe_E m_PostPro_RT_Calcul_Groupe_E;
        /// <summary>
        /// Mode of the current Run, read by Post_Traitement_Final to choose which groups to
        /// process.
        /// </summary>
        E_Mode_de_calcul m_Mode_Calcul;
        /// <summary>
        /// Engine group outputs; position i is paired with entry i of
        /// m_RT_Data_Sortie_Groupe_E_Collection, filled in Run and nulled at its end.
        /// </summary>
        COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
        /// <summary>
        /// Engine zone outputs; position i is paired with entry i of
        /// m_RT_Data_Sortie_Zone_E_Collection, same lifetime as the group array.
        /// </summary>
        COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
        /// <summary>
        /// Flat view of every output group across all buildings and zones, in nesting order; null
        /// between Run calls.
        /// </summary>
        List<RT_Data_Sortie_Groupe_E> m_RT_Data_Sortie_Groupe_E_Collection;
        List<RT_Data_Sortie_Zone_E> m_RT_Data_Sortie_Zone_E_Collection;

        /// <summary>
        /// The calculators are created once and reused for every hour and every Run call.
        /// </summary>
        public PostPro_RT_E()
        {
            m_PostPro_RT_Calcul_Zone_E = new PostPro_RT_Calcul_Zone_E();
            m_PostPro_RT_Calcul_Groupe_E = new PostPro_RT_Calcul_Groupe_E();
        }

        /// <summary>
        /// Creates one output object per input building, zone and group, copying Index and Name,
        /// attaching each to its parent's collection and also appending zones and groups to the
        /// flat lists in the same nesting order.
        /// </summary>
        void Creation_Data_Sortie_E(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_E> aData_Sortie_Batiment_E_Collection)
        {
            m_RT_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();
            m_RT_Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();

            foreach (RT2012.Entree.Bat.RT_Data_Batiment lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_E lSortie_Batiment_E = new RT_Data_Sortie_Batiment_E();

                lSortie_Batiment_E.Index = lBatiment.Index;
                lSortie_Batiment_E.Name = lBatiment.Name;

                aData_Sortie_Batiment_E_Collection.Add(lSortie_Batiment_E);

                foreach (RT2012.Entree.Bat.RT_Data_Zone lZone in lBatiment.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_E lSortie_Zone_E = new RT_Data_Sortie_Zone_E();

                    lSortie_Zone_E.Typologie = lZone.Typologie;
                    lSortie_Zone_E.Index = lZone.Index;
                    lSortie_Zone_E.Name = lZone.Name;
                    lSortie_Batiment_E.Data_Sortie_Zone_E_Collection.Add(lSortie_Zone_E);
                    m_RT_Data_Sortie_Zone_E_Collection.Add(lSortie_Zone_E);

                    foreach (RT2012.Entree.Bat.RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_E lSortie_Groupe_E = new RT_Data_Sortie_Groupe_E();

                        lSortie_Groupe_E.Index = lGroupe.Index;
                        lSortie_Groupe_E.Name = lGroupe.Name;

                        // Residential usages (collective housing or individual house) report the
                        // group's SHAB and leave O_SURT at 0; any other usage reports SURT and
                        // sets O_SHAB to 0.
                        bool auxDons = lZone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || lZone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle;
                        lSortie_Groupe_E.O_SHAB = auxDons ? lGroupe.SHAB : 0;
                        lSortie_Groupe_E.O_SURT = auxDons ? 0 : lGroupe.SURT;

                        // CE1 groups are split by air conditioning into CE1_Climatise or
                        // CE1_Non_Climatise; every other category becomes CE2.
                        if (lGroupe.Categorie_Ce1_Ce2 == RT2012.Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                        {
                            if (lGroupe.Is_Climatise == RT_Oui_Non.Oui)
                                lSortie_Groupe_E.O_Type_Groupe = E_Type_Groupe.CE1_Climatise;
                            else
                                lSortie_Groupe_E.O_Type_Groupe = E_Type_Groupe.CE1_Non_Climatise;
                        }
                        else
                        {
                            lSortie_Groupe_E.O_Type_Groupe = E_Type_Groupe.CE2;
                        }

                        lSortie_Zone_E.Data_Sortie_Groupe_E_Collection.Add(lSortie_Groupe_E);
                        m_RT_Data_Sortie_Groupe_E_Collection.Add(lSortie_Groupe_E);
                    }
                }
            }
        }

        public void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, List<RT_Data_Sortie_Batiment_E> aData_Sortie_Batiment_E_Collection, E_Mode_de_calcul aMode)
        {
            // The tree is built only when the caller's list is empty; a list already filled by an
            // earlier call is reused as it stands.
            if (aData_Sortie_Batiment_E_Collection.Count == 0)
                Creation_Data_Sortie_E(aRT_Data_Projet, aData_Sortie_Batiment_E_Collection);

            Run(aSortie_Projet, aData_Sortie_Batiment_E_Collection, aMode);
        }

        void Run(COMETH_Data_Sortie_Projet aSortie_Projet, List<RT_Data_Sortie_Batiment_E> aData_Sortie_Batiment_E_Collection, E_Mode_de_calcul aMode)
        {
            m_Mode_Calcul = aMode;

            // When Creation_Data_Sortie_E was skipped, the flat lists are still null from the
            // previous Run, so they are rebuilt by walking the existing tree in the same order.
            if (m_RT_Data_Sortie_Groupe_E_Collection == null)
            {
                m_RT_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();

                foreach (RT_Data_Sortie_Batiment_E lSortie_Batiment_E in aData_Sortie_Batiment_E_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_E lSortie_Zone_E in lSortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_E lGroupe_E in lSortie_Zone_E.Data_Sortie_Groupe_E_Collection)
                            m_RT_Data_Sortie_Groupe_E_Collection.Add(lGroupe_E);
                    }
                }
            }

            if (m_RT_Data_Sortie_Zone_E_Collection == null)
            {
                m_RT_Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();

                foreach (RT_Data_Sortie_Batiment_E lSortie_Batiment_E in aData_Sortie_Batiment_E_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_E lSortie_Zone_E in lSortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                        m_RT_Data_Sortie_Zone_E_Collection.Add(lSortie_Zone_E);
                }
            }

            int lNb_Zone = m_RT_Data_Sortie_Zone_E_Collection.Count;
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lNb_Zone];

            int lNb_Groupe = m_RT_Data_Sortie_Groupe_E_Collection.Count;
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lNb_Groupe];

            // Flattens the engine's output tree so that each RT output can be looked up by Index
            // below.
            List<COMETH_Data_Sortie_Groupe> lData_Groupe_Collection = new List<COMETH_Data_Sortie_Groupe>();
            List<COMETH_Data_Sortie_Zone> lData_Zone_Collection = new List<COMETH_Data_Sortie_Zone>();

            foreach (COMETH_Data_Sortie_Batiment lData_Batiment in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                foreach (COMETH_Data_Sortie_Zone lData_Zone in lData_Batiment.Data_Sortie_Zone_Collection)
                {
                    lData_Zone_Collection.Add(lData_Zone);

                    foreach (COMETH_Data_Sortie_Groupe lData_Groupe in lData_Zone.Data_Sortie_Groupe_Collection)
                        lData_Groupe_Collection.Add(lData_Groupe);
                }
            }

            // Pairs by Index with the first engine zone that matches; if none matches, Find
            // returns null and null is stored at that position.
            for (int lZone_Num = 0; lZone_Num < lNb_Zone; lZone_Num++)
                m_Data_Zone_Sortie_Collection[lZone_Num] = lData_Zone_Collection.Find(e => e.Index == m_RT_Data_Sortie_Zone_E_Collection[lZone_Num].Index);

            lData_Zone_Collection = null;


            // Same Index pairing for groups, keeping position i aligned with the flat group list.
            for (int lGroupe_Num = 0; lGroupe_Num < lNb_Groupe; lGroupe_Num++)
                m_Data_Groupe_Sortie_Collection[lGroupe_Num] = lData_Groupe_Collection.Find(e => e.Index == m_RT_Data_Sortie_Groupe_E_Collection[lGroupe_Num].Index);

            lData_Groupe_Collection = null;

            // The handlers are attached before Post_Traitement so that hour-end and finalization
            // events raised while it runs reach them.
            Cadenceur.OnEndHour += new EventHandler(Post_Traitement_Horaire);
            Cadenceur.OnFinalization += new EventHandler(Post_Traitement_Final);

            COMETH_Pool_PostPro_RT.PostPro_RT.Post_Traitement();

            // Detaching is needed because the fields are nulled just after; a handler left
            // attached would dereference null lists on a later event.
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;
            Cadenceur.OnFinalization -= Post_Traitement_Final;

            m_Data_Groupe_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            m_RT_Data_Sortie_Groupe_E_Collection = null;
            m_RT_Data_Sortie_Zone_E_Collection = null;
        }

        /// <summary>
        /// For each zone, passes the RT output and the engine output at the same position to the
        /// zone calculator.
        /// </summary>
        void Post_Traitement_Horaire(Object Sender, EventArgs e)
        {
            int lNb_Zone = m_RT_Data_Sortie_Zone_E_Collection.Count;
            for (int lZone_Num = 0; lZone_Num < lNb_Zone; lZone_Num++)
            {
                m_PostPro_RT_Calcul_Zone_E.Post_Traitement_Horaire(m_RT_Data_Sortie_Zone_E_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num]);
            }
        }

        void Post_Traitement_Final(Object Sender, EventArgs e)
        {
            int lNb_Groupe = m_RT_Data_Sortie_Groupe_E_Collection.Count;

            for (int lGroupe_Num = 0; lGroupe_Num < lNb_Groupe; lGroupe_Num++)
            {
                // CalculE_CE1 processes every group; CalculE_Ete processes CE1_Climatise and CE2
                // groups; CalculE_Hiver processes only CE1_Non_Climatise groups.
                if (m_Mode_Calcul == E_Mode_de_calcul.CalculE_CE1 ||
                    (m_Mode_Calcul == E_Mode_de_calcul.CalculE_Ete && m_RT_Data_Sortie_Groupe_E_Collection[lGroupe_Num].O_Type_Groupe == E_Type_Groupe.CE1_Climatise) ||
                    (m_Mode_Calcul == E_Mode_de_calcul.CalculE_Hiver && m_RT_Data_Sortie_Groupe_E_Collection[lGroupe_Num].O_Type_Groupe == E_Type_Groupe.CE1_Non_Climatise) ||
                    (m_Mode_Calcul == E_Mode_de_calcul.CalculE_Ete && m_RT_Data_Sortie_Groupe_E_Collection[lGroupe_Num].O_Type_Groupe == E_Type_Groupe.CE2))
                    m_PostPro_RT_Calcul_Groupe_E.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_E_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
            }
        }
    }
}
