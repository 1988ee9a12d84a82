/*
 * COM interface for CColour's red, green and blue values and its Set method.
 */
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    public interface IColour
    {
        int R { get; set; }
        int G { get; set; }
        int B { get; set; }

        void Set( int R,  int G,  int B);
    }
}
