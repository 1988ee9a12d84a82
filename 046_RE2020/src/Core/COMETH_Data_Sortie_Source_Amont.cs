using RE2020.GARTARADecoration;
using RE2020.Core;

namespace RE2020.Core
{
    /// <summary>
    /// Classe des outputs de la source amont
    /// </summary>
    internal class COMETH_Data_Sortie_Source_Amont : COMETH_Data_Objet_Base
    {


        #region Membres privées
        /// <summary>
        /// These arrays are exposed through getter-only properties and are assigned only here.
        /// Callers can write elements but cannot replace the arrays, so their length always matches
        /// the simulation length.
        /// </summary>
        private double[] m_O_Theta_Amont;
        private  double[] m_O_Waux_Am;
        #endregion
        #region Propriétés publiques

        /// <summary>
        /// Température amont du générateur gnr
        /// </summary>
        [RentaRo_Property(Title = "Température amont du générateur gnr", Unit = "°C")]
		public double[] O_Theta_Amont { get => m_O_Theta_Amont;  }


        /// <summary>
        /// Consommations électrique des auxiliaires amonts du generateur gnr
        /// </summary>
        [RentaRo_Property(Title = "Consommations électrique des auxiliaires amonts du generateur gnr", Unit = "Wh")]
		public double[] O_Waux_Am { get => m_O_Waux_Am;  }




        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_Source_Amont()
        {
            // The length is read from the base class's Cadenceur, and index t runs from 0 to NbPdt
            // - 1.
            int NbPdt = this.Cadenceur.Duree_Simul.Valeur;
            m_O_Theta_Amont = new double[NbPdt];
            m_O_Waux_Am = new double[NbPdt];

        }
    }
}
