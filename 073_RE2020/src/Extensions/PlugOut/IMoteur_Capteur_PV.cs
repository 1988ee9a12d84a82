/*
 * PV collector contract whose sole member is the settable Id_Ori.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.PlugOut
{
    public interface IMoteur_Capteur_PV
    {
        int Id_Ori { get; set; }
    }
}
