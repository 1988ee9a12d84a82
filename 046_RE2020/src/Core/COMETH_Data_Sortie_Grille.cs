/*
 * Holds one output series, O_Qv, allocated at construction with one zero-filled value per step
 * from Cadenceur.Duree_Simul.Valeur; its setter may replace the array.
 */
using System.Runtime.ExceptionServices;

namespace RE2020.Core
{
    class COMETH_Data_Sortie_Grille : COMETH_Data_Objet_Base
    {
        private double[] m_O_Qv;

        public COMETH_Data_Sortie_Grille()
        {
            m_O_Qv = new double[this.Cadenceur.Duree_Simul.Valeur];
        }

        [GARTARADecoration.RentaRo_Property(Title = "Débit volumique", Unit = "kg/s")]
        public double[] O_Qv
        {
            get { return m_O_Qv; }
            set { m_O_Qv = value; }
        }

    }
}
