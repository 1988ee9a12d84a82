/*
 * Checks the shared utility library against real files in the common and per-user application
 * folders. Settings are saved and read back by key, and localised text lines are read from the
 * default language file. Error logs are written under a given folder, and the program folder is
 * found through a marker file one level above the binaries. The static constructor first makes
 * sure a machine registration file exists, since the language choice comes from it.
 */
using System;
using System.IO;
using DBUtil;
using Xunit;

namespace DBUtil.Tests
{
    public class DBUtilTests
    {
        static DBUtilTests()
        {
            // The plainest working machine registration file: no lines, so the default language applies.
            Directory.CreateDirectory(Util.CommonApplicationPath);
            var machReg = Path.Combine(Util.CommonApplicationPath, "MachReg2.dat");
            // An existing registration file is left untouched, so one already on the machine keeps
            // its content.
            if (!File.Exists(machReg))
                File.WriteAllText(machReg, "");
        }

        [Fact]
        public void SystemAndUserSettingsAreSavedAndReadBack()
        {
            SystemSettings.Settings["Test_Key"] = "system value";
            SystemSettings.Settings.Save();
            UserSettings.Settings["PROXY_ADDRESS"] = "";
            UserSettings.Settings["Test_Key"] = "user=value";
            UserSettings.Settings.Save();

            // Fresh Settings objects read the saved files, so the checks go through disk rather
            // than the shared instances. Keys match regardless of case, and a value may itself
            // contain "=".
            var system = new Settings(Path.Combine(Util.CommonApplicationPath, "DBSystemSettings.txt"));
            var user = new Settings(Path.Combine(Util.UserApplicationPath, "DBUserSettings.txt"));
            Assert.Equal("system value", system["TEST_KEY"]);
            Assert.Equal("user=value", user["test_key"]);
            // A missing key reads as an empty string, not null or an exception.
            Assert.Equal("", user["NOT_THERE"]);

            user.Delete("TEST_KEY");
            user.Save();
            // Load rereads the file after Delete and Save, showing the key is gone from disk and
            // not just from memory.
            user.Load();
            Assert.Equal("", user["TEST_KEY"]);
        }

        [Fact]
        public void LocalisedTextIsReadFromTheDefaultLanguageFile()
        {
            var data = Path.Combine(Util.UserApplicationPath, "Data");
            Directory.CreateDirectory(data);
            // Each line is an id and its text separated by a tab. An id with no tab gives "", and
            // text after a second tab is dropped.
            File.WriteAllLines(Path.Combine(data, "LocalisedText_1.txt"), new[] { "7122\tSimulation Manager", "7123", "", "7124\tStop\textra" });

            // Reload rereads the file, so lines written here are seen even if the text was loaded
            // earlier in the process.
            LocalisedText.Reload();

            Assert.Equal("Simulation Manager", LocalisedText.Current["7122"]);
            Assert.Equal("", LocalisedText.Current["7123"]);
            Assert.Equal("Stop", LocalisedText.Current["7124"]);
            Assert.Equal("", LocalisedText.Current["9999"]);
        }

        [Fact]
        public void LogExceptionWritesTheErrorLog()
        {
            var folder = Path.Combine(Path.GetTempPath(), "DBUtilTests_" + Guid.NewGuid().ToString("N"));
            try
            {
                // Returns true once logged. The log goes into an Errors subfolder as a single
                // error_*.txt file holding the context text and the exception message.
                Assert.True(Util.LogException("Could not load", new InvalidOperationException("bad file"), folder));

                var log = Assert.Single(Directory.GetFiles(Path.Combine(folder, "Errors"), "error_*.txt"));
                var text = File.ReadAllText(log);
                Assert.Contains("Could not load", text);
                Assert.Contains("System message is 'bad file'", text);
            }
            finally
            {
                Directory.Delete(folder, true);
            }
        }

        [Fact]
        public void SyraTixFolderIsFoundAboveTheProgram()
        {
            var binFolder = Path.GetDirectoryName(typeof(Util).Assembly.Location);
            // The marker goes in the parent of the folder holding the library, and SyraTixFolder
            // must return that parent, with or without a trailing separator.
            var marker = Path.Combine(Directory.GetParent(binFolder).FullName, "SyraTix.vbg");
            File.WriteAllText(marker, "");
            try
            {
                Assert.Equal(Path.GetDirectoryName(marker), Util.SyraTixFolder.TrimEnd(Path.DirectorySeparatorChar));
            }
            finally
            {
                // Deleted in finally, so a failing assertion leaves no marker behind for later
                // runs.
                File.Delete(marker);
            }
        }
    }
}
