/*
 * Wraps one NLua interpreter for reading and writing globals, loading script files and calling Lua
 * functions by name; load errors are shown and rethrown, call errors shown and swallowed.
 */
using System;
using NLua;
using System.Windows.Forms;

namespace LuaScript
{
    public class LuaMain
    {
        /// <summary>
        /// Static, so every LuaMain instance shares this interpreter and its globals.
        /// </summary>
        public static NLua.Lua lua = new NLua.Lua();

        public object this[string fullPath]
        {
            get
            {
                return lua[fullPath];
            }
            set
            {
                lua[fullPath] = value;
            }
        }

        public NLua.LuaTable GetTable(string fullPath)
        {
            return lua.GetTable(fullPath);
        }

        public void chargeScript(string cheminScript)
        {
            try
            {
                lua.DoFile(cheminScript);
            }
            catch (Exception m)
            {
                MessageBox.Show(cheminScript + " :" + m.Message);
                // Rethrowing lets the caller still see the load failure.
                throw;
            }
        }

        public object[] call(string function,params object[] args)
        {
            try
            {
                LuaFunction method = lua.GetFunction(function);
                object[] returns = method.Call(args);
                return returns;
            }
            catch (Exception m)
            {
                MessageBox.Show(m.Message);
            }
            // Reached only after an exception, so callers should check for null.
            return null;
        }
    }
}
