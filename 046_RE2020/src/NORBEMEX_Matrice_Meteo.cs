/*
 * Exposes a read-only two-dimensional double matrix of weather data.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface NORBEMEX_Matrice_Meteo
    {
        double[,] Matrice_Meteo { get;  }
        

    }
}
