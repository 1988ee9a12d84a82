using System;
using System.Collections.Generic;
using System.IO;

namespace gbXML2dsb {
    /// <summary>
    /// Holds a list of category identifiers and category text. The SyraTix database stores
    /// attribute category values that are not localised. e.g. An attribute category can have a value
    /// of 21 that is displayed as 'Hydrogen Oxide - HO' when the system language is English, but is
    /// displayed as 'Hydrogeniumoxyd - HO' when the system language is German. This class enables the
    /// locallised version of a category to be determined from its non-localised identifier.
    /// </summary>
    class LocalisedCategories {
        private readonly string _categoryFile;
        private readonly Dictionary<int, string> _categories = new Dictionary<int, string>();

        /// <summary>
        /// Gets the list of the identifiers and category texts.
        /// </summary>
        /// <value>A dictionary of  category key/values.</value>
        public Dictionary<int, string> CatList {
            get { return _categories; }
        }

        /// <summary>
        /// Initializes a new instance of the LocalisedCategories class.
        /// </summary>
        /// <param name="categoryFile">A string that specifies the full path to the category
        /// tabular text file e.g EnergyPlus sketch template.</param>
        public LocalisedCategories(string categoryFile) {
            _categoryFile = categoryFile;
            ReadCategories();
        }

        /// <summary>
        /// Reads category text file (e.g. EnergyPlus.txt) to determine the list of categories.
        /// </summary>
        /// <exception cref="System.Exception">Thrown when the category file specifed in the
        /// configuration file has an incorrect number of tokens or unexpected value.</exception>
        private void ReadCategories() {
            // Only the first tab separates identifier from text, so the category text itself must
            // not contain a tab; leading spaces and tabs are trimmed before the comment check.
            char[] whitespace = new char[] { ' ', '\t' };
            // Identifier 0 is reserved for "UNKNOWN", so a file line with index 0 makes
            // Dictionary.Add throw on the duplicate key, as does any repeated index.
            _categories.Add(0, "UNKNOWN");
            using (StreamReader sr = new StreamReader(_categoryFile)) {
                String line;
                while ((line = sr.ReadLine()) != null) {
                    line = line.Trim(whitespace);
                    // Blank lines and lines starting with '!' are comments; lines with no tab are
                    // skipped silently, but a non-numeric first field aborts the whole read.
                    if ((line == "") || (line[0] == '!')) {
                        continue;
                    }
                    string[] tabbedLine = line.Split('\t');
                    if (tabbedLine.Length < 2) {
                        continue;
                    }
                    int catIndex;
                    if (!int.TryParse(tabbedLine[0], out catIndex)) {
                        throw new Exception("Category file contains invalid index, value = " + tabbedLine[0]);
                    }
                    _categories.Add(catIndex, tabbedLine[1]);
                }
            }
        }
    }
}
