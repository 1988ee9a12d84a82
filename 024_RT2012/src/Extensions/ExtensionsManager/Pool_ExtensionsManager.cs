/*
 * Keeps one ExtensionsManager per managed thread in a static dictionary keyed by thread id,
 * guarded by a single lock. The ExtensionsManager getter creates the current thread's instance on
 * first access and returns the same one afterwards. RemoveExtensionsManager discards that
 * instance, so the next access on the same thread builds a fresh one.
 */
using System;
using System.Collections.Generic;

namespace RT2012.Extensions.ExtensionsManager
{
    internal class Pool_ExtensionsManager
    {
        private static object syncRoot = new Object();
        private static Dictionary<int, ExtensionsManager> _map;

        private Pool_ExtensionsManager()
        {
            _map = new Dictionary<int, ExtensionsManager>();
        }

        public static ExtensionsManager ExtensionsManager
        {
            get
            {
                // AddExtensionsManager takes this same lock again while it is held; C# locks are
                // reentrant for the owning thread, so this nesting does not deadlock.
                lock (syncRoot)
                {
                    if (_map == null)
                    {
                        _map = new Dictionary<int, ExtensionsManager>();
                    }

                    if (!_map.ContainsKey(System.Threading.Thread.CurrentThread.ManagedThreadId))
                    {
                        AddExtensionsManager(new ExtensionsManager());
                    }
                    return _map[System.Threading.Thread.CurrentThread.ManagedThreadId];
                }
            }
        }

        public static void RemoveExtensionsManager()
        {
            lock (syncRoot)
            {
                if (_map != null)
                    _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
            }
        }

        private static void AddExtensionsManager(ExtensionsManager Pool_ExtensionsManager)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, ExtensionsManager>();
                }

                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = Pool_ExtensionsManager;
            }
        }
    }
}
