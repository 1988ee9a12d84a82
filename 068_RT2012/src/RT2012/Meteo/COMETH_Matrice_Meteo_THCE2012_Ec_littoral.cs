using RT2012.Extensions;

namespace RT2012.Meteo
{
    /// <summary>
    /// Th-E summer sequence of the department group Ec_littoral, in the form of
    /// COMETH_Matrice_Meteo_THCE2012_Eb_littoral: 672 hours (28 days) of 11 columns, from the file
    /// THCE2012_Ec_littoral.txt.gz (see COMETH_Matrice_Meteo_Fichier).
    /// </summary>
    class COMETH_Matrice_Meteo_THCE2012_Ec_littoral : NORBEMEX_Matrice_Meteo
    {
        private double[,] m_Matrice_Meteo;
        public double[,] Matrice_Meteo
        {
            get
            {
                return m_Matrice_Meteo;
            }
        }
        //------------------------------------------
        public COMETH_Matrice_Meteo_THCE2012_Ec_littoral()
        {
            m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("THCE2012_Ec_littoral", 672, 11);
        }
        //------------------------------------------
        ~COMETH_Matrice_Meteo_THCE2012_Ec_littoral()
        {
            m_Matrice_Meteo = null;
        }
        //------------------------------------------
    }
}
