using System;
using COMETH.Moteur.Constantes;

namespace COMETH.Moteur.Cadenceur
{
    /// <summary>
    /// Supplies the annual calendar matrix. The scheduler copies it whole or reads columns 2 to 9
    /// by hour of the year.
    /// </summary>
    class COMETH_Matrice_Cadenceur_Fr_Metro : NORBEMEX_Matrice_Cadenceur
    {
        /// <summary>
        /// Retourne le tableau de travail du cadenceur
        /// </summary>
        /// <returns></returns>
        private Int32[,] m_Matrice_Cadenceur;
        public Int32[,] Matrice_Cadenceur
        {
            get
            {
                return m_Matrice_Cadenceur;
            }
        }

        /// <summary>
        /// Destructeur de la classe COMETH_Matrice_Cadenceur_Fr_Metro
        /// </summary>
        ~COMETH_Matrice_Cadenceur_Fr_Metro()
        {
            m_Matrice_Cadenceur = null;
        }
    }
}
