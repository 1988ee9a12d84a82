/*
 * ECS variant whose Run_Ecs passes its arguments to the base Run_Ecs, so the consumption and
 * rated-power updates there still run.
 */
using RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase;

namespace RE2020.Entree.Gen.Obridex_Pkom4.Elements
{
    internal class T5_Obridex_Pkom4_Classic_Ecs : T5_Obridex_Pkom4_Ecs
    {
        public double Run_Ecs(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double lRet = base.Run_Ecs(ipQreq, ipTheta_aval, ipRat_puiDispo);
            return lRet;
        }
    }
}
