using System.Collections.Generic;

namespace COMETH.ExtensionsManager
{
    /// <summary>
    /// One engine-side extensions manager per managed thread id (RT_Facade adds it before the calculation,
    /// Facade removes it after), in the form of the other per-thread pools (cadenceur, climat, environnement proche).
    /// </summary>
    internal class COMETH_Pool_ExtensionsManager
    {
        private static Dictionary<int, ExtensionsManager> _map;
        private static object syncRoot = new object();

        /// <summary>
        /// Gets the extensions manager of the thread; a thread that never added one gets a SimulationException.
        /// </summary>
        public static ExtensionsManager get_ExtensionsManager(int managedThreadId)
        {
            lock (syncRoot)
            {
                if (_map == null || !_map.ContainsKey(managedThreadId))
                    throw new SimulationException("L'Extensions Manager " + managedThreadId + " n'a pas été initialisé." +
                                                  "Vérifiez l'appel à la méthode COMETH_Pool_ExtensionsManager.AddExtensionsManager().");
                return _map[managedThreadId];
            }
        }

        /// <summary>
        /// Removes the calling thread's extensions manager.
        /// </summary>
        public static void RemoveExtensionsManager()
        {
            lock (syncRoot)
            {
                if (_map != null)
                    _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
            }
        }

        /// <summary>
        /// Adds (or replaces) the calling thread's extensions manager.
        /// </summary>
        public static void AddExtensionsManager(ExtensionsManager aExtensionsManager)
        {
            lock (syncRoot)
            {
                if (_map == null)
                    _map = new Dictionary<int, ExtensionsManager>(0);
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = aExtensionsManager;
            }
        }
    }
}
