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
        /// The annual calendar of the RT2012 extensions (COMETH.Extensions.Cadenceur), the same table
        /// as the RE2020 engine's: one row per hour, columns 0 Htsmd to 9 Jour_annee.
        /// </summary>
        public COMETH_Matrice_Cadenceur_Fr_Metro()
        {
            m_Matrice_Cadenceur = new COMETH.Extensions.Cadenceur.COMETH_Matrice_Cadenceur_Fr_Metro().Matrice_Cadenceur;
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
