/*
 * Input data object named "bati_ori" that holds two settable double arrays, Alpha and Beta, which
 * start null.
 */
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Bati_Ori : COMETH_Data_Input_Base, NORBEMEX_Bati_Ori
    {
        public COMETH_Data_Bati_Ori()
        {
            m_Name = "bati_ori";
        }

        public double[] Alpha  { get; set;}
        public double[] Beta { get; set; }
    }
}
