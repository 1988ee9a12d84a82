/*
 * Holds two shared string constants: a relative extensions directory name and a label for obsolete
 * enum values.
 */
namespace RE2020.Extensions.Constantes
{
    public static class RT_Ext_Constantes
    {
        #region Fields
        public const string extensionsDirectoryPath = @"Extensions";

        public const string ObsoleteEnumValue = "Cette valeur n'a pas de sens";
        #endregion
    }

}
