/*
 * Sums the per-unit thermal contribution and absorbed power, as set by each unit's last
 * Calcul_Puissances; an empty collection gives 0.
 */
namespace RE2020.Core.Engine
{
    internal class COMETH_Brasseur_Air_Collection : COMETH_Collection_Base<COMETH_Brasseur_Air>
    {
        #region Services
        public double Phi_th_BA_vc
        {
            get
            {
                double lTmp = 0;
                foreach (COMETH_Brasseur_Air lBrasseur_Air in this)
                    lTmp += lBrasseur_Air.Phi_th_BA_vc;
                return lTmp;
            }
        }
        public double W_abs_BA
        {
            get
            {
                double lTmp = 0;
                foreach (COMETH_Brasseur_Air lBrasseur_Air in this)
                    lTmp += lBrasseur_Air.W_abs_BA;
                return lTmp;
            }
        }
        #endregion
    }
}
