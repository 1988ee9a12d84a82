/*
 * Loads the H1c_Macon weather matrix in the constructor by calling
 * COMETH_Matrice_Meteo_Fichier.Lire with false, and returns that array from Matrice_Meteo.
 */
namespace RE2020.Services.Meteo;

internal class COMETH_Matrice_Meteo_H1c_Macon : NORBEMEX_Matrice_Meteo
{
    private double[,] m_Matrice_Meteo;

    public double[,] Matrice_Meteo => m_Matrice_Meteo;

    public COMETH_Matrice_Meteo_H1c_Macon()
    {
        m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("H1c_Macon", false);
    }

    ~COMETH_Matrice_Meteo_H1c_Macon()
    {
        m_Matrice_Meteo = null;
    }
}
