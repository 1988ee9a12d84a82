/*
 * Reads the Nice station year into an array during construction, so creating the object performs
 * the file load and any failure surfaces there.
 */
using RT2012.Extensions;

namespace RT2012.Meteo
{
    class COMETH_Matrice_Meteo_THC2012_6088001_Nice : NORBEMEX_Matrice_Meteo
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
        // The year of the station, 8760 hours: file H3_Nice.txt.gz (see COMETH_Matrice_Meteo_Fichier).
        public COMETH_Matrice_Meteo_THC2012_6088001_Nice()
        {
            m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("H3_Nice", 8760, 10);
        }
        //------------------------------------------
        ~COMETH_Matrice_Meteo_THC2012_6088001_Nice()
        {
            // Clearing the field only happens after the object is unreachable; it does not affect
            // arrays callers obtained earlier.
            m_Matrice_Meteo = null;
        }
        //------------------------------------------    
    }
}
