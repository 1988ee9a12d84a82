/*
 * Like IMoteur_Baie, this contract exposes only a settable orientation identifier, Id_Ori.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Capteur_PV
    {
        //Orientation
        int Id_Ori { get; set; }
    }
}
