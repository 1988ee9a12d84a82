// Brought from 046_RE2020 (Core/Engine/COMETH_ClimatDuProjetCourant.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading;
using COMETH.Moteur.Eex.Meteo.Climat;

namespace COMETH
{
    /// <summary>
    /// A static, lock-guarded registry of climates keyed by an int. AddClimat stores under Index,
    /// get_Climat looks up the given id, and RemoveClimat removes by the current thread id, so
    /// removal only matches when Index equals that thread id.
    /// </summary>
    public class COMETH_PoolDeClimat : IObjetBase
    {
        private static COMETH_PoolDeClimat pool;
        private static Dictionary<int, COMETH_ClimatDuProjetCourant> _map;

        private static object syncRoot = new object();

        /// <summary>
        /// This is the only constructor path that creates _map besides AddClimat. Until one of them
        /// runs, _map is null.
        /// </summary>
        private COMETH_PoolDeClimat()
        {
            _map = new Dictionary<int, COMETH_ClimatDuProjetCourant>(0);
        }

        /// <summary>
        /// Throws SimulationException when no climate was added under that id.
        /// </summary>
        public static COMETH_ClimatDuProjetCourant get_Climat(int managedThreadId)
        {
            lock (syncRoot)
            {
                if (!_map.ContainsKey(managedThreadId))
                {
                    throw new SimulationException("Le climat " + managedThreadId.ToString() + " n'a pas été initialisé." +
                        "Vérifiez l'appel é la méthode COMETH_PoolDeCadenceur.Add_Cadenceur().");
                }
                return _map[managedThreadId];
            }
        }

        public static void RemoveClimat()
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    _map.Remove(Thread.CurrentThread.ManagedThreadId);
                }
            }
        }

        /// <summary>
        /// Creates the map on first use, and replaces any climate already stored under the same
        /// Index.
        /// </summary>
        public static void AddClimat(COMETH_ClimatDuProjetCourant aCOMETH_ClimatDuProjetCourant)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, COMETH_ClimatDuProjetCourant>(0);
                }
                _map[aCOMETH_ClimatDuProjetCourant.Index] = aCOMETH_ClimatDuProjetCourant;
            }
        }

        public int Index { get; set; }
        public string Name { get; set; }
    }

}
