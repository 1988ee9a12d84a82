using System.Globalization;

namespace Tools
{
    public static class StringExtensions
    {
        /// <summary>
        /// Reads a number written with a decimal point (or a French decimal comma) the same way
        /// under any system culture.
        /// </summary>
        public static double ToInvariantDouble(this string s)
        {
            return double.Parse(s.Replace(',', '.'), NumberStyles.Float, CultureInfo.InvariantCulture);
        }
    }
}
