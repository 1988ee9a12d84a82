/*
 * Engine contract that exposes only a settable orientation identifier, Id_Ori.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Baie
    {
        int Id_Ori { get; set; }
        
    }
}
