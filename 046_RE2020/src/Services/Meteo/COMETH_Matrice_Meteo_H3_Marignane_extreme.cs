/*
 * Loads the H3_Marignane matrix in the constructor by calling COMETH_Matrice_Meteo_Fichier.Lire
 * with the flag set to true, and exposes the loaded array through Matrice_Meteo.
 */
namespace RE2020.Services.Meteo;

internal class COMETH_Matrice_Meteo_H3_Marignane_extreme : NORBEMEX_Matrice_Meteo
{
    private double[,] m_Matrice_Meteo;

    public double[,] Matrice_Meteo => m_Matrice_Meteo;

    public COMETH_Matrice_Meteo_H3_Marignane_extreme()
    {
        m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("H3_Marignane", true);
    }

    ~COMETH_Matrice_Meteo_H3_Marignane_extreme()
    {
        m_Matrice_Meteo = null;
    }
}
