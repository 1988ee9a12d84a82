using System.Collections.Generic;
using COMETH.Moteur;
using RT2012.Extensions;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Keeps one PostPro_COMETH per managed thread, keyed by the thread ID.
    /// </summary>
    internal class COMETH_Pool_PostPro_COMETH
    {
        static Dictionary<int, PostPro_COMETH> _map; // Dictionnaire contient tous les modules COMETH pour chaque thread
        static private readonly object syncRoot = new object();

        // Constructor initialises _map
        COMETH_Pool_PostPro_COMETH()
        {
            _map = new Dictionary<int, PostPro_COMETH>();
        }

        // Renvoi l'enjeu du module dans le thread courant
        public static PostPro_COMETH PostPro_COMETH
        {
            // The lock also covers the lazy creation of the map, because the static fields are
            // only set up here and never by the private constructor.
            get
            {
                lock (syncRoot)// permet d'eviter que plusieurs threads accedent à la meme emplacement meme temps
                {
                    if (_map == null) _map = new Dictionary<int, PostPro_COMETH>();
                    // Reading before Add_PostPro_RT on this same thread throws; values registered
                    // from another thread are never visible here.
                    if (!_map.ContainsKey(System.Threading.Thread.CurrentThread.ManagedThreadId))
                        throw new InputDataException("Le PostPro_COMETH n'a pas été initialisé." +
                                                     "Appelez la fonction PostPro_RT.Add_PostPro_RT().");
                    return _map[System.Threading.Thread.CurrentThread.ManagedThreadId];
                }
            }
        }

        // Supprime un PostPro_COMETH dans le pool
        public static void Remove_PostPro_COMETH()
        {
            lock (syncRoot)
            {
                if (_map != null) _map.Remove(System.Threading.Thread.CurrentThread.ManagedThreadId);
            }
        }

        // Ajoute un PostPro_COMETH dans le pool
        public static void Add_PostPro_RT(PostPro_COMETH aPostProCOMETH)
        {
            // Adding again on the same thread replaces the earlier instance rather than throwing.
            lock (syncRoot)
            {
                if (_map == null) _map = new Dictionary<int, PostPro_COMETH>();
                _map[System.Threading.Thread.CurrentThread.ManagedThreadId] = aPostProCOMETH;
            }
        }
    }
}
