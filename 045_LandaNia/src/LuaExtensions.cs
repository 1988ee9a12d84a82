/*
 * Rewrites Lua source text before it runs. Calls to math.log10 become math.log with a base
 * argument of 10, calls to math.pow become the ^ operator, and require(...) calls are cut out.
 * LoadAndConvert applies the rewrites in a fixed order: log10, then pow, then require. Each
 * rewrite searches again from the start of the string after every replacement, and stops only when
 * no match is left.
 */
namespace LandaNia
{
    public static class LuaExtensions
    {
        /// <summary>
        /// Finds the closing parenthesis by counting depth from the opening one, so calls nested in
        /// the argument stay whole. For "y=math.log10(f(x))", the scan ends after the second ')' at
        /// depth 0, and the text becomes "y=math.log(f(x), 10)".
        /// </summary>
        private static string ReplaceLog(string content)
        {
            int index = content.IndexOf("math.log10");
            while (index > 0)
            {
                int nbPar = 0;
                char c;
                int indexIn = 0;
                int indexStart = index;
                index = content.IndexOf("(", index);
                indexIn = index + 1;
                do
                {
                    c = content[index];
                    if (c == '(') nbPar++;
                    else if (c == ')') nbPar--;
                    index++;
                } while (nbPar != 0 || c != ')');
                var sanitize = content.Substring(indexIn, index - indexIn - 1);
                content = content.Remove(indexStart, index - indexStart).Insert(indexStart, $"math.log({sanitize}, 10)");
                index = content.IndexOf("math.log10");
            }
            return content;
        }

        /// <summary>
        /// The first scan stops at the first comma at depth zero, so commas inside nested calls are
        /// skipped, as in math.pow(f(a,b),2). The second scan starts at depth 1 and ends at the
        /// matching ')'. For "x=math.pow(a,b)", the comma is found at index 12, and the text
        /// becomes "x=((a)^(b))". The added parentheses keep the original grouping inside larger
        /// expressions.
        /// </summary>
        private static string ReplacePow(string content)
        {
            int index = content.IndexOf("math.pow");
            while (index > 0)
            {
                int nbPar = 0;
                char c;
                int indexIn = 0;
                int indexIn2 = 0;
                int indexStart = index;
                index = content.IndexOf("(", index);
                indexIn = index + 1;
                do
                {
                    c = content[index + 1];
                    if (c == '(') nbPar++;
                    else if (c == ')') nbPar--;
                    index++;
                } while (nbPar != 0 || c != ',');
                indexIn2 = index;
                index++;
                nbPar = 1;
                do
                {
                    c = content[index];
                    if (c == '(') nbPar++;
                    else if (c == ')') nbPar--;
                    index++;
                } while (nbPar != 0 || c != ')');
                var sanitize1 = content.Substring(indexIn, indexIn2 - indexIn);
                var sanitize2 = content.Substring(indexIn2 + 1, index - indexIn2 - 2);
                content = content.Remove(indexStart, index - indexStart).Insert(indexStart, $"(({sanitize1})^({sanitize2}))");
                index = content.IndexOf("math.pow");
            }
            return content;
        }

        /// <summary>
        /// Each occurrence of the text "require" is cut out up to and including the next ")".
        /// Scripts therefore do not load each other; LuaRepository loads them itself, in list
        /// order.
        /// </summary>
        private static string RemoveRequire(string content)
        {
            int index = content.IndexOf("require");
            while (index > -1)
            {
                int end = content.IndexOf(")", index);
                content = content.Remove(index, end - index + 1);
                index = content.IndexOf("require");
            }
            return content;
        }

        /// <summary>
        /// The "chunk" name is passed to DoString as the chunk name, so NLua uses it to label this
        /// script in error messages.
        /// </summary>
        public static void LoadAndConvert(this NLua.Lua lua, string content)
        {
            lua.DoString(RemoveRequire(ReplacePow(ReplaceLog(content))), "chunk");
        }
    }
}
