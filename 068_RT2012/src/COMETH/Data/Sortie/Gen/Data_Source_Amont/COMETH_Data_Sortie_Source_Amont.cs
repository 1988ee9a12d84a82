/*
 * Exposes two hourly outputs of a generator's upstream source, its temperature and its auxiliary
 * electricity use. Both are read-only properties over private arrays, with getters only, so
 * callers cannot replace the arrays.
 */
using RentaRo;

namespace COMETH.Data.Sortie.Gen.Data_Source_Amont
{
    public class COMETH_Data_Sortie_Source_Amont : COMETH_Data_Objet_Base
    {
        private double[] m_O_Theta_Amont;
        private double[] m_O_Waux_Am;
        #region Constructeur


        public COMETH_Data_Sortie_Source_Amont()
        {

        }
        #endregion

        [RentaRo_PropertyAttribute(Title = "Température amont du générateur gnr", Unit = "°C")]
        public double[] O_Theta_Amont
        {
            get { return m_O_Theta_Amont; }
        }
        [RentaRo_PropertyAttribute(Title = "Consommations électrique des auxiliaires amonts du generateur gnr", Unit = "Wh")]
        public double[] O_Waux_Am
        {
            get { return m_O_Waux_Am; }
        }
    }
}
