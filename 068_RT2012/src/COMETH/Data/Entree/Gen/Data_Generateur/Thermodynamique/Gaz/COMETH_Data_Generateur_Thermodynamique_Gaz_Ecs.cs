/*
 * Domestic hot water variant of the gas single-service generator that only adds two temperature
 * fields, both 0.0 by default, with plain get and set. Unlike the heating and cooling variants it
 * overrides neither Theta_max_av_IGen nor Theta_min_av_IGen, so the inherited behaviour applies.
 */
namespace COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz
{
    /// <summary>
    /// Réprésentation d'un générateur thermodynamique gaz en ECS
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs : COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste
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

        public COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs()
        {
        }

        ~COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs()
        {
        }
    }
}
