using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml.Linq;
using Xunit;

namespace RunRT2012.Tests
{
    public class RunRT2012Tests
    {
        private static readonly string BinFolder = Path.GetDirectoryName(typeof(RunRT2012Tests).Assembly.Location);

        /// <summary>The program's own Main, as the command line starts it.</summary>
        private static void Main(params string[] args)
        {
            var program = Assembly.LoadFrom(Path.Combine(BinFolder, "RunRT2012.exe")).GetType("RunRT2012.Program");
            program.GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public).Invoke(null, new object[] { args });
        }

        [Fact]
        public void MainRunsTheExampleAndWritesItsResults()
        {
            var output = Path.Combine(Path.GetTempPath(), "RunRT2012_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                Main(Path.Combine(BinFolder, "Exemples", "Projet_Maison.xml"), output);

                Assert.True(File.Exists(output), File.Exists(Path.Combine(BinFolder, "RT2012.err")) ? File.ReadAllText(Path.Combine(BinFolder, "RT2012.err")) : "no output");
                var bbio = XDocument.Load(output).Descendants("O_Bbio_pts_annuel").Select(e => double.Parse(e.Value.Replace(',', '.'), CultureInfo.InvariantCulture)).First();
                Assert.True(bbio > 0);
            }
            finally
            {
                File.Delete(output);
            }
        }

        [Fact]
        public void AMissingInputWritesTheErrorFile()
        {
            var error = Path.Combine(Environment.CurrentDirectory, "RT2012.err");
            File.Delete(error);

            Main(Path.Combine(Path.GetTempPath(), "absent_" + Guid.NewGuid().ToString("N") + ".xml"), Path.Combine(Path.GetTempPath(), "sortie.xml"));

            error = Path.Combine(Environment.CurrentDirectory, "RT2012.err");
            Assert.True(File.Exists(error));
            Assert.NotEqual("", File.ReadAllText(error, Encoding.Unicode).Trim());
        }
    }
}
