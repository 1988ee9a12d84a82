// Brought from 046_RE2020 (Core/Engine/COMETH_PoolDeCadenceur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
#region Using_directives
using System.Collections.Generic;
using System.Threading;
#endregion

namespace COMETH
{
    /// <summary>
    /// Process-wide registry of timers held in static fields. Every access takes the same lock, so
    /// adds, lookups and removals are serialised across threads.
    /// </summary>
    public class COMETH_PoolDeCadenceur
    {
        #region Fields

        private static object syncRoot = new object();
       

        private static Dictionary<int, COMETH_CadenceurDuProjetCourant> _map;
        #endregion

        #region Public static methods

        public static COMETH_CadenceurDuProjetCourant get_Cadenceur(int managedThreadId)
        {
            lock (syncRoot)
            {
                // Lookup uses the number passed in, while AddCadenceur stores under the timer's
                // Index. A timer is therefore found only when its Index equals the managed thread
                // id used to look it up.
                if (!_map.ContainsKey(managedThreadId))
                {
                    throw new SimulationException("Le cadenceur " + managedThreadId + " n'a pas été initialisé." +
                                                  "Vérifiez l'appel é la méthode COMETH_PoolDeCadenceur.Add_Cadenceur().");
                }

                return _map[managedThreadId];
            }
        }

        public static void RemoveCadenceur()
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    // Removing a key that is absent does nothing.
                    _map.Remove(Thread.CurrentThread.ManagedThreadId);
                }
            }
        }

        public static void RemoveCadenceur(int managedThreadId)
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    _map.Remove(managedThreadId);
                }
            }
        }

        public static void AddCadenceur(COMETH_CadenceurDuProjetCourant COMETH_CadenceurDuProjetCourant)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, COMETH_CadenceurDuProjetCourant>();
                }

                // Indexer assignment replaces an earlier timer with the same Index instead of
                // throwing.
                _map[COMETH_CadenceurDuProjetCourant.Index] = COMETH_CadenceurDuProjetCourant;
            }
        }


        #endregion

        #region Public properties

        public bool IsEtudeSensibilite
        {
            get;
            set;
        }

        #endregion


    }
}
