namespace RT2012.Extensions
{
    /// <summary>Path to Data Folder
    /// </summary>
    public class ExtensionData
    {
        /// <summary>Path to the Extension folder according to RT2012 plugin directory as registred inside the registry</summary>
        public static string Path_Extension = "Extensions";
    }

    /// <summary>Path to Setup Folder
    /// </summary>
    public class ExtensionSetup
    {
        /// <summary>Path to the Extension folder according to RT2012 plugin directory as registred inside the registry</summary>
        public static string Path_Extension = "Extensions";
    }    
}
