/*
 * Exposes a read-only two-dimensional integer matrix, Matrice_Cadenceur.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface NORBEMEX_Matrice_Cadenceur
    {
        int[,] Matrice_Cadenceur { get; }
    }
}
