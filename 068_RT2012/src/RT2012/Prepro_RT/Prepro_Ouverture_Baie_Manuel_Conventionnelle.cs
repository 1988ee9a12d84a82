/*
 * Holds fixed temperature parameters for conventional manual window opening and exposes them
 * through accessor methods. Two values are scalars; the other four are three-entry arrays read by
 * index.
 */
using System.Runtime;
using RT2012.Entree;

namespace RT2012.Prepro_RT
{
    class Prepro_Ouverture_Baie_Manuel_Conventionnelle
    {
        private double m_Delta_Theta_op_1 = 3;
        private double m_Delta_Theta_op_2 = 1;
        /// <summary>
        /// Each array has three entries, indexed 0 to 2.
        /// </summary>
        private double[] m_Theta_op_base = new double[] {22.0,24.0,24.0};
        private double[] m_Delta_Theta = new double[] { -6.0 ,-6.0 ,-6.0 };
        private double[] m_Theta_ei_seuil_bas = new double[] {8.0, 10.0, 10.0};
        private double[] m_Theta_ei_seuil_haut = new double[] {16.0, 18.0, 18.0};

        internal Prepro_Ouverture_Baie_Manuel_Conventionnelle()
        {
        }

        /// <summary>
        /// Empty finalizer.
        /// </summary>
        ~Prepro_Ouverture_Baie_Manuel_Conventionnelle()
        {
        }

        internal double Delta_Theta_op_1()
        {
            return m_Delta_Theta_op_1;
        }
        internal double Delta_Theta_op_2()
        {
            return m_Delta_Theta_op_2;
        }
        /// <summary>
        /// Valid indices are 0 to 2; any other index throws IndexOutOfRangeException.
        /// </summary>
        internal double Theta_op_base(int i)
        {
            return m_Theta_op_base[i];
        }
        internal double Delta_Theta(int i)
        {
            return m_Delta_Theta[i];
        }
        internal double Theta_ei_seuil_bas(int i)
        {
            return m_Theta_ei_seuil_bas[i];
        }
        internal double Theta_ei_seuil_haut(int i)
        {
            return m_Theta_ei_seuil_haut[i];
        }
    }
}
