/*
 * Keeps a process-wide registry of preprocessing scenarios keyed by their Index. One lock guards
 * every add, clear and lookup, so these calls from several threads never interleave. The
 * dictionary is created lazily on the first add, and a scenario must be added before it can be
 * fetched.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Prepro_RT
{
    internal class COMETH_Pool_Prepro_Scenario
    {
        private static Dictionary<int, Prepro_Scenario> _map;
        static private Object syncRoot = new Object();

        public static void Remove_Prepro_Scenarii()
        {
            lock (syncRoot)
            {
                // Clearing empties the dictionary but keeps it allocated, so every later lookup
                // throws until scenarios are added again.
                if (_map != null) _map.Clear();
            }
        }

        public static void Add_Prepro_Scenario(Prepro_Scenario aPrepro_Scenario)
        {
            lock (syncRoot)
            {
                if (_map == null) _map = new Dictionary<int, Prepro_Scenario>(0);
                // Assigning through the indexer means a second scenario with the same Index
                // replaces the first instead of throwing.
                _map[aPrepro_Scenario.Index] = aPrepro_Scenario;
            }
        }


        public static Prepro_Scenario Get_Prepro_Scenario(int index)
        {
            lock (syncRoot)
            {
            // Fetching before any add, or after a clear, throws a SimulationException that names
            // the missing index.
            if (_map == null || !_map.ContainsKey(index))
            {
                throw (new COMETH.Exceptions.SimulationException("Le scenario " + index.ToString() + " n'a pas été initialisé." +
                                                                        "Vérifiez l'appel à la méthode COMETH_PoolDeCadenceur.Add_Prepro_Scenario."));
            }

            return _map[index];
            }
        }
    }
}
