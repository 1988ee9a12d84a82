/*
 * Keeps one RT_DonneesSimulations per managed thread in a static dictionary keyed by
 * ManagedThreadId, guarded by a single lock. Instance creates the calling thread's entry on first
 * access and returns that same entry on later calls, so ModeDeCalcul and Zone_Climatique_ThBC set
 * on one thread are not seen on another. Remove_RT_DonneesSimulations drops the calling thread's
 * entry, and the next Instance call on that thread starts from a new object with default property
 * values.
 */
using System.Collections.Generic;
using System.Threading;

namespace RE2020.Services.Simu
{
    /// <summary>
    /// Gestion de l'unicité des données de Sortie Horaire dans le contexte multi-Thread
    /// </summary>
    internal class RT_DonneesSimulations
    {
        #region Singleton -> pour garantir l'unicité des données pour simulatin courante
        /// <summary>
        /// The dictionary is null until Instance or Add_PostPro_RT first creates it. Every read and
        /// write happens under syncRoot.
        /// </summary>
        private static Dictionary<int, RT_DonneesSimulations> _map;
        private static object syncRoot = new();

        private RT_DonneesSimulations()
        {
        }


        public static RT_DonneesSimulations Instance
        {
            get
            {
                lock (syncRoot)
                {
                    // Le premier thread crée le Singleton
                    if (_map == null)
                    {
                        _map = new Dictionary<int, RT_DonneesSimulations>();
                    }

                    // A pooled thread running a second job finds the entry left by the first job,
                    // unless Remove_RT_DonneesSimulations was called in between.
                    if (!_map.ContainsKey(Thread.CurrentThread.ManagedThreadId))
                    {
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
                if (_map != null)
                {
                    _map.Remove(Thread.CurrentThread.ManagedThreadId);
                }
            }
        }
        /// <summary>
        /// This is reached while Instance already holds syncRoot. Locks in C# are reentrant for the
        /// same thread, so the nested lock does not block.
        /// </summary>
        private static void Add_PostPro_RT(RT_DonneesSimulations aRT_DonneesSimulations)
        {
            lock (syncRoot)
            {
                // Le premier thread crée le Singleton
                if (_map == null)
                {
                    _map = new Dictionary<int, RT_DonneesSimulations>();
                }

                // The indexer overwrites any existing entry for this thread instead of throwing on
                // a duplicate key.
                _map[Thread.CurrentThread.ManagedThreadId] = aRT_DonneesSimulations;
            }
        }
        #endregion Singleton

        public RT_Mode_de_calcul ModeDeCalcul { get; set; }
        public E_Zone_Climatique Zone_Climatique_ThBC { get; set; }
    }
}
