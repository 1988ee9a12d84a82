/*
 * COM interface for CMaterial: a span from xStart to xFinish, a CString label and a hex colour
 * string.
 */
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    public interface IMaterial
    {
        double xStart { get; set; }
        double xFinish { get; set; }
        CString Name { get; set; }
        string Colour { get; set; }

        void Set(double xStart, double xFinish, CString name, string colour);
    }
}
