/*
 * COM interface for CFont's name and size. CFont's Changed flag is not part of it.
 */
using System.Drawing;
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    public interface IFont
    {
        string Name { get; set; }
        float Size { get; set; }

        void Set(string Name, float Size);
    }
}
