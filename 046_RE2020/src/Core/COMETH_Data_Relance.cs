/*
 * Relance input record holding the heating and cooling programme types with the Theta_iich and
 * Theta_iifr values. Its empty constructor sets no name.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Relance : COMETH_Data_Input_Base, NORBEMEX_Relance
    {
        // Public
        public COMETH_Data_Relance()
        {
        }

        // Public
        public RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }
        public RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }
        public double Theta_iich { get; set; }
        public double Theta_iifr { get; set; }
    }
}
