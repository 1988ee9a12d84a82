/*
 * Describes one material layer from xStart to xFinish, with a CString label and an optional fill
 * colour. The colour is stored only as a SolidBrush: the Colour string is read from and written to
 * that brush through CColour's hex conversions.
 */
using System.Drawing;
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class CMaterial : IMaterial
    {
        public CMaterial()
        {
            // No colour is passed, so a default material has no brush and Colour reads as an empty
            // string.
            Set(0, 0, new CString(), null);
        }
        public CMaterial(double xStart, double xFinish, CString name, string colour)
        {
            Set(xStart,xFinish,name,colour);
        }

        //IMaterial
        public double xStart { get; set; }
        public double xFinish { get; set; }
        public CString Name { get; set; }
        public string Colour
        {
            get
            {
                string s = "";
                if (Brush != null)
                    s = CColour.ToHex(Brush.Color);
                return s;
            }
            set
            {
                // Creates the brush on the first assignment and recolours the same brush
                // afterwards. The value must hold six hex digits.
                if (Brush == null)
                    Brush = new SolidBrush(CColour.FromHex(value));
                else
                    Brush.Color = CColour.FromHex(value);
            }
        }

        //Other
        [ComVisible(false)]
        public SolidBrush Brush { get; set; }

        public void Set(double xStart, double xFinish, CString name, string colour)
        {
            this.xStart = xStart;
            this.xFinish = xFinish;
            Name = name;
            Brush = null;
            // A null or empty colour leaves Brush null, which drops any earlier colour.
            if(!string.IsNullOrEmpty(colour))
                Brush = new SolidBrush(CColour.FromHex(colour));
        }
    }
}
