/*
 * Linear element contract exposing only the settable Id_Ori integer.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.PlugOut
{
    public interface IMoteur_Lineaire
    {
        int Id_Ori { get; set; }
    }
}
