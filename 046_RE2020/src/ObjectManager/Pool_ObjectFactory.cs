using System.Collections.Generic;
namespace RE2020.ObjectManager ;

    /// <summary>
    /// Gives each managed thread its own ObjectFactory. Every access to _map happens under
    /// syncRoot.
    /// </summary>
    internal class Pool_ObjectFactory
    {
        #region Private Members
        /// <summary>
        /// One ObjectFactory per managed thread, keyed by the thread id.
        /// </summary>
        static Dictionary<int, ObjectFactory> _map ;
        private static object syncRoot = new object();
        #endregion

        #region Constructeur
        /// <summary>
        /// Initialises the per-thread map.
        /// </summary>
        Pool_ObjectFactory()
        {
            _map = new Dictionary<int, ObjectFactory>();
        }
        #endregion

        /// <summary>
        /// Returns the ObjectFactory of the current thread, creating it when needed.
        /// </summary>
        public static ObjectFactory ExtensionsManager
        {
            get
            {
                lock (syncRoot)
                {
                    // Created lazily here, so the map exists without an instance ever being
                    // constructed.
                    if (_map == null)
                        _map = new Dictionary<int, ObjectFactory>();

                    // Thread ids can be reused after a thread ends. Unless RemoveExtensionsManager
                    // is called, a new thread can receive the previous thread's factory.
                    if (!_map.ContainsKey(System.Threading.Thread.CurrentThread.ManagedThreadId))
                    {
                        AddExtensionsManager(new ObjectFactory());
                    }

                    return _map[System.Threading.Thread.CurrentThread.ManagedThreadId];
                }
            }
        }

        /// <summary>
        /// Removes the entry of the current thread from the per-thread cache.
        /// </summary>
        public static void RemoveExtensionsManager()
        {
            lock (syncRoot)
            {
                if (_map != null)
                    _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
            }
        }
        private static void AddExtensionsManager(ObjectFactory Pool_ExtensionsManager)
        {
            // Taking the lock again from the getter is allowed because Monitor locks are
            // re-entrant.
            lock (syncRoot)
            {
                if (_map == null)
                    _map = new Dictionary<int, ObjectFactory>();
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = Pool_ExtensionsManager ;
            }
        }
    }
