/*
 * Resolves the folders the library reads and writes: the common and per-user application data
 * folders, or, when the current user's registry flags development rights, the folder found by
 * searching upward from the running assembly for SyraTix.vbg. It also writes exception details to
 * timestamped files under an Errors subfolder. The path properties are computed on each access, so
 * the registry check and the upward search run again every time.
 */
using System;
using System.Reflection;
using System.IO;
using Microsoft.Win32;

namespace DBUtil
{
	public static class Util
	{
        
        #region methods

        private static bool FileExists(string path)
        {
            bool exists = false;
            try
            {
                // GetAttributes succeeds for directories as well as files. Only the two not-found
                // exceptions mean false; any other exception reaches the caller.
                File.GetAttributes(path);
                exists = true;
            }
            catch (FileNotFoundException)
            {}
            catch (DirectoryNotFoundException)
            {}
            return exists;
        }

        #endregion methods
        
        #region public properties
        
        public static string SyraTixFolder
        {
            get
            {
                FileInfo info = new FileInfo(Assembly.GetExecutingAssembly().Location);
                var syratixFolder = info.DirectoryName;
                var fileToLookFor = Path.DirectorySeparatorChar + "SyraTix.vbg";
                var folder = @"";
                var filename = syratixFolder + folder + fileToLookFor;
                // Each pass adds one parent step: from bin\Debug it tries Debug\SyraTix.vbg, then
                // Debug\..\SyraTix.vbg, then Debug\..\..\SyraTix.vbg. FullName then resolves the
                // dots.
                while (!FileExists(filename))
                {
                    folder = Path.DirectorySeparatorChar + ".." + folder;
                    filename = syratixFolder + folder + fileToLookFor;
                }
                return new FileInfo(syratixFolder + folder).FullName;
            }
        }

        public static bool DevRights
        {
            // True only for the string "-1"; when the key is absent GetValue gives null and the
            // result is false.
            get { return (string) Registry.GetValue(@"HKEY_CURRENT_USER\Software\SyraTix\Init", "DevRights", "") == @"-1"; }
        }

        public static string CommonApplicationPath
        {
            get
            {
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SyraTix");
            }
        }

        public static string UserApplicationPath
        {
            get
            {
                //only for development rights, redirect user stuff to SyraTix folder
                var path = DevRights 
                    ? SyraTixFolder 
                    : Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SyraTix");
                return path;
            }
        }

        public static string AllUsersApplicationPath
        {
            get
            {
                var path = DevRights ? SyraTixFolder : CommonApplicationPath;
                return path;
            }
        }

        public static string NL
        {
            get { return Environment.NewLine; }
        }

		public static bool LogException(string msg1, Exception e, string outFolder)
		{
			// The exception's message is appended after a blank line only when an exception is
			// given.
			string msg = msg1 + (e != null ? NL + NL + "System message is '" + e.Message + "'" : "");

		    // Path.Combine runs before the try, so a null outFolder throws instead of returning
		    // false.
		    outFolder = Path.Combine(outFolder, "Errors" );
            
			// Any failure creating the folder or writing the file yields false.
			try
			{
				if (!Directory.Exists(outFolder))
					Directory.CreateDirectory(outFolder);

                var fileName = $"{outFolder}{ Path.DirectorySeparatorChar }error_{DateTime.Now:dd-MM-yyyy_hh-mm-ss}.txt";
                using (var sw = new StreamWriter(fileName))
				{
					
					sw.WriteLine(msg + sw.NewLine);
					if (e != null)
					{
						sw.WriteLine("Source: " + e.Source + sw.NewLine);
						sw.WriteLine("Stacktrace: " + e.StackTrace);
					}
				}
			}
			catch (Exception)
			{
				return false;
			}
			return true;
		}

		#endregion public properties
	}
}
