/*
 * Runs the console program's entry point in-process on the example project, then checks its exit
 * code, the input and output XML it writes, and that a missing project yields a non-zero code.
 */
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using RE2020_Console.CommandLine.Utility;
using Xunit;

namespace RTConsole.Tests
{
    public class ProgramTests
    {
        // Program is internal: its Main is the assembly's entry point.
        private static int RunMain(params string[] args)
        {
            MethodInfo main = typeof(Arguments).Assembly.EntryPoint;
            // The string array is wrapped in an object array so that Invoke passes it as Main's
            // single parameter; the cast expects Main to return int.
            return (int)main.Invoke(null, new object[] { args });
        }

        private static string ExeFolder => Path.GetDirectoryName(typeof(Arguments).Assembly.Location);

        [Fact]
        public void Main_RunsTheExampleProject_AndWritesInputAndResults()
        {
            string output = Path.Combine(ExeFolder, "resultats_test");
            // Removes any earlier results, so the file checks below pass only on what this run
            // writes.
            if (Directory.Exists(output)) Directory.Delete(output, true);

            int code = RunMain("rslabmode", "-project", "projet.xml", "-writeData", "true", "-outputFolder", "resultats_test");

            Assert.Equal(0, code);
            Assert.True(File.Exists(Path.Combine(output, "Entree.xml")));
            XElement sortie = XElement.Load(Path.Combine(output, "Sortie.xml"));
            Assert.False(string.IsNullOrEmpty((string)sortie.Attribute("HashKey")));
            double bbio = (double)sortie.Descendants("O_Bbio_pts_annuel").First();
            double cep = (double)sortie.Descendants("O_Cep_annuel").First();
            Assert.True(bbio > 0);
            Assert.True(cep > 0);
            // The simulator carries the zones of the example's department (Paris, 75).
            Assert.Equal("Eb", (string)sortie.Element("Zone_Climatique_Ete"));
            Assert.Equal("H1A", (string)sortie.Element("Zone_Climatique_Hiver"));
        }

        [Fact]
        public void Main_InRslabMode_ReturnsNonZeroForAMissingProject()
        {
            // No output folder is given and data writing is off; only the exit code is checked.
            int code = RunMain("rslabmode", "-project", "absent.xml", "-writeData", "false");

            Assert.NotEqual(0, code);
        }
    }
}
