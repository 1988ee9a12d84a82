/*
 * Keeps a separate PostPro_RT object for each managed thread in a static dictionary keyed by
 * ManagedThreadId, guarded by one lock. Each thread must call Add_PostPro_RT before reading the
 * PostPro_RT property, or the getter throws InputDataException. Remove_PostPro_RT deletes only the
 * calling thread's entry. The map is created on demand whenever it is null.
 */
using System.Collections.Generic;

namespace RE2020.Services.PostProcessing
{
    internal class COMETH_Pool_PostPro_RT
    {
        static Dictionary<int, PostPro_RT> _map;
        static object syncRoot = new object();
        COMETH_Pool_PostPro_RT()
        {
            _map = new Dictionary<int, PostPro_RT>();
        }
        public static PostPro_RT PostPro_RT
        {
            get
            {
                lock (syncRoot)
                {
                    if (_map == null)
                    {
                        _map = new Dictionary<int, PostPro_RT>();
                    }

                    // The key check and the read happen inside the same lock, so no other thread's
                    // add or remove can change the map between them.
                    if (!_map.ContainsKey(System.Threading.Thread.CurrentThread.ManagedThreadId) == true)
                    {
                        throw new InputDataException("Le PostPro_RT n'a pas été initialisé.Appelez la fonction PostPro_RT.Add_PostPro_RT().");
                    }
                    return _map[System.Threading.Thread.CurrentThread.ManagedThreadId];
                }
            }
        }
        public static void Remove_PostPro_RT()
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
                }
            }
        }
        public static void Add_PostPro_RT(PostPro_RT aPostProRT)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, PostPro_RT>();
                }
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = aPostProRT;
            }
        }
    }
}
