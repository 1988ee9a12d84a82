/*
 * Maps each managed thread id to an ObjectFactory in a static dictionary behind one lock.
 * AddExtensionsManager and RemoveExtensionsManager act on the calling thread's id, while
 * get_ExtensionsManager takes the id as an argument, so a factory must be added on a thread before
 * that thread's id can be looked up.
 */
using RE2020.Core.Exceptions;

using System.Collections.Generic;
namespace RE2020.Core
{
    /// <summary>
    /// Classe COMETH_Pool_ObjectFactory.
    /// </summary>
    internal class COMETH_Pool_ObjectFactory
    {
        #region Propriétés

        /// <summary>
        /// Created lazily on the first add or lookup, starting with capacity 0.
        /// </summary>
        private static Dictionary<int, ObjectFactory> _map;
        #endregion
        /// <summary>
        /// The synchronize root
        /// </summary>
        private static object syncRoot = new object();
        #region Methode
        /// <summary>
        /// Gets the extensions manager.
        /// </summary>
        /// <returns>ObjectFactory.</returns>
        /// <exception cref="RE2020.Core.Exceptions.SimulationException"></exception>
        public static ObjectFactory get_ExtensionsManager(int managedThreadId)
        {
            // Dictionary is not thread-safe, so every read and write, including the lazy creation,
            // goes through syncRoot.
            lock (syncRoot)
            {
                if (_map == null)
                    _map = new Dictionary<int, ObjectFactory>(0);
                // An id with no registered factory, never added or already removed, ends here with
                // SimulationException rather than a null return.
                if (!_map.ContainsKey(managedThreadId))
                    throw new SimulationException("L'Extensions Manager " + managedThreadId + " n'a pas été initialisé." +
                                                               "Vérifiez l'appel à la méthode ExtensionsManager.Add_ExtensionsManager().");
                return _map[managedThreadId];
            }
        }
        /// <summary>
        /// Removes the extensions manager.
        /// </summary>
        public static void RemoveExtensionsManager()
        {
            lock (syncRoot)
            {
                // Removing an absent id has no effect, so a second call or a call with no prior
                // add does not throw.
                if (_map != null)
                    _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
            }
        }

        /// <summary>
        /// Adds the extensions manager.
        /// </summary>
        /// <param name="_ExtensionsManager">The extensions manager.</param>
        public static void AddExtensionsManager(ObjectFactory _ExtensionsManager)
        { 
            lock (syncRoot)
            {
                if (_map == null)
                    _map = new Dictionary<int, ObjectFactory>(0);
                // Indexer assignment replaces any factory already stored for this thread instead
                // of throwing as Dictionary.Add would.
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = _ExtensionsManager;
            }
        }
        
        #endregion

    }
}
