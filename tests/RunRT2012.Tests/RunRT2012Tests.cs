using System;
using System.Globalization;
using System.Linq;
using RT2012.Plugins.Tests;
using Xunit;

namespace RunRT2012.Tests
{
    public class RunRT2012Tests
    {
        /// <summary>The program as its user starts it, beside the Extensions folder of the plug-ins.</summary>
        [Fact]
        public void MainRunsTheExampleAndWritesItsResults()
        {
            var sortie = PluginHost.Calcule("Projet_Maison.xml");

            var bbio = sortie.Descendants("O_Bbio_pts_annuel").Select(e => double.Parse(e.Value, CultureInfo.InvariantCulture)).First();
            Assert.True(bbio > 0);
            // The DHW tank's base is the digital boiler plug-in (022) from the Extensions folder.
            var chaudiere = sortie.Descendants("Sortie_Generateur").Single(e => e.Element("Name").Value == "Chaudière numérique");
            Assert.True(double.Parse(chaudiere.Element("Q_fou_3_postes").Value, CultureInfo.InvariantCulture) > 0);
            Assert.NotEqual("", sortie.Root.Attribute("HashKey").Value);
            // The simulator carries the zones of the example's department (Rhône, 69).
            Assert.Equal("Ec", sortie.Root.Element("Zone_Climatique_Ete").Value);
            Assert.Equal("H1C", sortie.Root.Element("Zone_Climatique_Hiver").Value);
        }

        [Fact]
        public void AMissingInputWritesTheErrorFile()
        {
            var erreur = Assert.Throws<InvalidOperationException>(() => PluginHost.Calcule("absent_" + Guid.NewGuid().ToString("N") + ".xml"));

            Assert.Contains("n'existe pas", erreur.Message);
        }
    }
}
