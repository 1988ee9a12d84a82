using System.Collections.Generic;
using System.IO;
using System.Text;

namespace DBUtil
{
    /// <summary>
    /// Class to read the localised text for the current user. It is applications' responsibilities to ensure all text values exist!  The text is read from the user's stored settings when first used
    /// </summary>
    public class LocalisedText
    {
        #region fields

        private static LocalisedText _current;
                
		private readonly Dictionary<string, string> _text = new Dictionary<string, string>();

        #endregion fields

        #region constructor
        public LocalisedText()
        {
            var language = "1";
			var currentLanguage = Reg.Current["Language"];
			if (!string.IsNullOrEmpty(currentLanguage))
				language = currentLanguage.Substring(0,currentLanguage.IndexOf('-'));

			var streamReader = new StreamReader(Path.Combine(Util.UserApplicationPath, "Data", "LocalisedText_" + language + ".txt"), Encoding.Default);
            while (!streamReader.EndOfStream)
            {
                var line = streamReader.ReadLine();
                if (!string.IsNullOrEmpty(line))
                {
                    var pair = line.Split('\t');
                    if (pair.Length > 1)
                    {
                        _text[pair[0]] = pair[1];
                    }
                    else if (pair.Length == 1)
                    {
                        _text[pair[0]] = "";
                    }
                }
            }
                
            _current = this;
        }
        #endregion constructor
        
        #region methods

        /// <summary>
        /// Returns the current text object, building from the user's current configured settings if it doesn't yet exist.
        /// </summary>
        public static LocalisedText Current => _current ?? (_current = new LocalisedText());

        /// <summary>
        /// Removes the current singleton instance and then rebuilds in order to reload the localised text from the user's settings
        /// </summary>
        public static void Reload()
        {
            Reg.Refresh();
            _current = new LocalisedText();
        }

        /// <summary>
        /// Get or Set the localised text
        /// </summary>
        /// <param name="name">Name of text to lookup</param>
        /// <returns>The localised text</returns>
        public string this[string name]
        {
            get
            {
                return !_text.ContainsKey(name) ? "" : _text[name];
            }
            set
            {
                _text[name] = value;
            }
        }

        #endregion methods
    }

}
