using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// TubeRadintGaz
    /// </summary>
    internal class COMETH_Data_Generateur_TubeRadiantGaz : COMETH_Data_Generateur_Combustion
    {
        /// <summary>
        /// ctor by default
        /// </summary>
        public COMETH_Data_Generateur_TubeRadiantGaz()
        {
        }
    }
}
