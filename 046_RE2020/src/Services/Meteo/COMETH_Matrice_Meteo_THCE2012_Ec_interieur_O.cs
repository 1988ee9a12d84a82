namespace RE2020.Services.Meteo;

/// <summary>
/// Summer (Th-E) weather matrix of zone Ec_interieur_O, in the layout of the other COMETH_Matrice_Meteo_* classes.
/// Like them it holds no data in this tree.
/// </summary>
internal class COMETH_Matrice_Meteo_THCE2012_Ec_interieur_O : NORBEMEX_Matrice_Meteo
{
    private double[,] m_Matrice_Meteo;

    public double[,] Matrice_Meteo => m_Matrice_Meteo;
}
