/*
 * COM interface for CString. Alignment can be passed to Set but has no property here, so COM
 * clients cannot read it back.
 */
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    public interface IString
    {
        string Text { get; set; }
        string FontName { get; set; }
        float FontSize { get; set; }
        string HexColour { get; set; }

        void Set(string text, string fontName, float fontSize, string hexColour, Alignment align);
    }
}
