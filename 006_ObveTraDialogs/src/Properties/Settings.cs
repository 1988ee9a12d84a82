using System.Configuration;

namespace ObveTraDialogs.Properties
{
    /// <summary>
    /// User settings of the licence dialogs
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        /// <summary>
        /// Show the Message column of the Modules tab
        /// </summary>
        [UserScopedSetting]
        [DefaultSettingValue("False")]
        public bool ShowMessages
        {
            get { return (bool)this["ShowMessages"]; }
            set { this["ShowMessages"] = value; }
        }
    }
}
