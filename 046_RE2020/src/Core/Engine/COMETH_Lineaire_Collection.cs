/*
 * Sums per-bridge quantities over every linear bridge in the collection; an empty collection gives
 * 0. The solar total depends on each bridge's Calcul_ISR and hourly m_Sfl, and the sky total goes
 * through each bridge's Calcul_Flux_sh_vc delegate.
 */
namespace RE2020.Core.Engine
{
    class COMETH_Lineaire_Collection : COMETH_Collection_Base<COMETH_Lineaire>
    {
        public double Calcul_H_THl_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Calcul_H_THl();

            return a;
        }

        public double Calcul_Flux_sh_s_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Calcul_Flux_sh_s();

            return a;
        }

        public double Calcul_Flux_sh_vc_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Calcul_Flux_sh_vc();

            return a;
        }

        public double Calcul_Longueur_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Ll;

            return a;
        }

    }
}
