/*
 * Heating-mode gas thermodynamic generator that adds two temperature bounds and overrides the
 * upstream maximum temperature; Theta_Min_Am is only stored here.
 */
using RT2012.Extensions;
using COMETH.Moteur.Gen.Generateur;

namespace COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz
{
    /// <summary>
    /// Réprésentation d'un générateur thermodynamique gaz en chauffage
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage : COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste
    {
        private double m_Theta_Max_Av = 0.0;
        private double m_Theta_Min_Am = 0.0;

        #region [-- Accesseurs --]
        // Theta_Max_Av
        public double Theta_Max_Av
        {
            get { return m_Theta_Max_Av; }
            set { m_Theta_Max_Av = value; }
        }

        // Theta_Min_Am
        public double Theta_Min_Am
        {
            get { return m_Theta_Min_Am; }
            set { m_Theta_Min_Am = value; }
        }
        #endregion
        #region [-- Override de l'interface IGenerateur --]

        /// <summary>
        /// Sur-définition, valeur Theta_max_av, spécifique pour Thermodynamique gaz
        /// </summary>
        public override double Theta_max_av_IGen
        {
            get
            {
                // Type_Lim_T comes from the gas base class and defaults to Pas_de_limite; in that
                // case 100.0 is returned whatever Theta_Max_Av holds, so 55.0 gives 100.0. Any
                // other limit type returns Theta_Max_Av, which is still 0.0 if never set.
                if ( Type_Lim_T != E_Type_Lim_T.Pas_de_limite)
                    return Theta_Max_Av;
                else 
                    return 100.0;
            }
        }
        #endregion

        public COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage()
        {
        }

        ~COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage()
        {
        }
    }
}
