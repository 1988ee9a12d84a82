/*
 * Carries a font name and size across COM, with a Changed flag that Set raises.
 */
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class CFont : IFont
    {
        public string Name { get; set; }
        public float Size { get; set; }
        public bool Changed { get; set; }

        public CFont() 
        { 
        }
        public CFont(string name, float size)
        {
            Set(name, size);
            // The constructors clear Changed after calling Set, so only a later Set call marks the
            // font as changed. Assigning Name or Size directly never does.
            Changed = false;
        }
        public CFont(System.Drawing.Font font)
        {
            Set(font.Name, font.Size);
            Changed = false;
        }
        public void Set(string name, float size)
        {
            Name = name; Size = size;
            Changed = true;
        }
    }
}
