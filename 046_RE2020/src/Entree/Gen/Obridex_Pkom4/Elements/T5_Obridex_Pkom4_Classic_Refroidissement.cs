/*
 * Cooling variant whose Run_Fr passes its arguments to the base Run_Fr, keeping its ECS heat
 * recovery and carried-over remainder.
 */
using RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase;

namespace RE2020.Entree.Gen.Obridex_Pkom4.Elements
{
    internal class T5_Obridex_Pkom4_Classic_Refroidissement : T5_Obridex_Pkom4_Froid
    {
        public double Run_Fr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double lRet = base.Run_Fr(ipQreq, ipTheta_aval, ipRat_puiDispo);
            return lRet;
        }
    }
}
