/*
 * Loads the H3_Marignane weather matrix in the constructor by calling
 * COMETH_Matrice_Meteo_Fichier.Lire with false, and returns that same array from Matrice_Meteo.
 */
namespace RE2020.Services.Meteo;

internal class COMETH_Matrice_Meteo_H3_Marignane : NORBEMEX_Matrice_Meteo
{
    private double[,] m_Matrice_Meteo;

    public double[,] Matrice_Meteo => m_Matrice_Meteo;

    public COMETH_Matrice_Meteo_H3_Marignane()
    {
        m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("H3_Marignane", false);
    }

    ~COMETH_Matrice_Meteo_H3_Marignane()
    {
        m_Matrice_Meteo = null;
    }
}
