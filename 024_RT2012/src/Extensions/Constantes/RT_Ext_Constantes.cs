/*
 * Holds the extensions directory name and a label for obsolete enum values.
 */
namespace RT2012.Extensions.Constantes
{
    public static class RT_Ext_Constantes
    {
        public const string extensionsDirectoryPath = "Extensions";

        public const string ObsoleteEnumValue = "Cette valeur n'a pas de sens";
    }
}
