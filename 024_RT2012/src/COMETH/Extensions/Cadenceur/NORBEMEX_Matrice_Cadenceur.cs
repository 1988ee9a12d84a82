/*
 * Exposes a read-only two-dimensional Int32 array under the name Matrice_Cadenceur.
 */
using System;

namespace COMETH.Extensions.Cadenceur
{
    public interface NORBEMEX_Matrice_Cadenceur
    {
        Int32[,] Matrice_Cadenceur { get; }
    }
}
