/*
 * Keeps a process-wide registry of Prepro_Scenario objects keyed by their Index. Add, lookup and
 * clear are all guarded by one static lock, so concurrent callers see a consistent map. Scenarios
 * must be added before they are looked up.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Services.PreProcessing
{
    internal class COMETH_Pool_Prepro_Scenario
    {
        private static object syncRoot = new Object();
        static Dictionary<int, Prepro_Scenario> _map;

        public static void Remove_Prepro_Scenarii()
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    // Clear keeps the dictionary instance, so later adds reuse it.
                    _map.Clear();
                }
            }
        }

        public static void Add_Prepro_Scenario(Prepro_Scenario aPrepro_Scenario)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, Prepro_Scenario>(0);
                }
                // Because this is an indexer assignment, a second scenario with the same Index
                // replaces the first instead of throwing.
                _map[aPrepro_Scenario.Index] = aPrepro_Scenario;
            }
        }

        public static Prepro_Scenario Get_Prepro_Scenario(int index)
        {
            lock (syncRoot)
            {
                if (!_map.ContainsKey(index))
                {
                    throw new RE2020.Core.Exceptions.SimulationException("Le scenario " + index.ToString() + " n'a pas été initialisé." +
                        "Vérifiez l'appel à la méthode COMETH_PoolDeCadenceur.Add_Prepro_Scenario.");
                }

                return _map[index];
            }
        }

    }
}
