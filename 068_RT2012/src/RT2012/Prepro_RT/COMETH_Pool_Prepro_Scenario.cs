using System.Collections.Generic;
using COMETH;

namespace RT2012.Prepro_RT
{

    /// <summary>
    /// Classe permettant la gestion concourante des
    /// Prepro_Scenarios (création et suppression).
    /// </summary>
    class COMETH_Pool_Prepro_Scenario
    {
        #region Membres

            /// <summary>
            /// Dictionnaire répertoriant les différents prepro scenarios.
            /// La clé est un entier, valeur unique associé au prépro scénario.
            /// </summary>
            static Dictionary<int, Prepro_Scenario> _map;

            /// <summary>
            /// Lock object syncronisant les threads lors qu'un prépro 
            /// scenario  est créé
            /// </summary>
            private static object syncRoot = new object();

        #endregion


        #region Methodes

            /// <summary>
            /// Détruit l'ensemble des prepro scenarii.
            /// </summary>
            public static void Remove_Prepro_Scenarii()
            {
                // Clears the scenarios for every thread at once, unlike the per-thread removal of
                // the simulation settings.
                lock (syncRoot)
                {
                    if (_map != null)
                        _map.Clear();
                }
            }

            /// <summary>
            /// Ajout d'un prepro scenario
            /// L'objectif de cette méthode est d'ajouter le prepro scenario
            /// au pool (cf dictionnaire), sous la clé de son index.
            /// </summary>
            /// <param name="aPrepro_Scenario">Prepro scénario utilisé</param>
            public static void Add_Prepro_Scenario(Prepro_Scenario aPrepro_Scenario)
            {
                lock (syncRoot)
                {
                    if (_map == null)
                        _map = new Dictionary<int, Prepro_Scenario>(0);
                    // Scenarios are keyed by their Index; adding a second scenario with the same
                    // index replaces the first one silently.
                    _map[aPrepro_Scenario.Index] = aPrepro_Scenario;
                }
            }

            /// <summary>
            /// Renvoi la valeur associée à la clé index dans le dictionnaire
            /// </summary>
            /// <param name="index">
            /// Indentifiant du scénario via la clé du map qui stock l'ensemble
            /// prepro_scenario
            /// </param>
            public static Prepro_Scenario Get_Prepro_Scenario(int index)
            {
                // This read takes syncRoot, like Add and Remove.
                lock (syncRoot)
                {
                    if (_map == null || !_map.ContainsKey(index))
                    {
                        // Both a pool that was never created and an unknown index raise
                        // SimulationException, so callers never receive null.
                        throw(new SimulationException(
                            "Le scenario " + index.ToString()
                            + " n'a pas été initialisé."
                            + "Vérifiez l'appel à la méthode "
                            + "COMETH_PoolDeCadenceur.Add_Prepro_Scenario."));
                    }
                    return(_map[index]);
                }
            }

        #endregion
    }
}
