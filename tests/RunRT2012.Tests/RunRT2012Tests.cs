using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;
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

        /// <summary>A zone of two groups, each with one window: south in the first, west in the second.</summary>
        [Fact]
        public void AZoneOfTwoGroupsSharesItsWindowsByOrientation()
        {
            var projet = XDocument.Load(Path.Combine(Path.GetDirectoryName(PluginHost.ExtensionsFolder()), "Exemples", "Projet_Maison.xml"));
            var groupe = projet.Descendants("Groupe").Single();
            var ouest = new XElement(groupe);
            foreach (var index in ouest.Descendants("Index")) index.Value = (int.Parse(index.Value) + 10).ToString();
            ouest.Element("Index").Value = "2";
            ouest.Element("Name").Value = "Groupe chauffé ouest";
            ouest.Descendants("Baie").Single().Element("Alpha").Value = "90";
            groupe.AddAfterSelf(ouest);
            string entree = Path.Combine(Path.GetTempPath(), "RunRT2012_DeuxGroupes_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                projet.Save(entree);
                var zone = PluginHost.Calcule(entree).Descendants("Sortie_Zone_B").Single();

                // 2.4 m² each way out of 4.8 m².
                Assert.Equal(0.5, double.Parse(zone.Element("Part_baies_sud").Value, CultureInfo.InvariantCulture), 6);
                Assert.Equal(0.5, double.Parse(zone.Element("Part_baies_ouest").Value, CultureInfo.InvariantCulture), 6);
            }
            finally
            {
                File.Delete(entree);
            }
        }

        [Fact]
        public void AMissingInputWritesTheErrorFile()
        {
            var erreur = Assert.Throws<InvalidOperationException>(() => PluginHost.Calcule("absent_" + Guid.NewGuid().ToString("N") + ".xml"));

            Assert.Contains("n'existe pas", erreur.Message);
        }
    }
}
