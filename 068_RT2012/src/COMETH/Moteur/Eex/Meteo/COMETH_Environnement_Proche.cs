/*
 * Keeps one COMETH_Environnement_ProcheDuProjetCourant per integer key in a static dictionary, and
 * the three static methods run under one static lock. AddEnvironnementProche stores the object
 * under its own Index. get_Environnement_Proche reads by the id it is given and throws
 * SimulationException when that id is absent. RemoveEnvironnement_Proche deletes the entry keyed
 * by the calling thread's managed id, so it removes an entry only when that entry's Index equals
 * this id.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;


using RT2012.Extensions;
using System.Threading;


namespace COMETH.Moteur.Eex.Meteo
{
#pragma warning disable 649
    public class COMETH_Environnement_Proche : IObjetBase
    {
        private static Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant> _map;
        private static object syncRoot = new Object();

        /// <summary>
        /// Private constructor; it replaces the shared map with an empty one.
        /// </summary>
        COMETH_Environnement_Proche()
        {
            _map = new Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant>(0);
        }

        public static COMETH_Environnement_ProcheDuProjetCourant get_Environnement_Proche(int managedThreadId)
        {
            lock (syncRoot)
            {
                // Creates the map lazily, so the static methods work without any instance being
                // built.
                if (_map == null) _map = new Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant>(0);
                if (!_map.ContainsKey(managedThreadId)) throw new COMETH.SimulationException("L'environnement proche " + managedThreadId + " n'a pas été initialisé.Vérifiez l'appel à la méthode COMETH_PoolDeCadenceur.Add_Cadenceur().");
                return _map[managedThreadId];
            }
        }

        public static void RemoveEnvironnement_Proche()
        {
            lock (syncRoot)
            {
                if (_map != null) _map.Remove(Thread.CurrentThread.ManagedThreadId);
            }
        }

        public static void AddEnvironnementProche(COMETH_Environnement_ProcheDuProjetCourant cOMETH_Environnement_ProcheDuProjetCourant)
        {
            lock (syncRoot)
            {
                if (_map == null) _map = new Dictionary<int, COMETH_Environnement_ProcheDuProjetCourant>(0);
                // Indexer assignment, so a second add with the same Index replaces the earlier
                // object instead of throwing.
                _map[cOMETH_Environnement_ProcheDuProjetCourant.Index] = cOMETH_Environnement_ProcheDuProjetCourant;
            }
        }

        #region IObjetBase

        public int Index
        {
            get;
            set;
        }

        public string Name
        {
            get;
            set;
        }
        #endregion
    }
}
