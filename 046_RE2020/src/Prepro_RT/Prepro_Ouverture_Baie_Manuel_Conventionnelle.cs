/*
 * Holds fixed conventional constants for manual window opening and exposes them through internal
 * accessor methods. Each of the four arrays has three entries, so the index passed to the
 * accessors must be 0, 1 or 2; any other index throws IndexOutOfRangeException. No member of the
 * class changes the values after construction, and the finalizer does nothing.
 */
using RE2020.Extensions;

namespace RE2020.Prepro_RT
{
    class Prepro_Ouverture_Baie_Manuel_Conventionnelle
    {
       

        //Constantes
        //Prise en compte ouverture manuelle simple
        private double             m_Delta_Theta_op_1 = 2.0;
        private double             m_Delta_Theta_op_2 = 1.0;
        private double[]           m_Theta_op_base = new double [3]{22.0 , 22.0, 24.0} ;
        private double[]           m_Delta_Theta = new double [3]{-3.0 , -3.0 , -3.0};
        private double[]           m_Theta_ei_seuil_bas = new double [3]{ 10.0 , 10.0 , 10.0};
        private double[]           m_Theta_ei_seuil_haut = new double [3]{18.0 , 18.0 , 18.0};

        internal Prepro_Ouverture_Baie_Manuel_Conventionnelle()
        {
        }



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
        /// Returns the entry at index i. Indices 0 and 1 give 22.0 and index 2 gives 24.0, while
        /// the other three arrays hold the same value at every index.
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
