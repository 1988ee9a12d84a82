/*
 * Holds an RGB triple for COM clients and provides static conversions between six-digit hex
 * strings and System.Drawing.Color, which CMaterial and CString use for their brushes. The R, G
 * and B properties play no part in those conversions.
 */
using System.Drawing;
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ClassInterface(ClassInterfaceType.None)] 
    [ComVisible(true)]
    public class CColour : IColour
    {
        public int R { get; set; }
        public int G { get; set; }
        public int B { get; set; }

        public CColour()
        {
        }
        public CColour(int R, int G, int B)
        {
            Set( R,  G,  B);
        }
        public void Set(int R, int G, int B)
        {
            this.R = R; this.G = G; this.B = B;
        }
        //Static
        [ComVisible(false)]
        public static Color FromHex(string hexColour)
        {
            System.Globalization.NumberStyles numStyle = System.Globalization.NumberStyles.AllowHexSpecifier;
            // The input must start with six hex digits and have no '#' or '0x' prefix. The first
            // pair becomes the red channel, so "FF8000" gives R=255, G=128, B=0.
            int g = int.Parse(hexColour.Substring(0, 2), numStyle);
            int r = int.Parse(hexColour.Substring(2, 2), numStyle);
            int b = int.Parse(hexColour.Substring(4, 2), numStyle);
            return Color.FromArgb(g, r, b);
        }
        [ComVisible(false)]
        public static string ToHex(Color color)
        {
            // Writes red, green and blue as uppercase two-digit pairs, in the same order FromHex
            // reads them, so a colour survives a round trip.
            return color.R.ToString("X2") + color.G.ToString("X2") + color.B.ToString("X2");
        }
    }
}
