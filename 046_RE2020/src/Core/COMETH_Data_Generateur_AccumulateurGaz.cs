/*
 * AccumulateurGaz generator that keeps every combustion field as is. Its empty constructor leaves
 * m_Name at the combustion default "generateur_a_combustion".
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_AccumulateurGaz : COMETH_Data_Generateur_Combustion
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_AccumulateurGaz()
        {
        }
    }
}
