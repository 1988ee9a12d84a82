using RT2012.Extensions;

namespace RT2012.Meteo
{
    /// <summary>
    /// Th-E summer sequence of the department group Ed_littoral_E, in the form of
    /// COMETH_Matrice_Meteo_THCE2012_Eb_littoral: 672 hours (28 days) of 11 columns, from the file
    /// THCE2012_Ed_littoral_E.txt.gz (see COMETH_Matrice_Meteo_Fichier).
    /// </summary>
    class COMETH_Matrice_Meteo_THCE2012_Ed_littoral_E : NORBEMEX_Matrice_Meteo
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
        public COMETH_Matrice_Meteo_THCE2012_Ed_littoral_E()
        {
            m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("THCE2012_Ed_littoral_E", 672, 11);
        }
        //------------------------------------------
        ~COMETH_Matrice_Meteo_THCE2012_Ed_littoral_E()
        {
            m_Matrice_Meteo = null;
        }
        //------------------------------------------
    }
}
