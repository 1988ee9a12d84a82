/*
 * Air exchange contract with three settable doubles: Qmaj, Taj and Wj.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Echange_Air
    {
        double Qmaj { get; set; }

        double Taj { get; set; }

        double Wj { get; set; }
    }
}
