/*
 * Exposes a two-dimensional double array, Matrice_Meteo, without a setter; only the reference is
 * fixed, and its cells stay writable.
 */
namespace RE2020.Extensions
{
    public interface NORBEMEX_Matrice_Meteo
    {
        double[,] Matrice_Meteo { get; }
    }
}
