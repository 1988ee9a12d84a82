/*
 * Describes one piece of chart text: its content, font, alignment and colour, exposed to COM
 * through IString. Every constructor goes through the five-argument Set, which replaces empty or
 * zero inputs with the defaults Arial, size 8, "000000" and Center. As in CMaterial, the colour
 * lives only in Brush.
 */
using System.Drawing;
using System.Runtime.InteropServices;

namespace GlaserControl
{
    /// <summary>
    /// Default is never stored; Set replaces it with Center.
    /// </summary>
    [ComVisible(true)]
    public enum Alignment { Left = 0, Center = 1, Right = 2, Default = 3}

    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class CString : IString
    {
        //IString
        public string Text { get; set; }
        public string FontName { get; set; }
        public float FontSize { get; set; }
        public Alignment Align { get; set; }
        public string HexColour 
        { 
            get
            {
                // Set always supplies a colour, so Brush exists after construction. This
                // empty-string branch applies only if Brush is later set to null.
                string s = "";
                if (Brush != null)
                    s = CColour.ToHex(Brush.Color);
                return s;
            }
            set
            {
                if (Brush == null)
                    Brush = new SolidBrush(CColour.FromHex(value));
                else
                    Brush.Color = CColour.FromHex(value);
            }
        }

        //Other
        [ComVisible(false)]
        public SolidBrush Brush { get; set; }
        private string          defFontName = "Arial";
        private float           defFontSize = 8;
        private static string   defHexColour = "000000";
        private static Alignment defAlign = Alignment.Center;
        [ComVisible(false)]
        public bool FontIsDefault    { get { return FontName == defFontName && FontSize == defFontSize; } }

        public CString()
        {
            Set("", defFontName, defFontSize, defHexColour, defAlign);
        }
        public CString(string text)
        {
            Set(text, defFontName, defFontSize, defHexColour, defAlign);
        }
        public CString(string text, Font font)
        {
            Set(text, font.Name, font.Size, defHexColour, defAlign);
        }
        public CString(string text, string fontName, float fontSize) 
        {
            Set(text, fontName, fontSize, defHexColour, defAlign);
        }
        public CString(string text, string fontName, float fontSize, string colour, Alignment align)
        {
            Set(text, fontName, fontSize, colour, align);
        }
        public void Set(string text, string fontName, float fontSize, string colour, Alignment align)
        {
            Text = text;
            FontName = string.IsNullOrEmpty(fontName) ? defFontName : fontName;
            // A size of zero counts as unset and takes the default of 8. Negative sizes pass
            // through unchanged.
            FontSize = fontSize == 0 ? defFontSize : fontSize;
            HexColour = string.IsNullOrEmpty(colour) ? defHexColour : colour;
            Align = align == Alignment.Default ? defAlign : align;
        }
        [ComVisible(false)]
        public void Set(CFont font) { FontName = font.Name; FontSize = font.Size; }
    }
}
