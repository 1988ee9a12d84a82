/*
 * Holds the inertia inputs of a group as six doubles and one integer, all 0 until set.
 * COMETH_Data_Groupe exposes it through IInertie.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Inertie : COMETH_Data_Input_Base, NORBEMEX_Inertie
    {

        #region Properties

        public double Amq { get; set; }
        public double Ams { get; set; }
        public double Ama { get; set; }
        public double Cmq { get; set; }
        public double Cms { get; set; }
        public double Cma { get; set; }

        public int Nbj_seq { get; set; }

        #endregion

 
    }
}
