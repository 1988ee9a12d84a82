/*
 * ChauffeEauGaz generator with no fields of its own. Its m_Name stays "generateur_a_combustion"
 * from the base constructor.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_ChauffeEauGaz : COMETH_Data_Generateur_Combustion
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_ChauffeEauGaz()
        {
        }
    }
}
