/*
 * Keeps name=value settings files in memory. Settings loads a file into a dictionary, serves
 * case-insensitive lookups by upper-casing names, and writes everything back sorted by key on
 * Save. SystemSettings and UserSettings each lazily create one Settings, for a file under the
 * common or the per-user application folder, and return it. Changes stay in memory until the
 * caller calls Save on it.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DBUtil
{
	public class Settings
    {
        #region fields

        private readonly string _settingsFile;
        private Dictionary<string, string> _settings;

        #endregion fields

        #region constructor

	    public Settings(string settingsFile)
        {
            _settingsFile = settingsFile;
            Load();
        }

        #endregion constructor

		#region methods

        public void Load()
        {
            // The dictionary is replaced before reading, so calling Load again drops unsaved
            // changes; a missing or unreadable file leaves it empty.
            _settings = new Dictionary<string, string>();
            try
            {
				var streamReader = new StreamReader(_settingsFile);
                while (!streamReader.EndOfStream)
                {
					string line = streamReader.ReadLine();
                    if(!string.IsNullOrEmpty(line))
                    {
                        // Splitting into at most two parts lets values contain '='. A non-empty
                        // line without '=' throws at pair[1], and the catch ends loading with the
                        // entries read so far.
                        var pair = line.Split(new[] {'='}, 2);
                        // Keys are stored as written in the file, while the indexer upper-cases
                        // names, so only upper-case keys in the file can be found.
                        _settings[pair[0]] = pair[1];
                    }
                }
                streamReader.Close();
            }
            catch 
            {
				// ignored
            } 
        }

        public void Save()
        {
            // The file is overwritten with every entry; sorting gives a stable order, such as A=1
            // before B=2.
            StreamWriter streamWriter = new StreamWriter(_settingsFile);
            List<string> keys = new List<string>(_settings.Keys);
            keys.Sort();
            foreach (string key in keys)
            {
                streamWriter.WriteLine(key + "=" + _settings[key]);
            }

            streamWriter.Close();
        }

        public void Delete(string name)
        {
            if (_settings.ContainsKey(name.ToUpper()))
                _settings.Remove(name.ToUpper());
        }

        public string this[string name]
        {
            get
            {
                var key = name.ToUpper();
                return !_settings.ContainsKey(key) ? "" : _settings[key];
            }
            set
            {
                // Setting adds or replaces the upper-cased key, so "Foo" and "FOO" name the same
                // entry.
                _settings[name.ToUpper()] = value;
            }
        } 

		#endregion methods
    }

    public class SystemSettings
    {
        #region fields

        private static SystemSettings _systemSettings;
        private readonly Settings _settings;

        #endregion fields

        #region constructor

        private SystemSettings()
        {

            _settings = new Settings(Path.Combine(Util.CommonApplicationPath, "DBSystemSettings.txt"));
        }

        #endregion constructor

        #region methods

        public static Settings Settings
        {
            get
            {
                // The instance, and so the file read, is created on first access and reused
                // afterwards.
                if (_systemSettings == null)
                    _systemSettings = new SystemSettings();
                return _systemSettings._settings;
            }
        }

        #endregion methods
    }

    public class UserSettings
    {
        #region fields

        private static UserSettings _userSettings;
        private readonly Settings _settings;

        #endregion fields

        #region constructor

        private UserSettings()
        {
            _settings = new Settings(Path.Combine(Util.UserApplicationPath, "DBUserSettings.txt"));
        }        

        #endregion constructor

        #region methods

        public static Settings Settings
        {
            get
            {
                // Same lazy pattern as SystemSettings, but the file lives in the per-user path,
                // which moves under development rights.
                if (_userSettings == null)
                    _userSettings = new UserSettings();
                return _userSettings._settings;
            }
        }

        #endregion methods
    }
}
