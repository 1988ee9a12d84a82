namespace RE2020.Core
{
    /// <summary>
    /// Gas radiator. It keeps the combustion record name.
    /// </summary>
    internal class COMETH_Data_Generateur_RadiateurGaz : COMETH_Data_Generateur_Combustion
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_RadiateurGaz()
        {
        }
    }
}
