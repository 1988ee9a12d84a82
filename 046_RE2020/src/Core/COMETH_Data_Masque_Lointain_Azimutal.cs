/*
 * Mask input item holding Id_Ori, a vegetation flag with start and end values, and the Az and
 * Gamma arrays. It shares the name "masque" with the horizontal mask, so Equals_Instance checks
 * the runtime type before comparing content.
 */
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Masque_Lointain_Azimutal : COMETH_Data_Input_Base, NORBEMEX_Masque_Lointain_Azimutal, NORBEMEX_Data_Masque
    {
        public COMETH_Data_Masque_Lointain_Azimutal()
        {
            m_Name = "masque";
        }

        /// <summary>
        /// These auto-properties have no constructor defaults: the arrays start null and the ints
        /// at 0.
        /// </summary>
        public int Id_Ori { get; set; }
        public bool Vegetation { get; set; }
        public int Debut_Vegetation { get; set; }
        public int Fin_Vegetation { get; set; }
        public double[] Az { get; set; }
        public double[] Gamma { get; set; }

        #region Methods
        /// <summary>
        /// Compares Id_Ori first, then the arrays, then the three vegetation fields, and returns
        /// false at the first difference. For Az, two null arrays count as equal and the loop bound
        /// falls back to 0. For Gamma, the lengths must match before elements are compared in
        /// order; for example, {10, 20} and {10, 25} fail at index 1.
        /// </summary>
        public bool Equals_Instance(NORBEMEX_Data_Masque aCOMETH_Masque)
        {
            if (aCOMETH_Masque is COMETH_Data_Masque_Lointain_Azimutal)
            {
                var aNORBEMEX_MasqueLoin = (COMETH_Data_Masque_Lointain_Azimutal)aCOMETH_Masque;
                if (Id_Ori != aNORBEMEX_MasqueLoin.Id_Ori)
                    return false;
                if (this.Az?.Length != aNORBEMEX_MasqueLoin.Az?.Length)
                    return false;
                for (int i = 0; i < (this.Az?.Length ?? 0); i++)
                {
                    if (Az[i] != aNORBEMEX_MasqueLoin.Az[i])
                        return false;
                }
                if (this.Gamma?.Length != aNORBEMEX_MasqueLoin.Gamma?.Length)
                    return false;
                for (int i = 0; i < this.Gamma.Length; i++)
                {
                    if (Gamma[i] != aNORBEMEX_MasqueLoin.Gamma[i])
                        return false;
                }
                if (Vegetation != aNORBEMEX_MasqueLoin.Vegetation)
                    return false;
                if (Debut_Vegetation != aNORBEMEX_MasqueLoin.Debut_Vegetation)
                    return false;
                if (Fin_Vegetation != aNORBEMEX_MasqueLoin.Fin_Vegetation)
                    return false;
                return true;
            }
            return false;
        }
        #endregion
    }
}
