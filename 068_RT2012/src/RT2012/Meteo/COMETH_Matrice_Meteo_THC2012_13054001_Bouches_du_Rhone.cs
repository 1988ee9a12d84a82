/*
 * Loads one weather-station matrix when the object is built and hands that same array to every
 * caller of Matrice_Meteo; nothing reassigns it until finalization.
 */
using RT2012.Extensions;

namespace RT2012.Meteo
{
    class COMETH_Matrice_Meteo_THC2012_13054001_Bouches_du_Rhone : NORBEMEX_Matrice_Meteo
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
        // The year of the station, 8760 hours: file H3_Marignane.txt.gz (see COMETH_Matrice_Meteo_Fichier).
        public COMETH_Matrice_Meteo_THC2012_13054001_Bouches_du_Rhone()
        {
            // The second argument 8760 is 365 days × 24 hours; if Lire throws, construction fails
            // and no instance exists.
            m_Matrice_Meteo = COMETH_Matrice_Meteo_Fichier.Lire("H3_Marignane", 8760, 10);
        }
        //------------------------------------------
        ~COMETH_Matrice_Meteo_THC2012_13054001_Bouches_du_Rhone()
        {
            m_Matrice_Meteo = null;
        }
        //------------------------------------------    
    }
}
