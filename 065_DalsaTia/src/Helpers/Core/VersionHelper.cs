using System.Diagnostics;
using System.Reflection;

namespace DalsaTia.Helpers.Core
{
    
    /// <summary>
    /// Reads version information from the file metadata of the executing assembly.
    /// </summary>
    internal static class VersionHelper
    {
        public static string GetVersion()
        {
            FileVersionInfo fileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);

            // FileVersion can be null when the file has no version resource.
            return fileVersionInfo.FileVersion ?? "Version inconnue";
        }

        public static string GetEnv()
        {
            FileVersionInfo fileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
            if (fileVersionInfo.LegalCopyright == "Dev" )
            {
                return " Dev";
            }

            return string.Empty;
        }
    }
}
