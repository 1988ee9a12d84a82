namespace RE2020.Core
{
    /// <summary>
    /// Classe décrivant un générateur de type chaudière gaz dans RE2020
    /// </summary>
    internal class COMETH_Data_Generateur_ChaudiereGaz : COMETH_Data_Generateur_Combustion
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Generateur_ChaudiereGaz()
        {
            // This runs after the base constructor, so it replaces "generateur_a_combustion".
            m_Name = "generateur_chaudieregaz";
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double a_nom { get; set; }
        public double Theta_mes_nom { get; set; }
        public double a_int { get; set; }
        public double Theta_mes_int { get; set; }
    }
}
