using System.Drawing;

namespace ObveTraDialogs.Properties
{
    /// <summary>
    /// Images of the licence dialogs, embedded in the assembly
    /// </summary>
    internal static class Resources
    {
        private static Bitmap checkmark;

        /// <summary>
        /// Mark of a licensed module
        /// </summary>
        internal static Bitmap Checkmark_Circle_Green_16_n_p
        {
            get
            {
                if (checkmark == null)
                    checkmark = new Bitmap(typeof(Resources).Assembly.GetManifestResourceStream("ObveTraDialogs.Resources.Checkmark_Circle_Green_16_n_p.png"));
                return checkmark;
            }
        }
    }
}
