using System.Collections.Generic;
using COMETH.Moteur;
using RT2012.Extensions;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Keeps one PostPro_RT per managed thread; a thread must add its own instance before reading
    /// it.
    /// </summary>
    internal class COMETH_Pool_PostPro_RT
    {
        static Dictionary<int, PostPro_RT> _map; // Dictionnaire contient tous les modules COMETH pour chaque thread
        static private readonly object syncRoot = new object();

        // Constructor initialises _map
        COMETH_Pool_PostPro_RT()
        {
            _map = new Dictionary<int, PostPro_RT>();
        }

        // Renvoi l'enjeu du module dans le thread courant
        public static PostPro_RT PostPro_RT
        {
            get
            {
                lock (syncRoot)// permet d'eviter que plusieurs threads accedent à la meme emplacement meme temps
                {
                    if (_map == null) _map = new Dictionary<int, PostPro_RT>();
                    // An instance added from another thread does not count, so reading before this
                    // thread adds one throws.
                    if (!_map.ContainsKey(System.Threading.Thread.CurrentThread.ManagedThreadId))
                        throw new InputDataException("Le PostPro_RT n'a pas été initialisé." +
                                                     "Appelez la fonction PostPro_RT.Add_PostPro_RT().");
                    return _map[System.Threading.Thread.CurrentThread.ManagedThreadId];
                }
            }
        }

        // Supprime un PostPro_RT dans le pool
        public static void Remove_PostPro_RT()
        {
            lock (syncRoot)
            {
                // Threads that end without calling this leave their entry in the map.
                if (_map != null) _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
            }
        }

        // Ajoute un PostPro_RT dans le pool
        public static void Add_PostPro_RT(PostPro_RT aPostProRT)
        {
            lock (syncRoot)
            {
                // Adding again on the same thread replaces the earlier instance.
                if (_map == null) _map = new Dictionary<int, PostPro_RT>();
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = aPostProRT;
            }
        }
    }
}
