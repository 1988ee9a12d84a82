/*
 * Wraps a LicenceManager behind the Licences interface. Init builds the manager, and every other
 * member reads from it or hands it to the licence dialog. Init must run first, because the indexer
 * and properties dereference the field it sets. Failures while building the manager or showing the
 * dialog are logged under the ObveTra folder of the user application path and rethrown as a plain
 * Exception.
 */
using System;
using System.IO;
using System.Windows.Forms;

using ObveTra;
using ObveTraDialogs;
using DBUtil;

namespace DBLicences
{
    public class LicencesClass : Licences
    {
        private LicenceManager _licenceManager;

        public virtual void Init(string moduleCodes, string moduleNames, string version, string activationUrl)
        {
            try
            {
                _licenceManager = new LicenceManager(moduleCodes, moduleNames, version, activationUrl);
            }
            // ReSharper disable once CatchAllClause
            catch (Exception e)
            {
                const string msg = "LicenceManager Exception: ";
                Util.LogException(msg, e, Path.Combine(Util.UserApplicationPath, "ObveTra"));
                // The caught exception is not chained as InnerException; its message and stack
                // trace are folded into the text of the new exception instead.
                throw new Exception(msg + e.Message + Util.NL + e.StackTrace);
            }
        }

        public virtual ModuleLicence this[string moduleCode]
        {
            get
            {
                // Each access builds a new ModuleLicenceClass, so the option string is parsed
                // again on every lookup and no wrapper is shared between callers.
                return new ModuleLicenceClass(_licenceManager[moduleCode]);
            }
        }

        public virtual string HostId
        {
            get
            {
                return _licenceManager.HostId;
            }
        }

        public virtual int Status
        {
            get
            {
                return _licenceManager.Status;
            }
        }

        public virtual string StatusText
        {
            get
            {
                return _licenceManager.StatusText;
            }
        }

        public virtual void ShowLicenceDialog()
        {
            var dlg = new LicenceDialog(_licenceManager);
            try
            {
                // LocalisedText.Reload sits inside the try, so a failure there goes through the
                // same log-and-rethrow path as a failure in the dialog.
                LocalisedText.Reload();
                ((Form)dlg).ShowDialog();
            }
            // ReSharper disable once CatchAllClause
            catch (Exception e)
            {
                const string msg = "LicenceManager Exception: ";
                Util.LogException(msg, e, Path.Combine(Util.UserApplicationPath, "ObveTra"));
                throw new Exception(msg + e.Message + Util.NL + e.StackTrace);
            }
        }
    }
}
