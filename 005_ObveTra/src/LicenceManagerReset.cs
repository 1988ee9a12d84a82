using System;
using System.IO;

namespace ObveTra
{
    internal partial class LicenceManager
    {
        /// <summary>
        /// Return to the unlicensed start: licence files and recorded activation codes are removed,
        /// the licence server is no longer used, then the licences are loaded again.
        /// </summary>
        void DoReset()
        {
            if (taskMessage != null) taskMessage(DBUtil.LocalisedText.Current["14604"]);
            try
            {
                foreach (string file in Directory.GetFiles(source_, "*.lic"))
                {
                    raise_taskMessage(DBUtil.LocalisedText.Current["14605"] + Path.GetFileName(file));
                    File.Delete(file);
                }
                DBUtil.SystemSettings.Settings["ACTIVATION_CODES"] = "";
                UseLicenceServer = false;
                LoadLicences();
                raise_taskComplete(DBUtil.LocalisedText.Current["14606"]);
            }
            catch (Exception e)
            {
                string message = e.Message;
                if (taskFailed != null) taskFailed(message);
            }
        }
    }
}
