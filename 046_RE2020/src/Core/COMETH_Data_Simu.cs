/*
 * Simulation record holding a calculation Mode, with its m_Name set to "climat".
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Simu : COMETH_Data_Input_Base, NORBEMEX_Simu
    {
        public COMETH_Data_Simu()
        {
            m_Name = "climat";
        }

        public E_Mode_de_calcul Mode { get; set; }
    }
}
