/*
 * Keeps one near-environment object per integer key in a static dictionary shared by all threads,
 * and serializes every access on one lock. Add stores an object under its Index and get looks one
 * up by a thread id, throwing if it is absent. Remove deletes the entry keyed by the calling
 * thread's id, so the object's Index must equal that id for Remove to find it.
 */
using RE2020.Core.Exceptions;
using System;
using System.Collections.Generic;
using System.Threading;

namespace RE2020.Core.Engine
{
    class COMETH_Environnement_Proche : IObjetBase
    {
        static object syncRoot = new object();
    

        static Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant> _map;

        /// <summary>
        /// Private, so only the class itself can create an instance; doing so would replace the
        /// shared map with an empty one.
        /// </summary>
        private COMETH_Environnement_Proche()
        {
            _map = new Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant>(0);
        }

        public static COMETH_Environnement_ProcheDuProjetCourant get_Environnement_Proche(int managedThreadId)
        {
            lock (syncRoot)
            {
                // The map is created lazily on first use, under the lock.
                if (_map == null)
                    _map = new Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant>(0);

             

                // A missing key raises a SimulationException whose message names the registering
                // call.
                if (_map.ContainsKey(managedThreadId) == false)
                {
                    Core.Exceptions.SimulationException exception = new RE2020.Core.Exceptions.SimulationException("L'environnement proche " + managedThreadId.ToString() + " n'a pas été initialisé." +
                                                                                                           "Vérifiez l'appel é la méthode COMETH_PoolDeCadenceur.Add_Cadenceur().");
                    throw exception;
                }

                return _map[managedThreadId];
            }
        }

    

        public static void RemoveEnvironnement_Proche()
        {
            lock (syncRoot)
            {
                if (_map != null)
                    _map.Remove(Thread.CurrentThread.ManagedThreadId);
            }
        }

        public static void AddEnvironnementProche(COMETH_Environnement_ProcheDuProjetCourant cOMETH_Environnement_ProcheDuProjetCourant)
        {
            lock (syncRoot)
            {
                if (_map == null)
                    _map = new Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant>(0);

                // The indexer assignment replaces any object already stored under the same Index
                // instead of throwing.
                _map[cOMETH_Environnement_ProcheDuProjetCourant.Index] =  cOMETH_Environnement_ProcheDuProjetCourant;
            }
        }

        public int Index { get; set; } /*Identifiant du projet courant*/
        public string Name { get; set; } /*Nom du projet courant*/
    }
}
