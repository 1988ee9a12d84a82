/*
 * Cooling-mode gas thermodynamic generator that adds two temperature bounds and overrides the
 * upstream minimum temperature; Theta_Max_Am is only stored here.
 */
using RT2012.Extensions;
using COMETH.Moteur.Gen.Generateur;

namespace COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz
{
    /// <summary>
    /// Réprésentation d'un générateur thermodynamique gaz en refroidissement
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Gaz_Froid : COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste
    {
        /// <summary>
        /// Both bounds start at 0.0.
        /// </summary>
        private double m_Theta_Min_Av = 0.0;
        private double m_Theta_Max_Am = 0.0;

        #region [-- Accesseurs --]
        // Theta_Max_Am
        public double Theta_Max_Am
        {
            get { return m_Theta_Max_Am; }
            set { m_Theta_Max_Am = value; }
        }

        // Theta_Min_Av
        public double Theta_Min_Av
        {
            get { return m_Theta_Min_Av; }
            set { m_Theta_Min_Av = value; }
        }
        #endregion
        #region [-- Override de l'interface IGenerateur --]

        /// <summary>
        /// Sur-définition, valeur Theta_min_av, spécifique pour Thermodynamique gaz
        /// </summary>
        public override double Theta_min_av_IGen
        {
            get
            {
                // With the inherited Type_Lim_T at its default Pas_de_limite, 0.0 is returned
                // whatever Theta_Min_Av holds, so 7.0 gives 0.0. Any other limit type returns
                // Theta_Min_Av, which stays 0.0 if never set.
                if (Type_Lim_T != E_Type_Lim_T.Pas_de_limite)
                    return Theta_Min_Av;
                else
                    return 0.0;
            }
        }
        #endregion

        public COMETH_Data_Generateur_Thermodynamique_Gaz_Froid()
        {
        }

        ~COMETH_Data_Generateur_Thermodynamique_Gaz_Froid()
        {
        }
    }
}
