/*
 * Heating variant whose Run_Ch passes its three arguments to the base class Run_Ch and returns
 * that result unchanged.
 */
using RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase;

namespace RE2020.Entree.Gen.Obridex_Pkom4.Elements
{
    internal class T5_Obridex_Pkom4_Classic_Chauffage : T5_Obridex_Pkom4_Chauffage
    {
        public double Run_Ch(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double lRet = base.Run_Ch(ipQreq, ipTheta_aval, ipRat_puiDispo);
            return lRet;
        }
    }
}
