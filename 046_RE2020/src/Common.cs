/*
 * Holds static state shared across the program: one StringBuilder and an integer counter starting
 * at zero.
 */
using System.Reflection.Emit;
using System.Runtime.CompilerServices;
using System.Text;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
    public static class Common
    {
        public static StringBuilder sb = new StringBuilder();
        public static int topcpt = 0;
    }
}
