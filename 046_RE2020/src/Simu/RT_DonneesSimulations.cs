/*
 * Keeps one RT_DonneesSimulations object per managed thread, so each thread running a simulation
 * reads and sets its own calculation mode and climate zone through Instance. A static dictionary
 * keyed by ManagedThreadId, guarded by one lock, holds the objects. The private constructor forces
 * all access through Instance, which creates the thread's entry on first use.
 * Remove_RT_DonneesSimulations drops only the calling thread's entry, so a later call to Instance
 * on that thread yields a fresh default object.
 */
using System.Collections.Generic;

using RE2020.Extensions.Enums;
using RE2020.Extensions;
using System.Threading;

namespace RE2020.Simu
{
    internal class RT_DonneesSimulations
    {
        private static Dictionary<int, RT_DonneesSimulations> _map;

        static object syncRoot = new object();

        private RT_DonneesSimulations()
        {
        }

        /// <summary>
        /// Accesseur Singleton
        /// </summary>
        public static RT_DonneesSimulations Instance
        {
            get
            {
                lock (syncRoot)
                {
                    if (_map == null) _map = new Dictionary<int, RT_DonneesSimulations>(0);

                    if (!_map.ContainsKey(Thread.CurrentThread.ManagedThreadId))
                    {
                        // Add_PostPro_RT takes the same lock again; this does not deadlock because
                        // a C# lock is re-entrant for the thread that already holds it.
                        Add_PostPro_RT(new RT_DonneesSimulations());
                    }

                    return _map[Thread.CurrentThread.ManagedThreadId];
                }

            }
        }

        public static void Remove_RT_DonneesSimulations()
        {
            lock (syncRoot)
            {
                if (_map != null) _map.Remove(Thread.CurrentThread.ManagedThreadId);
            }
        }


        private static void Add_PostPro_RT(RT_DonneesSimulations aRT_DonneesSimulations)
        {
            lock (syncRoot)
            {
                if (_map == null) _map = new Dictionary<int, RT_DonneesSimulations>(0);
                _map[Thread.CurrentThread.ManagedThreadId] = aRT_DonneesSimulations;
            }
        }

        #region Parametres Simulations

        /// <summary>
        /// Mode de calcul RT (FD ou TH-BCE 2020)
        /// </summary>
        public RT_Mode_de_calcul ModeDeCalcul { get; set; }

        public E_Zone_Climatique Zone_Climatique_ThBC { get; set; }

        #endregion
    }
}
