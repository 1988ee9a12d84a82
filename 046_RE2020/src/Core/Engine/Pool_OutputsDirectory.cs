/*
 * Keeps one output directory per thread in a static dictionary keyed by the managed thread id.
 * Every read and write of the map, except Get, happens under the syncRoot lock. A thread must call
 * Add before Get_Current_Directory, and may call Remove to drop its own entry. The map is created
 * lazily on first use.
 */
using System.Collections.Generic;
using System.Threading;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Pool de dossier de sortie des résultats de RE2020.exe
    /// Les dossiers de sortie sont indexés grace a l'ID du thread en cours d'éxécution
    /// </summary>
    sealed internal class Pool_OutputsDirectory
    {

        private static object syncRoot = new object();
        private static Dictionary<int, string> _map;

        /// <summary>
        /// Constructeur prive
        /// </summary>
        private Pool_OutputsDirectory()
        {
            _map = new Dictionary<int, string>(0);
        }

        /// <summary>
        /// This looks up only the calling thread's entry. A thread that never called Add gets an
        /// InputDataException, even when other threads have entries.
        /// </summary>
        internal static string Get_Current_Directory()
        {
            lock (syncRoot)
            {
                if (_map == null) { _map = new Dictionary<int, string>(0); }
                if (!_map.ContainsKey(Thread.CurrentThread.ManagedThreadId))
                {
                    throw new InputDataException("Le pool de dossier de sorties n'a pas été initialisé. Appelez la fonction Pool_OutputsDirectory.Add().");
                }
                return _map[Thread.CurrentThread.ManagedThreadId];
            }

        }
        /// <summary>
        /// This returns the shared dictionary itself without taking the lock. It returns null if
        /// Add and Get_Current_Directory have not yet been called.
        /// </summary>
        internal static Dictionary<int, string> Get()
        {
            return _map;
        }

        internal static void Remove()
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
        /// Calling Add again on the same thread overwrites the previous directory instead of
        /// throwing.
        /// </summary>
        internal static void Add(string aOutDir)
        {
            lock (syncRoot)
            {
                if (_map == null) { _map = new Dictionary<int, string>(0); }
                _map[Thread.CurrentThread.ManagedThreadId] = aOutDir;
            }
        }
    }
}
