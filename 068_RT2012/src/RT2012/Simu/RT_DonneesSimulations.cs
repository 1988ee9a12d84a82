using System.Collections.Generic;
using System.Threading;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Typologie;

namespace RT2012.Simu
{
    /// <summary>
    /// Classes comportant les données de simulations pour le RT
    /// </summary>
    internal class RT_DonneesSimulations
    {
        /// <summary>
        /// Dictionnaire des données de simulations par thread
        /// </summary>
        private static Dictionary<int, RT_DonneesSimulations> _map;

        /// <summary>
        /// Constructeur
        /// </summary>
        private RT_DonneesSimulations()
        {
        }

        /// <summary>
        /// Syncroot
        /// </summary>
        private static object syncRoot = new object();

        /// <summary>
        /// Retourne l'instance de RT_DonneesSimulations du thread courant
        /// </summary>
        public static RT_DonneesSimulations Instance
        {
            // There is one instance per managed thread id; a thread that calls this for the first
            // time gets a fresh instance with default settings.
            get
            {
                // Add_PostPro_RT takes the same lock again; this works because lock is re-entrant
                // on the same thread.
                lock (syncRoot)
                {
                    if (_map == null)
                        _map = new Dictionary<int, RT_DonneesSimulations>(0);

                    if (!_map.ContainsKey(Thread.CurrentThread.ManagedThreadId))
                    {
                        Add_PostPro_RT(new RT_DonneesSimulations());
                    }
                    // The entry stays until Remove_RT_DonneesSimulations is called from the same
                    // thread; a thread id reused later gets back the previous settings.
                    return _map[Thread.CurrentThread.ManagedThreadId];
                }
            }
        }

        /// <summary>
        /// Supprimer les données de simulations de la liste
        /// </summary>
        public static void Remove_RT_DonneesSimulations()
        {
            // Only the calling thread's entry is removed, so another thread cannot clear these
            // settings.
            lock (syncRoot)
            {
                if (_map != null)
                    _map.Remove(Thread.CurrentThread.ManagedThreadId);
            }
        }

        /// <summary>
        /// Ajouter une instance de RT_DonneesSimulations
        /// </summary>
        /// <param name="aRT_DonneesSimulations"></param>
        private static void Add_PostPro_RT(RT_DonneesSimulations aRT_DonneesSimulations)
        {
            lock (syncRoot)
            {
                if (_map == null)
                    _map = new Dictionary<int, RT_DonneesSimulations>(0);
                // The indexer replaces any existing entry for this thread instead of throwing on a
                // duplicate key.
                _map[Thread.CurrentThread.ManagedThreadId] = aRT_DonneesSimulations;
            }
        }

        /// <summary>
        /// Accesseur du mode de calcul
        /// </summary>
        public RT_Mode_de_calcul ModeDeCalcul
        { get; set; }

        /// <summary>
        /// Accesseur de la Zone climatique de référence pour ThBC
        /// </summary>
        public E_Zone_Climatique Zone_Climatique_ThBC
        { get; set; }

    }
}
