/*
 * Declares a window-opening contract that yields a concrete COMETH_Echange_Air, exposes Qv_surv
 * and accepts a temperature.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Ouverture_Baies
    {
        COMETH_Echange_Air Calcul_Air_Entrant();

        double Qv_surv {get;}

        void Recoit_Nouvelle_Temperature(double aTemp);
    }
}
