/*
 * Runs the input, calculation and output services in sequence without a window. LireDonneesEntrees
 * parses a building file into an Etude, and RealiseCalculs fills its flows. Rechercher returns
 * candidate units, and EcrireDonneesSorties writes the chosen one as XML. Separate tests check
 * that a non-numeric field yields null, and that a dwelling edit in LogementWindowViewModel is
 * dropped when the window exits without validation. One LuaService over a LuaRepository is shared
 * by all tests.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DalsaTia.Models;
using DalsaTia.Models.Data;
using DalsaTia.Services;
using DalsaTia.ViewModels;
using LandaNia;
using SoltaRix;
using Xunit;

namespace DalsaTia.Tests
{
    /// <summary>
    /// The services behind the main window, run headless the way MainWindowViewModel chains them:
    /// read Batiment.txt, calculate, search the units, write result.xml for the chosen one.
    /// </summary>
    public class ServicesTests
    {
        static readonly LuaService lua = new LuaService(new LuaRepository());

        [Fact]
        public void BatimentTxt_IsCalculated_AndTheChosenUnitIsWritten()
        {
            var io = new InputOutputService();
            var calcul = new CalculService(lua, new HygrogeniusService());
            string dossier = Path.Combine(Path.GetTempPath(), "dalsatia-test");
            Directory.CreateDirectory(dossier);
            string resultat = Path.Combine(dossier, "result.xml");

            Etude etude = io.LireDonneesEntrees(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Batiment.txt"));
            Assert.Equal(2, etude.Logements.Count);
            // RealiseCalculs must return 0 for this file before the unit search and its flow
            // totals are checked.
            Assert.Equal(0, calcul.RealiseCalculs(etude));
            var caissons = calcul.Rechercher(etude);
            // A collective building: the flows of all ten dwellings, not the first T2's alone.
            Assert.Equal(200, etude.Debits.QMin, 0);
            Assert.Equal(1265, etude.Debits.QMax, 0);
            Assert.Equal("CEC 1200", caissons[0].Nom);

            // The chosen unit is stored on the study before writing, and the XML must contain its
            // name.
            etude.Caisson = caissons[0];
            Assert.True(io.EcrireDonneesSorties(etude, resultat));
            string xml = File.ReadAllText(resultat);
            Assert.Contains(caissons[0].Nom, xml);
            Directory.Delete(dossier, true);
        }

        [Fact]
        public void MalformedDwellingLine_GivesNoStudy()
        {
            string fichier = Path.Combine(Path.GetTempPath(), "dalsatia-malforme.txt");
            // "un" stands where the third dwelling line needs a number, so the whole read fails
            // and returns null instead of a partial study.
            File.WriteAllText(fichier, "HYGROB;3;11;5;2;120;0;0;0;0\nT2;0;1;1;0;4\nT3;0;un;1;0;6\n");
            Assert.Null(new InputOutputService().LireDonneesEntrees(fichier));
            File.Delete(fichier);
        }

        [Fact]
        public void DwellingEditedInTheWindow_ThenClosedWithoutValidating_LeavesTheStudyUnchanged()
        {
            var etude = new Etude { Logements = new List<Logement> { new Logement { TypeLogement = TypeLogement.T2, NbSalleDeBain = 1, NbWc = 1, Quantite = 1 } } };
            // The view model edits its own dwelling list; OnExit without validating must leave the
            // study's dwellings as they were.
            var vm = new LogementWindowViewModel(lua, etude);
            vm.Logements[0].TypeLogement = TypeLogement.T4;
            vm.Logements[0].NbWc = 2;
            vm.OnExit();

            Assert.Equal(TypeLogement.T2, etude.Logements[0].TypeLogement);
            Assert.Equal(1, etude.Logements[0].NbWc);
        }
    }
}
