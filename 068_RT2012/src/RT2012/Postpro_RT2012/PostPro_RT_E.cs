/*
 * Drives the Eref and Tic ref comfort post-processing. Run builds or reuses the RT output tree of
 * buildings, zones and groups. It then flattens the tree into static lists and pairs each entry,
 * by its Index, with the matching engine output. Hourly and final handlers are attached to the
 * cadencer only while PostPro_RT.Post_Traitement runs. Those handlers use the shared static lists
 * and the calculation mode to call the zone and group calculators. After the run, every static
 * list is reset to null, so each Run starts fresh.
 */
using System;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur.Cadenceur;
using RT2012.Entree.Eex;
using RT2012.Sortie.RT_Data_Sortie_E;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Classe réalisant les calculs spécifiques aux postes Eref / Tic ref
    /// </summary>
    internal static class PostPro_RT_E
    {
        /// <summary>
        /// Mode de calcul : gt ou ic
        /// </summary>
        private static E_Mode_de_calcul m_Mode_Calcul;
        
        /// <summary>
        /// La collection des data de sortie cine des groupes actifs 
        /// </summary>
        private static COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;

        /// <summary>
        /// Les data de sorties RT des zones actives
        /// </summary>
        private static COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;

        /// <summary>
        /// la collection principales des datas sorties RT des groupes actifs
        /// </summary>
        private static RT_Data_Sortie_Groupe_E_Collection m_RT_Data_Sortie_Groupe_E_Collection;

        /// <summary>
        /// la collection principale des data sortie RT des zones actives
        /// </summary>
        private static RT_Data_Sortie_Zone_E_Collection m_RT_Data_Sortie_Zone_E_Collection;

        /// <summary>
        /// Création des classes qui contiennent les données de sortie
        /// </summary>
        /// <param name="aRT_Data_Projet">Les datas Entrées RT</param>
        /// <param name="aData_Sortie_Batiment_E_Collection">La collection mettant à jour les datas de sortie</param>
        private static void Creation_Data_Sortie_E(RT_Data_Projet aRT_Data_Projet, RT_Data_Sortie_Batiment_E_Collection aData_Sortie_Batiment_E_Collection)
        {
            // The flat lists are filled here in the same walk that builds the tree, so the null
            // checks in Run then skip rebuilding them.
            m_RT_Data_Sortie_Groupe_E_Collection = new RT_Data_Sortie_Groupe_E_Collection();
            m_RT_Data_Sortie_Zone_E_Collection = new RT_Data_Sortie_Zone_E_Collection();
            foreach (RT2012.Entree.Bat.RT_Data_Batiment aRT_Data_Bat in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_E aRT_Data_Sortie_Batiment = new RT_Data_Sortie_Batiment_E();
                aRT_Data_Sortie_Batiment.Index = aRT_Data_Bat.Index;
                aRT_Data_Sortie_Batiment.Name = aRT_Data_Bat.Name;
                aData_Sortie_Batiment_E_Collection.Add(aRT_Data_Sortie_Batiment);
                foreach (RT2012.Entree.Bat.RT_Data_Zone aRT_Data_Zone in aRT_Data_Bat.Zone_Collection)
                {
                    RT_Data_Sortie_Zone_E aRT_Data_Sortie_Zone = new RT_Data_Sortie_Zone_E();
                    aRT_Data_Sortie_Zone.Index = aRT_Data_Zone.Index;
                    aRT_Data_Sortie_Zone.Name = aRT_Data_Zone.Name;
                    aRT_Data_Sortie_Batiment.Data_Sortie_Zone_E_Collection.Add(aRT_Data_Sortie_Zone);
                    // Zones and groups go both into their parent in the tree and into the flat
                    // list. The flat order is the depth-first order of buildings, then zones, then
                    // groups.
                    m_RT_Data_Sortie_Zone_E_Collection.Add(aRT_Data_Sortie_Zone);
                    foreach (RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe = new RT_Data_Sortie_Groupe_E();
                        aRT_Data_Sortie_Groupe.Index = aRT_Data_Groupe.Index;
                        aRT_Data_Sortie_Groupe.Name = aRT_Data_Groupe.Name;
                        // A zone counts as residential only for single houses and collective
                        // housing. Such zones keep SHAB and record SURT as 0. All other zones do
                        // the reverse.
                        bool aIsResidentiel = aRT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle || aRT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif;
                        aRT_Data_Sortie_Groupe.O_SHAB = aIsResidentiel ? aRT_Data_Groupe.SHAB : 0;
                        aRT_Data_Sortie_Groupe.O_SURT = aIsResidentiel ? 0 : aRT_Data_Groupe.SURT;
                        // The group type is CE1_Climatise only for a CE1 group marked as cooled,
                        // and CE1_Non_Climatise for any other CE1 group. Every non-CE1 category
                        // becomes CE2. Post_Traitement_Final uses this type to pick which groups
                        // to process.
                        if (aRT_Data_Groupe.Categorie_Ce1_Ce2 == Entree.Bat.E_Categorie_Ce1_Ce2.CE1)
                        {
                            if (aRT_Data_Groupe.Is_Climatise == RT2012.Extensions.RT_Oui_Non.Oui)
                            { aRT_Data_Sortie_Groupe.O_Type_Groupe = E_Type_Groupe.CE1_Climatise; }
                            else
                            { aRT_Data_Sortie_Groupe.O_Type_Groupe = E_Type_Groupe.CE1_Non_Climatise; }
                        }
                        else
                        { aRT_Data_Sortie_Groupe.O_Type_Groupe = E_Type_Groupe.CE2; }
                        aRT_Data_Sortie_Zone.Data_Sortie_Groupe_E_Collection.Add(aRT_Data_Sortie_Groupe);
                        m_RT_Data_Sortie_Groupe_E_Collection.Add(aRT_Data_Sortie_Groupe);
                    }
                }
            }
        }

        /// <summary>
        /// Exécution du post traitement Eref
        /// </summary>
        /// <param name="aRT_Data_Projet">Les datas d'entrée RT</param>
        /// <param name="aSortie_Projet">Les datas de sortie cine</param>
        /// <param name="aData_Sortie_Batiment_E_Collection">Les datas de sortie RT Eref</param>
        /// <param name="aMode">Mode de calcul, Eref ou TIC</param>
        public static void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Batiment_E_Collection aData_Sortie_Batiment_E_Collection, E_Mode_de_calcul aMode)
        {

            // The tree is created only on the first call for an empty collection. Later calls,
            // such as one for another mode, reuse the same output objects, so their results are
            // written into the existing entries.
            if (aData_Sortie_Batiment_E_Collection.Count == 0)
            { Creation_Data_Sortie_E(aRT_Data_Projet, aData_Sortie_Batiment_E_Collection); }
            Run(aSortie_Projet, aData_Sortie_Batiment_E_Collection, aMode);
        }

        /// <summary>
        /// Post traitement Eref
        /// </summary>
        /// <param name="aSortie_Projet">Les données de sortie COMETH</param>
        /// <param name="aData_Sortie_Batiment_E_Collection">Les données de sortie RT pour Eref</param>
        /// <param name="aMode">Mode de calcul, Eref ou TIC</param>
        private static void Run(COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Batiment_E_Collection aData_Sortie_Batiment_E_Collection, E_Mode_de_calcul aMode)
        {
            // The mode is kept in a static field because the event handlers receive no parameter
            // carrying it.
            m_Mode_Calcul = aMode;
            // This branch runs only when the tree already existed. It rebuilds the flat lists by
            // walking the tree, in the same depth-first order as at creation.
            if (m_RT_Data_Sortie_Groupe_E_Collection == null)
            {
                m_RT_Data_Sortie_Groupe_E_Collection = new RT_Data_Sortie_Groupe_E_Collection();
                foreach (RT_Data_Sortie_Batiment_E aBat in aData_Sortie_Batiment_E_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_E aZone in aBat.Data_Sortie_Zone_E_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_E aGroupe in aZone.Data_Sortie_Groupe_E_Collection)
                        {
                            m_RT_Data_Sortie_Groupe_E_Collection.Add(aGroupe);
                        }
                    }
                }
            }
            if (m_RT_Data_Sortie_Zone_E_Collection == null)
            {
                m_RT_Data_Sortie_Zone_E_Collection = new RT_Data_Sortie_Zone_E_Collection();
                foreach (RT_Data_Sortie_Batiment_E aBat in aData_Sortie_Batiment_E_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_E aZone in aBat.Data_Sortie_Zone_E_Collection)
                    {
                        m_RT_Data_Sortie_Zone_E_Collection.Add(aZone);
                    }
                }
            }
            // The engine-side arrays are sized to match the RT lists. Entry i of each engine array
            // belongs to entry i of the corresponding RT list, and the handlers rely on that
            // pairing.
            int zCount = m_RT_Data_Sortie_Zone_E_Collection.Count;
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[zCount];
            int gCount = m_RT_Data_Sortie_Groupe_E_Collection.Count;
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[gCount];
            COMETH_Data_Sortie_Groupe_Collection aData_Sortie_Groupe_Collection =
                new COMETH_Data_Sortie_Groupe_Collection();
            COMETH_Data_Sortie_Zone_Collection aData_Sortie_Zone_Collection =
                new COMETH_Data_Sortie_Zone_Collection();
            // All engine zones and groups of every building are pooled into two temporary
            // collections, so that they can be looked up by Index.
            foreach (COMETH_Data_Sortie_Batiment aData_Sortie_Bat in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                foreach (COMETH_Data_Sortie_Zone aData_Sortie_Zone in aData_Sortie_Bat.Data_Sortie_Zone_Collection)
                {
                    aData_Sortie_Zone_Collection.Add(aData_Sortie_Zone);
                    foreach (COMETH_Data_Sortie_Groupe aData_Sortie_Groupe in aData_Sortie_Zone.Data_Sortie_Groupe_Collection)
                    {
                        aData_Sortie_Groupe_Collection.Add(aData_Sortie_Groupe);
                    }
                }
            }
            for (int i = 0; i < zCount; i++)
            {
                // The lookup uses the RT zone's Index, copied from the input zone at creation, to
                // fetch the engine zone with the same index.
                m_Data_Zone_Sortie_Collection[i] = (COMETH_Data_Sortie_Zone)aData_Sortie_Zone_Collection.GetElementAtIndex(m_RT_Data_Sortie_Zone_E_Collection[i].Index);
            }
            aData_Sortie_Zone_Collection = null;
            for (int i = 0; i < gCount; i++)
            {
                m_Data_Groupe_Sortie_Collection[i] = (COMETH_Data_Sortie_Groupe)aData_Sortie_Groupe_Collection.GetElementAtIndex(m_RT_Data_Sortie_Groupe_E_Collection[i].Index);
            }
            aData_Sortie_Groupe_Collection = null;
            // The handlers are attached just before the post-processing and detached right after.
            // Without the detach, a later Run would add a second subscription, and each event
            // would then be handled twice.
            COMETH_Cadenceur.get_Cadenceur().OnEndHour += Post_Traitement_Horaire;
            COMETH_Cadenceur.get_Cadenceur().OnFinalization += Post_Traitement_Final;
            // While this call runs, any hour-end and finalization events raised by the cadencer
            // reach the two handlers below, which read the static lists filled above.
            PostPro_RT.Post_Traitement();
            COMETH_Cadenceur.get_Cadenceur().OnEndHour -= Post_Traitement_Horaire;
            COMETH_Cadenceur.get_Cadenceur().OnFinalization -= Post_Traitement_Final;
            // Clearing the static lists makes the next Run rebuild them from its own output
            // collection instead of reusing stale references.
            m_Data_Groupe_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            m_RT_Data_Sortie_Groupe_E_Collection = null;
            m_RT_Data_Sortie_Zone_E_Collection = null;
        }


        /// <summary>
        /// Méthode associée à l'evènement horaire
        /// </summary>
        /// <param name="Sender">Objet ayant envoyé l'évènement</param>
        /// <param name="e">Les arguments de l'évènement</param>
        private static void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            // For each zone, the RT output and its paired engine output are passed to the zone
            // calculator, which itself decides whether the current hour is in its window.
            int count = m_RT_Data_Sortie_Zone_E_Collection.Count;
            for (int i = 0; i < count; i++)
            {
                PostPro_RT_Calcul_Zone_E.Post_Traitement_Horaire(m_RT_Data_Sortie_Zone_E_Collection[i], m_Data_Zone_Sortie_Collection[i]);
            }
        }

        /// <summary>
        /// Méthode associée à l'evènement final
        /// </summary>
        /// <param name="Sender">Objet ayant envoyé l'évènement</param>
        /// <param name="e">Les arguments de l'évènement</param>
        private static void Post_Traitement_Final(object Sender, EventArgs e)
        {
            int count = m_RT_Data_Sortie_Groupe_E_Collection.Count;
            for (int i = 0; i < count; i++)
            {
                // The mode filter works as follows. Tic_ref processes every group. Th_EC processes
                // only cooled CE1 groups. Th_EB processes cooled CE1 groups and CE2 groups.
                // CE1_Non_Climatise groups are skipped under Th_EC and Th_EB, and no group is
                // processed in any other mode.
                if (m_Mode_Calcul == E_Mode_de_calcul.Tic_ref ||
                    (m_Mode_Calcul == E_Mode_de_calcul.Th_EC && m_RT_Data_Sortie_Groupe_E_Collection[i].O_Type_Groupe == E_Type_Groupe.CE1_Climatise) ||
                    (m_Mode_Calcul == E_Mode_de_calcul.Th_EB && m_RT_Data_Sortie_Groupe_E_Collection[i].O_Type_Groupe == E_Type_Groupe.CE1_Climatise) ||
                    (m_Mode_Calcul == E_Mode_de_calcul.Th_EB && m_RT_Data_Sortie_Groupe_E_Collection[i].O_Type_Groupe == E_Type_Groupe.CE2))
                {
                    PostPro_RT_Calcul_Groupe_E.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_E_Collection[i], m_Data_Groupe_Sortie_Collection[i]);
                }
            }
        }
    }
}
