using COMETH.Data.Sortie.Bat;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur.Cadenceur;

using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Simu;
using RT2012.Typologie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Sortie.RT_Data_Sortie_Gen;

using System;
using COMETH;

namespace RT2012.Postpro_RT2012
{    
    /// <summary>
    /// Le Post-Processing des résultats par l'ensemble des méthodes de calcul de RT2012.
    /// </summary>
    internal static class PostPro_RT_C
    {
        #region Les Variables Globales

        // Les données de sortie par Bâtiment
        private static COMETH_Data_Sortie_Batiment[] m_Data_Batiment_Sortie_Collection;

        // Les données de sortie par Zone
        private static COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;

        // Les données de sortie par Groupe
        private static COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;

        // Les données de sortie par l'usage C
        private static RT_Data_Sortie_Batiment_C_Collection m_RT_Data_Sortie_Batiment_C_Global_Collection;

        // Les données de sortie par l'usage C
        private static RT_Data_Sortie_Zone_C_Collection m_RT_Data_Sortie_Zone_C_Global_Collection;

        // Les données de sortie par l'usage C
        private static RT_Data_Sortie_Groupe_C_Collection m_RT_Data_Sortie_Groupe_C_Global_Collection;
         
        // Les données de sortie par Génération
        private static RT_Data_Sortie_Generation_Collection m_RT_Data_Sortie_Generation_Global_Collection;
        #endregion

        #region Méthodes privées

        /// <summary>
        /// Creation_Data_Sortie.
        /// </summary>
        /// <param name="aRT_Data_Projet">Enregistrement total du projet.</param>
        /// <param name="aRT_Data_Sortie_Batiment_C_Collection">Collection des données de sortie par Bâtiment.</param>
        private static void Creation_Data_Sortie_C (RT_Data_Projet aRT_Data_Projet, RT_Data_Sortie_Batiment_C_Collection aRT_Data_Sortie_Batiment_C_Collection)
        {
            // Les données de sortie par Bâtiment.
            m_RT_Data_Sortie_Batiment_C_Global_Collection = aRT_Data_Sortie_Batiment_C_Collection;

            // Les données de sortie par Zone.
            m_RT_Data_Sortie_Zone_C_Global_Collection = new RT_Data_Sortie_Zone_C_Collection();

            // Les données de sortie par Groupe.
            m_RT_Data_Sortie_Groupe_C_Global_Collection = new RT_Data_Sortie_Groupe_C_Collection();

            // Pour chaque Bâtiment...
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Les résultats du Bâtiment.
                RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C = new RT_Data_Sortie_Batiment_C();
                lRT_Data_Sortie_Batiment_C.Index = lRT_Data_Batiment.Index;
                lRT_Data_Sortie_Batiment_C.Name = lRT_Data_Batiment.Name;
                lRT_Data_Sortie_Batiment_C.O_RatENR_rdch = lRT_Data_Batiment.RatENR_rdch;
                lRT_Data_Sortie_Batiment_C.O_RatENR_rdfr = lRT_Data_Batiment.RatENR_rdfr;
                // The building ShonRT starts at zero here and is filled in later by
                // Calcul_ShonRT_Zone_Batiment.
                lRT_Data_Sortie_Batiment_C.O_Shon_RT = 0.0;

                // Pour chaque Zone du Bâtiment...
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // Les résultats de la Zone.
                    RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C = new RT_Data_Sortie_Zone_C();
                    lRT_Data_Sortie_Zone_C.Index = lRT_Data_Zone.Index;
                    lRT_Data_Sortie_Zone_C.Name = lRT_Data_Zone.Name;

                    // Pour chaque ventilation mécanique...
                    foreach (IRT_Data_Ventilation_Mecanique lIRT_Data_Ventilation_Mecanique in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        // Les résultats sur la ventilation mécanique.
                        RT_Data_Sortie_Ventilation_Mecanique lRT_Data_Sortie_Ventilation_Mecanique = new RT_Data_Sortie_Ventilation_Mecanique();
                        lRT_Data_Sortie_Ventilation_Mecanique.Index = lIRT_Data_Ventilation_Mecanique.Index;
                        lRT_Data_Sortie_Ventilation_Mecanique.Name = lIRT_Data_Ventilation_Mecanique.Name;
                        lRT_Data_Sortie_Ventilation_Mecanique.Taux_AN = lIRT_Data_Ventilation_Mecanique.T_aux_AN;
                        lRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Add(lRT_Data_Sortie_Ventilation_Mecanique);
                    }

                    // Pour chaque Groupe...
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        // Les résultats.
                        RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C = new RT_Data_Sortie_Groupe_C();
                        lRT_Data_Sortie_Groupe_C.Index = lRT_Data_Groupe.Index;
                        lRT_Data_Sortie_Groupe_C.Name = lRT_Data_Groupe.Name;
                        // SHAB is kept only for residential usages and SURT only for the others.
                        // Each group therefore carries exactly one non-zero surface, which the
                        // later sums rely on.
                        lRT_Data_Sortie_Groupe_C.O_SHAB = (lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle) ? lRT_Data_Groupe.SHAB : 0.0;
                        lRT_Data_Sortie_Groupe_C.O_SURT = (lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle) ? 0.0 : lRT_Data_Groupe.SURT;
                        lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection.Add(lRT_Data_Sortie_Groupe_C);
                        // The same group object is held both in its zone and in the flat global
                        // list. Values computed through one path can be seen through the other.
                        m_RT_Data_Sortie_Groupe_C_Global_Collection.Add(lRT_Data_Sortie_Groupe_C);
                    }
                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection.Add(lRT_Data_Sortie_Zone_C);
                    // The flat zone list follows the order buildings then zones. This order fixes
                    // the positions used by the engine arrays.
                    m_RT_Data_Sortie_Zone_C_Global_Collection.Add(lRT_Data_Sortie_Zone_C);
                }

                // Ajout des résultats du Bâtiment.
                aRT_Data_Sortie_Batiment_C_Collection.Add(lRT_Data_Sortie_Batiment_C);
            }
        }

        /// <summary>
        /// Calcul_ShonRT_Zone_Batiment.
        /// </summary>
        /// <param name="aRT_Data_Projet">Enregistrement total du projet.</param>
        private static void Calcul_ShonRT_Zone_Batiment (RT_Data_Projet aRT_Data_Projet)
        {
            // Pour chaque Bâtiment...
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C = null;

                // Recherche des résultats du Bâtiment.
                foreach (RT_Data_Sortie_Batiment_C item in m_RT_Data_Sortie_Batiment_C_Global_Collection)
                {
                    if (lRT_Data_Batiment.Index == item.Index)
                    {
                        lRT_Data_Sortie_Batiment_C = item;
                        // The building ShonRT is reset before zones add into it, so a second call
                        // does not add twice. If no output record matches, the reference stays
                        // null and the sum at the end of the zone loop throws.
                        lRT_Data_Sortie_Batiment_C.O_Shon_RT = 0.0;
                        break;
                    }
                    else { /* Ne fait rien */ }
                }

                // Pour chaque zone du Bâtiment...
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // Recherche de l'indice de la zone.
                    int lIndex_Zone = 0;
                    // This finds the position of the zone by its Index. If no match exists,
                    // lIndex_Zone ends equal to Count and the indexer below throws.
                    foreach (RT_Data_Sortie_Zone_C item in m_RT_Data_Sortie_Zone_C_Global_Collection)
                    {
                        if (lRT_Data_Zone.Index == item.Index) { break; }
                        else { lIndex_Zone++; }
                    }

                    // Pour les Groupes usage autre que Maison, Résidentiel Collectif...
                    if (lRT_Data_Zone.Usage != RT_Usage.Maison_individuelle && lRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
                    {
                        // Pour chaque Groupe...
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            // Calcul de la ShonRT par Zone.
                            m_RT_Data_Sortie_Zone_C_Global_Collection[lIndex_Zone].O_Shon_RT += lRT_Data_Groupe.SURT;
                        }

                        // Application du coefficient multiplicatif pour le calcul de la ShonRT.
                        m_RT_Data_Sortie_Zone_C_Global_Collection[lIndex_Zone].O_Shon_RT *= m_Data_Zone_Sortie_Collection[lIndex_Zone].Typologie.Get_Coefficient_Multiplicatif_De_Surface();
                    } 
                    // Pour les Groupes usage Maison, Résidentiel Collectif...
                    else
                    {
                        // Calcul de la ShonRT par Zone.
                        m_RT_Data_Sortie_Zone_C_Global_Collection[lIndex_Zone].O_Shon_RT = lRT_Data_Zone.SHON_RT;
                    }

                    // Calcul de la ShonRT par Bâtiment.
                    lRT_Data_Sortie_Batiment_C.O_Shon_RT += m_RT_Data_Sortie_Zone_C_Global_Collection[lIndex_Zone].O_Shon_RT;
                }
            }
        }
        #endregion

        #region Méthodes publiques

        /// <summary>
        /// Methode d'initialisation du post-traitement.
        /// </summary>
        /// <param name="aRT_Data_Projet">Enregistrement total du projet.</param>
        /// <param name="aSortie_Projet">Enregistrement total du projet dans la Sortie du CH.</param>
        /// <param name="aRT_Data_Sortie_Batiment_C_Collection">Collection des données de sortie par Bâtiment.</param>
        public static void Initialisation(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Batiment_C_Collection aRT_Data_Sortie_Batiment_C_Collection)
        {
            // Appel de la méthode pour affecter les nouveaux résultats.
            Creation_Data_Sortie_C(aRT_Data_Projet, aRT_Data_Sortie_Batiment_C_Collection);

            // Recuperation du nombre de Bâtiments.
            int lNb_Batiment = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;

            // Recuperation du nombre de Zones.
            int lNb_Zone = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;

            // Recuperation du nombre de Groupes.
            int lNb_Groupe = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            // Redimensionnement du tableau des données de sortie du Bâtiment.
            m_Data_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment[lNb_Batiment];

            // Redimensionnement du tableau des données de sortie de la Zone.
            m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lNb_Zone];

            // Redimensionnement du tableau des données de sortie du Groupe.
            m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lNb_Groupe];

            // Les collections des différentes données de sortie du CH.
            COMETH_Data_Sortie_Batiment_Collection lData_Batiment_Sortie_Collection = new COMETH_Data_Sortie_Batiment_Collection();
            COMETH_Data_Sortie_Zone_Collection lData_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone_Collection();
            COMETH_Data_Sortie_Groupe_Collection lData_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe_Collection();

            #region Remplissage des différentes collections par élément de sortie

            // Pour chaque Bâtiment...
            foreach (COMETH_Data_Sortie_Batiment lBatiment in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                // Ajout du Bâtiment à la nouvelle collection.
                lData_Batiment_Sortie_Collection.Add(lBatiment);

                // Pour chaque Zone du Bâtiment...
                foreach (COMETH_Data_Sortie_Zone lZone in lBatiment.Data_Sortie_Zone_Collection)
                {
                    // Ajout de la Zone à la nouvelle collection.
                    lData_Zone_Sortie_Collection.Add(lZone);

                    // Pour chaque Groupe...
                    foreach (COMETH_Data_Sortie_Groupe lGroupe in lZone.Data_Sortie_Groupe_Collection)
                    {
                        // Ajout du Groupe à la nouvelle collection.
                        lData_Groupe_Sortie_Collection.Add(lGroupe);
                    }
                }
            }
            #endregion

            #region Ajout des éléments du CH Bâtiment, Zone et Groupe (dont la collection n'est pas triée) aux éléments du RT triés

            // Pour tous les Bâtiments...
            for (int i = 0; i < lNb_Batiment; i++)
            {
                // The engine output collections are not in the same order as the RT records. Each
                // slot i is filled by looking up the element whose index matches the i-th RT
                // record, so RT and engine arrays line up by position and the hourly and final
                // loops can pair them by i. GetElementAtIndex takes the element's Index value, not
                // a position.
                m_Data_Batiment_Sortie_Collection[i] = (COMETH_Data_Sortie_Batiment)lData_Batiment_Sortie_Collection.GetElementAtIndex(m_RT_Data_Sortie_Batiment_C_Global_Collection[i].Index);
            }

            // Pour toutes les Zones...
            for (int i = 0; i < lNb_Zone; i++)
            {
                // Zone slot i lines up with the i-th zone in the global RT zone collection.
                // Calcul_ShonRT_Zone_Batiment and Calcul_Exigences_Reglementaires_Groupes rely on
                // this position to reach the zone typology.
                m_Data_Zone_Sortie_Collection[i] = (COMETH_Data_Sortie_Zone)lData_Zone_Sortie_Collection.GetElementAtIndex(m_RT_Data_Sortie_Zone_C_Global_Collection[i].Index);
            }

            // Pour tous les Groupes...
            for (int i = 0; i < lNb_Groupe; i++)
            {
                // Group slot i lines up with the i-th group in the global RT group collection.
                // This is the position that the lookup in Calcul_Exigences_Reglementaires_Groupe
                // finds.
                m_Data_Groupe_Sortie_Collection[i] = (COMETH_Data_Sortie_Groupe)lData_Groupe_Sortie_Collection.GetElementAtIndex(m_RT_Data_Sortie_Groupe_C_Global_Collection[i].Index);
            }
            #endregion

            // Appel de la methode pour calculer la ShonRT par Zone et par Bâtiment.
            Calcul_ShonRT_Zone_Batiment(aRT_Data_Projet);

            // Boucle Batiment
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
            {
                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = (COMETH_Data_Sortie_Zone)lData_Zone_Sortie_Collection.GetElementAtIndex(lRT_Data_Sortie_Zone_C.Index);
                    // Zone SHAB and SURT are rebuilt from the group values, so earlier values
                    // never add up twice.
                    lRT_Data_Sortie_Zone_C.O_SHAB = 0.0;
                    lRT_Data_Sortie_Zone_C.O_SURT = 0.0;

                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        lRT_Data_Sortie_Zone_C.O_SHAB += lRT_Data_Sortie_Groupe_C.O_SHAB;
                        lRT_Data_Sortie_Zone_C.O_SURT += lRT_Data_Sortie_Groupe_C.O_SURT;
                    }

                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        // The engine group is looked up but never read in this loop.
                        COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = (COMETH_Data_Sortie_Groupe)lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.GetElementAtIndex(lRT_Data_Sortie_Groupe_C.Index);

                        // Calcul de la ShonRT par groupe.
                        if (lCOMETH_Data_Sortie_Zone.Typologie.Usage != RT_Usage.Maison_individuelle && lCOMETH_Data_Sortie_Zone.Typologie.Usage != RT_Usage.Residentiel_collectif)
                        {
                            // Non-residential groups apply the typology coefficient to their own
                            // SURT, the same rule the zone total uses.
                            lRT_Data_Sortie_Groupe_C.O_Shon_RT = lRT_Data_Sortie_Groupe_C.O_SURT * lCOMETH_Data_Sortie_Zone.Typologie.Get_Coefficient_Multiplicatif_De_Surface();
                        }
                        else
                        {
                            // Residential zones share the zone ShonRT between their groups in
                            // proportion to SHAB, e.g. groups of 60 and 40 m² SHAB in a zone of
                            // 120 m² ShonRT get 72 and 48 m². A residential zone whose groups all
                            // have zero SHAB divides by zero here and yields NaN or infinity.
                            lRT_Data_Sortie_Groupe_C.O_Shon_RT = (lRT_Data_Sortie_Groupe_C.O_SHAB * lRT_Data_Sortie_Zone_C.O_Shon_RT) / lRT_Data_Sortie_Zone_C.O_SHAB;
                        }
                    }
                }
            }

            // Boucle Batiment
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Boucle Zone
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // This runs after the group ShonRT values are computed, because the surface
                    // correction reads them, and before the weighted averages below, which read
                    // O_Cep_Max.
                    Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude);
                }
            }

            double lCep_Max_Zone = 0.0, lCep_Max_Batiment;
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Global_Collection)
            {
                lCep_Max_Batiment = 0.0;
                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    lCep_Max_Zone = 0.0;
                    foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        lCep_Max_Zone += (lRT_Data_Sortie_Groupe_C.O_Cep_Max * lRT_Data_Sortie_Groupe_C.O_Shon_RT);
                    }
                    // The zone limit is the ShonRT-weighted mean of its group limits, e.g. 50 over
                    // 100 m² and 70 over 300 m² give (5000 + 21000) / 400 = 65. A zone with zero
                    // ShonRT divides by zero and gives NaN.
                    lRT_Data_Sortie_Zone_C.O_Cep_Max = lCep_Max_Zone / lRT_Data_Sortie_Zone_C.O_Shon_RT;
                    lCep_Max_Batiment += (lRT_Data_Sortie_Zone_C.O_Cep_Max * lRT_Data_Sortie_Zone_C.O_Shon_RT);
                }
                // The building limit is the ShonRT-weighted mean of its zone limits, in the same
                // way as for zones. This depends on Calcul_ShonRT_Zone_Batiment having summed the
                // building ShonRT first.
                lRT_Data_Sortie_Batiment_C.O_Cep_Max = lCep_Max_Batiment / lRT_Data_Sortie_Batiment_C.O_Shon_RT;
            }

            // Les collections de données de sortie réarrangées n'ont plus d'utilité.
            lData_Groupe_Sortie_Collection = null;
            // These are local variables, so setting them to null only drops the references sooner.
            // The arrays filled above still hold the elements.
            lData_Zone_Sortie_Collection = null;
            lData_Batiment_Sortie_Collection = null;

            // Appel de la méthode qui s'exécute à la fin du Moteur.
            COMETH_Cadenceur.get_Cadenceur().OnFinalization += new EventHandler(Post_Traitement_Final);

            // Appel de la méthode qui s'exécute à chaque fin d'heure.
            COMETH_Cadenceur.get_Cadenceur().OnEndHour += new EventHandler(Post_Traitement_Horaire);
        }

        /// <summary>
        /// Clear.
        /// </summary>
        public static void Clear()
        {
            // Suppression de ce méthode de l'évenement qui s'exécute à chaque fin d'heure.
            COMETH_Cadenceur.get_Cadenceur().OnEndHour -= new EventHandler(Post_Traitement_Horaire);

            // Suppression de ce méthode de l'évenement qui s'exécute à la fin du Moteur.
            COMETH_Cadenceur.get_Cadenceur().OnFinalization -= new EventHandler(Post_Traitement_Final);

            // Remise à zèro des données de sortie du Bâtiment.
            m_Data_Batiment_Sortie_Collection = null;

            // Remise à zèro des données de sortie de la Zone.
            m_Data_Zone_Sortie_Collection = null;

            // Remise à zèro des données de sortie du Groupe.
            m_Data_Groupe_Sortie_Collection = null;

            // Remise à zèro des données de sortie par l'usage C.
            m_RT_Data_Sortie_Zone_C_Global_Collection = null;
            // The building C collection is not set to null here, because it belongs to the caller.
            m_RT_Data_Sortie_Groupe_C_Global_Collection = null;

            // Remise à zèro des données de sortie par Génération.
            m_RT_Data_Sortie_Generation_Global_Collection = null;
        }
       
        /// <summary>
        /// Post_Traitement_Horaire.
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        private static void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            // Boucle principale.

            // Traitement par Bâtiment.
            int lNb_Batiment = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            for (int i = 0; i < lNb_Batiment; i++)
            {
                // The i-th RT building and the i-th engine building are paired by position, which
                // is set up in Initialisation.
                PostPro_RT_Calcul_Batiment_C.Post_Traitement_Horaire(m_RT_Data_Sortie_Batiment_C_Global_Collection[i], m_Data_Batiment_Sortie_Collection[i]);
            }

            // Traitement par Groupe.
            int lNb_Groupe = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;
            for (int i = 0; i < lNb_Groupe; i++)
            {
                PostPro_RT_Calcul_Groupe_C.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_C_Global_Collection[i], m_Data_Groupe_Sortie_Collection[i]);
            }
        }

        /// <summary>
        /// Post_Traitement_Final.
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        private static void Post_Traitement_Final (object Sender, EventArgs e)
        {
            // Boucle principale.

            int lNb_Batiment = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            int lNb_Zone = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int lNb_Groupe = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            // Traitement par Groupe.
            for (int i = 0; i < lNb_Groupe; i++)
            {
                // Groups are finalised first, then zones, then buildings. The zone and building
                // steps come after the steps for their children.
                PostPro_RT_Calcul_Groupe_C.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_C_Global_Collection[i], m_Data_Groupe_Sortie_Collection[i]);
            }

            // Traitement par Zone.
            for (int i = 0; i < lNb_Zone; i++)
            {
                foreach (RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C in m_RT_Data_Sortie_Zone_C_Global_Collection[i].Data_Sortie_Groupe_C_Collection)
                {
                    // The zone finalisation is called once for each group of that zone. For a zone
                    // with no groups, it is never called.
                    PostPro_RT_Calcul_Zone_C.Post_Traitement_Final(m_RT_Data_Sortie_Zone_C_Global_Collection[i], m_Data_Zone_Sortie_Collection[i], lRT_Data_Sortie_Groupe_C);
                }
            }

            // Traitement par Bâtiment.
            for (int i = 0; i < lNb_Batiment; i++)
            {
                foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in m_RT_Data_Sortie_Batiment_C_Global_Collection[i].Data_Sortie_Zone_C_Collection)
                {
                    // The building finalisation is called once for each zone of that building.
                    PostPro_RT_Calcul_Batiment_C.Post_Traitement_Final(m_RT_Data_Sortie_Batiment_C_Global_Collection[i], m_Data_Batiment_Sortie_Collection[i], lRT_Data_Sortie_Zone_C);
                }
            }
        }

        /// <summary>
        /// Calcul_Exigences_Reglementaires_Groupes.
        /// </summary>
        /// <param name="aRT_Data_Zone">L'enregistrement RT de la Zone.</param>
        /// <param name="aE_Classe_Altitude">L'altitude</param>
        private static void Calcul_Exigences_Reglementaires_Groupes(RT_Data_Zone aRT_Data_Zone, E_Classe_Altitude aE_Classe_Altitude)
        {
            // Recherche de l'indice de la Zone.
            int lIndex = 0;
            foreach (RT_Data_Sortie_Zone_C item in m_RT_Data_Sortie_Zone_C_Global_Collection)
            {
                // The search is linear over all zones, so the cost per zone grows with the project
                // size. A missing Index leaves lIndex equal to Count, and the next line throws.
                if(item.Index == aRT_Data_Zone.Index) { break; }
                else { lIndex++; }
            }
            COMETH_Data_Sortie_Zone lCOMETH_Data_Sortie_Zone = m_Data_Zone_Sortie_Collection[lIndex];
            double lShonRT_Zone = m_RT_Data_Sortie_Zone_C_Global_Collection[lIndex].O_Shon_RT;

            // Pour chaque Groupe...
            foreach (RT_Data_Groupe lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                Calcul_Exigences_Reglementaires_Groupe(lCOMETH_Data_Sortie_Zone, aE_Classe_Altitude, lRT_Data_Groupe, lShonRT_Zone, aRT_Data_Zone.NB_logement);
            }
        }

        /// <summary>
        /// Calcul_Exigences_Reglementaires_Groupe.
        /// </summary>
        /// <param name="aCOMETH_Data_Sortie_Zone"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aRT_Data_Groupe"></param>
        /// <param name="aShonRT_Zone"></param>
        /// <param name="aNB_logement"></param>
        private static void Calcul_Exigences_Reglementaires_Groupe(COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone, E_Classe_Altitude aE_Classe_Altitude, RT_Data_Groupe aRT_Data_Groupe, double aShonRT_Zone, int aNB_logement)
        {
            // Recherche de l'indice du Groupe.
            int lIndex = 0;
            foreach (RT_Data_Sortie_Groupe_C item in m_RT_Data_Sortie_Groupe_C_Global_Collection)
            {
                // The same linear search is used for groups. A group Index that is not found makes
                // the indexing below throw.
                if (item.Index == aRT_Data_Groupe.Index) { break; }
                else { lIndex++; }
            }
            COMETH_Data_Sortie_Groupe lCOMETH_Data_Sortie_Groupe = m_Data_Groupe_Sortie_Collection[lIndex];
            RT_Data_Sortie_Groupe_C lRT_Data_Sortie_Groupe_C = m_RT_Data_Sortie_Groupe_C_Global_Collection[lIndex];

            #region Calcul

            double lC_Bioclim = aCOMETH_Data_Sortie_Zone.Typologie.GetCep_MaxMoyen();
            double lC_Type = aCOMETH_Data_Sortie_Zone.Typologie.GetM_CType(aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lC_Geo = aCOMETH_Data_Sortie_Zone.Typologie.GetM_CGeo(RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(), aRT_Data_Groupe.Categorie_Ce1_Ce2);
            double lC_Alt = aCOMETH_Data_Sortie_Zone.Typologie.GetM_CAlt(aE_Classe_Altitude, aRT_Data_Groupe.Categorie_Ce1_Ce2);
            // The surface correction reads the group ShonRT, so this method has to run after the
            // group ShonRT is set in Initialisation.
            double lC_Surf = aCOMETH_Data_Sortie_Zone.Typologie.GetM_CSurf(lC_Type, aShonRT_Zone, aNB_logement, aRT_Data_Groupe.Categorie_Ce1_Ce2, lRT_Data_Sortie_Groupe_C.O_Shon_RT);
            double lC_Ges = aCOMETH_Data_Sortie_Zone.Typologie.GetM_CGes(aRT_Data_Groupe);
            // The maximum primary energy consumption is the base value times the type coefficient
            // times the sum of the geographic, altitude, surface and emission corrections. The
            // corrections add to one another; only the base value and the type coefficient
            // multiply.
            lRT_Data_Sortie_Groupe_C.O_Cep_Max = lC_Bioclim * lC_Type * (lC_Geo + lC_Alt + lC_Surf + lC_Ges);
            #endregion
        }

        /// <summary>
        /// Creation_Data_Sortie.
        /// </summary>
        /// <param name="aRT_Data_Projet">Enregistrement total du projet.</param>
        private static void Creation_Data_Sortie_Generation(RT_Data_Projet aRT_Data_Projet)
        {
            // Les données de sortie par Génération.
            m_RT_Data_Sortie_Generation_Global_Collection = new RT_Data_Sortie_Generation_Collection();

            // Pour chaque Génération...
            foreach (RT_Data_Generation lRT_Data_Generation in aRT_Data_Projet.Generation_Collection)
            {
                // Les résultats de la Génération.
                RT_Data_Sortie_Generation lRT_Data_Sortie_Generation = new RT_Data_Sortie_Generation();
                // Only the Index is copied here. The results for this generation are filled in
                // elsewhere.
                lRT_Data_Sortie_Generation.Index = lRT_Data_Generation.Index;

                // Ajout de l'élément dans la collection RT des données de sortie par Génération.
                m_RT_Data_Sortie_Generation_Global_Collection.Add(lRT_Data_Sortie_Generation);
            }
        }
        #endregion
    }
}
