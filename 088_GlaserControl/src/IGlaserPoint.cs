/*
 * COM interface for one chart point holding sd, saturatedVP, partialVP and temperature values,
 * which Set assigns together.
 */
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    public interface IGlaserPoint
    {
        double sd { get; set; }
        double saturatedVP { get; set; }
        double partialVP { get; set; }
        double temperature { get; set; }

        void Set(double sd, double saturatedVP, double partialVP, double temperature);
    }
}
