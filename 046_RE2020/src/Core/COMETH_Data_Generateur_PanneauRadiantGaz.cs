namespace RE2020.Core
{
    /// <summary>
    /// Gas radiant panel. It keeps the combustion record name.
    /// </summary>
    internal class COMETH_Data_Generateur_PanneauRadiantGaz : COMETH_Data_Generateur_Combustion
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_PanneauRadiantGaz()
        {
        }
    }
}
