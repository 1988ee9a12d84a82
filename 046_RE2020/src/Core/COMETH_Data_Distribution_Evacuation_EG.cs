/*
 * Carries four lengths, a nominal power and an optional exchanger link for one evacuation
 * distribution. All are auto-properties that store values and compute none, with the numbers
 * starting at 0.
 */
namespace RE2020.Core
{
    using RE2020.Core.Engine;


    internal class COMETH_Data_Distribution_Evacuation_EG : COMETH_Data_Input_Base
    {
        public double L_evac_vc
        {
            get;
            set;
        }

        public double L_evac_vnc
        {
            get;
            set;
        }

        public double L_aval_vc
        {
            get;
            set;
        }

        public double L_aval_vnc
        {
            get;
            set;
        }

        public double P_relevage_nominale
        {
            get;
            set;
        }

        /// <summary>
        /// Null by default, so readers must check it before use.
        /// </summary>
        public COMETH_Data_Echangeur_EG Echangeur
        {
            get;
            set;
        } = null;
    }
}
