/*
 * Groups three settable doubles, Qmaj, Taj and Wj, which the Ventil_Specifique contracts expose
 * through Echange_Air.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_Echange_Air
    {
        double Qmaj { get; set; }
        double Taj { get; set; }
        double Wj { get; set; }
    }
}
