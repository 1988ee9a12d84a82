/*
 * Unlike the other matrix classes, this one declares no constructor and never assigns
 * m_Matrice_Meteo, so Matrice_Meteo returns null.
 */
namespace RE2020.Services.Meteo;

internal class COMETH_Matrice_Meteo_THC2012_13054001_Bouches_du_Rhone : NORBEMEX_Matrice_Meteo
{
    private double[,] m_Matrice_Meteo;

    public double[,] Matrice_Meteo => m_Matrice_Meteo;

    ~COMETH_Matrice_Meteo_THC2012_13054001_Bouches_du_Rhone()
    {
        m_Matrice_Meteo = null;
    }
}
