/*
 * Extends the CTA regulation data with the single Froid-only Gest_2nd_Fr enum and exposes it
 * through the NORBEMEX Froid interface. It holds that value only, starting at the enum default.
 */
namespace RE2020.Core
{
    using RE2020.Core.Engine;

    internal class COMETH_Data_Gestion_Regulation_CTA_Froid : COMETH_Data_Gestion_Regulation_CTA, NORBEMEX_Gestion_Regulation_CTA_Froid, NORBEMEX_Gestion_Regulation_CTA, IObjetBase
    {
        private RT_Gest_2nd_Fr m_Gest_2nd_Fr;

        public COMETH_Data_Gestion_Regulation_CTA_Froid()
        {
        }

        public RT_Gest_2nd_Fr Gest_2nd_Fr
        {
            get => this.m_Gest_2nd_Fr;
            set => this.m_Gest_2nd_Fr = value;
        }
    }
}
