/*
 * Holds the input data of a non-solar buffer space. Its only own value is b_et_ns, which starts at
 * 0.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Espace_Tampon_Non_Solarise : COMETH_Data_Input_Base, NORBEMEX_Data_Espace_Tampon
    {
        #region Constructor
        public COMETH_Data_Espace_Tampon_Non_Solarise()
            : base()
        {
        }
        #endregion

        #region Properties
        public double b_et_ns { get; set; }
        #endregion
    }
}
