/*
 * Maps each thread's managed id to an output directory path in a static dictionary. Add, Remove
 * and Get_Current_Directory are all keyed by the calling thread and run under one static lock. A
 * thread must call Add before Get_Current_Directory, which otherwise throws InputDataException.
 * Calling Add again on the same thread overwrites the previous path.
 */
using COMETH.Moteur.Eex.Meteo;
using RT2012.Extensions;
using System;
using System.Collections.Generic;
using System.Threading;

namespace COMETH.Moteur.Eex.Meteo
{
    /// <summary>
    /// Singleton
    /// Accesseur des répertoire de sortie par thread
    /// </summary>
    internal sealed class Pool_OutputsDirectory
    {
        private static Dictionary<int, string> _map;
        private static object syncRoot = new Object();

        Pool_OutputsDirectory()
        {
            _map = new Dictionary<int, string>(0);
        }

        internal static string Get_Current_Directory()
        {
            lock (syncRoot)
            {
                if (_map == null) _map = new Dictionary<int, string>(0);
                if (!_map.ContainsKey(Thread.CurrentThread.ManagedThreadId)) throw new InputDataException("Le pool de dossier de sorties n'a pas été initialisé. Appelez la fonction Pool_OutputsDirectory.Add().");
                return _map[Thread.CurrentThread.ManagedThreadId];
            }
        }

        /// <summary>
        /// Returns the shared dictionary itself rather than a copy; it stays null until Add,
        /// Get_Current_Directory or the constructor creates it.
        /// </summary>
        internal static Dictionary<int, string> Get()
        {
            return _map;
        }

        internal static void Remove()
        {
            lock (syncRoot)
            {
                // Removing a thread id that has no entry does nothing.
                if (_map != null) _map.Remove(Thread.CurrentThread.ManagedThreadId);
            }
        }

        internal static void Add(string aOutDir)
        {
            lock (syncRoot)
            {
                if (_map == null) _map = new Dictionary<int, string>(0);
                _map[Thread.CurrentThread.ManagedThreadId] = aOutDir;
            }
        }
    }
}
