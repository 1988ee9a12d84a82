/*
 * Holds one PostPro_COMETH object per managed thread in a static dictionary keyed by
 * ManagedThreadId, with every read and write under one shared lock. A thread registers its object
 * with Add_PostPro_RT, reads it back through the PostPro_COMETH property and drops it with
 * Remove_PostPro_COMETH. Reading before registering throws InputDataException. All three static
 * members create the map when it is null, so no instance is needed.
 */
using System.Collections.Generic;

namespace RE2020.Services.PostProcessing
{
    internal class COMETH_Pool_PostPro_COMETH
    {
        static Dictionary<int, PostPro_COMETH> _map;
        static object syncRoot = new object();
        COMETH_Pool_PostPro_COMETH()
        {
            _map = new Dictionary<int, PostPro_COMETH>();
        }
        public static PostPro_COMETH PostPro_COMETH
        {
            get
            {
                lock (syncRoot)
                {
                    if (_map == null)
                    {
                        _map = new Dictionary<int, PostPro_COMETH>();
                    }

                    if (!_map.ContainsKey(System.Threading.Thread.CurrentThread.ManagedThreadId) == true)
                    {
                        throw new InputDataException("Le PostPro_COMETH n'a pas été initialisé.Appelez la fonction PostPro_RT.Add_PostPro_RT().");
                    }
                    return _map[System.Threading.Thread.CurrentThread.ManagedThreadId];
                }
            }
        }
        public static void Remove_PostPro_COMETH()
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
                }
            }
        }
        public static void Add_PostPro_RT(PostPro_COMETH aPostProCOMETH)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, PostPro_COMETH>();
                }
                // The indexer replaces an object already registered for this thread instead of
                // throwing on the duplicate key.
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = aPostProCOMETH;
            }
        }
    }
}
