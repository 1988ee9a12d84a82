/*
 * Calls the Lua-backed repository directly. It covers unit selection for given flows, pressure and
 * rule; per-dwelling vent data; tank sizing; and script errors reaching the caller as
 * LuaScriptException. Selection fills LanceCalculs' long argument list with fixed values, so only
 * segment, the two flows, pressure and rule vary. One repository is shared by all tests.
 */
using System.Linq;
using DalsaTia.Models.Data;
using LandaNia;
using LandaNia.Data;
using NLua.Exceptions;
using SoltaRix;
using Xunit;

namespace LandaNia.Tests
{
    public class LuaRepositoryTests
    {
        static readonly LuaRepository repository = new LuaRepository();

        static System.Collections.Generic.List<EtudeCaisson> Selection(double qBase, double qPointe, int pression, Regle regle, string segment = "11")
        {
            // The 10 among the fixed values matches the 10 % leakage in the QvRep check: 200 x 1.1
            // = 220 and 1265 x 1.1 = 1391.5.
            return repository.LanceCalculs(segment, qBase, qPointe, pression, 0, 0, 0, 10, regle, 0, 0, false, false, false,
                null, "T3", 1, 1, 0, 0, false, "", "", "", "", "", 0, 0, 0, 0, 0, 0);
        }

        [Fact]
        public void LanceCalculs_GivesOneStudyEntryPerUnit_FromTheScriptsWithTheNilSlot()
        {
            var petits = Selection(200, 1265, 120, Regle.HygroB);
            var grands = Selection(2400, 3300, 200, Regle.Auto);

            EtudeCaisson c = Assert.Single(petits);
            Assert.Equal("CEC 1200", c.Nom);
            Assert.Equal("512102", c.Code);
            Assert.True(c.PuissancePointe > c.PuissanceBase);
            // Mean flow of 22 h at base and 2 h at peak, with 10 % leakage: (22 x 220 + 2 x 1391.5) / 24.
            Assert.Equal((22 * 220 + 2 * 1391.5) / 24, c.QvRep, 1);
            // The larger flows give two units, returned with the bigger one first.
            Assert.Equal(new[] { "CEC 6000", "CEC 4000" }, grands.Select(x => x.Nom));
        }

        [Fact]
        public void GetInfoBouche_UnknownDwellingGivesNull_KitchenCalcule()
        {
            // An unknown dwelling code gives null rather than an exception.
            Assert.Null(repository.GetInfoBouche(TypeFlux.SimpleFlux, Regle.HygroB, "9011", 0, Domaine.Collectif, false));

            InfoBouche cuisine = repository.GetInfoBouche(TypeFlux.SimpleFlux, Regle.Auto, "4011", 0, Domaine.Collectif, false);
            double qMax = 0, qMin = 0, qMaxNF = 0;
            // calcule writes through its ref arguments. With 0.25, qMax is a quarter of the
            // boosted flow plus three quarters of the base: 30 + 33.75 = 63.75.
            cuisine.calcule(0.25, ref qMax, ref qMin, ref qMaxNF);
            // T4, self-regulating: 45 base, 120 boosted.
            Assert.Equal("T", cuisine.typeBouche);
            Assert.Equal(0.25 * 120 + 0.75 * 45, qMax);
            Assert.Equal(45, qMin);
            Assert.Equal(120, qMaxNF);
        }

        [Fact]
        public void InfoAquacosy_MapsTheTankLabels()
        {
            var t3 = repository.InfoAquacosy(Regle.HygroB, "", TypeLogement.T3, 1, 1, 0, 0, Domaine.Collectif, "");
            Assert.Equal(new[] { TypeAquacosy.L100, TypeAquacosy.L200 }, t3.Select(a => a.aqua).ToArray());
            // L185 with 40 gives L200, and cop = 0.03 x 40 + 1.7 = 2.9, checked to three places.
            var gros = repository.CalculDonneesAeraulix(Regle.HygroB, TypeAquacosy.L185, 40, Domaine.Collectif);
            Assert.Equal(TypeAquacosy.L200, gros.aqua);
            Assert.Equal(0.03 * 40 + 1.7, gros.cop, 3);
        }

        [Fact]
        public void ScriptError_ReachesTheCaller()
        {
            // A negative base flow makes the script raise an error whose text arrives in the
            // exception message.
            var e = Assert.Throws<LuaScriptException>(() => Selection(-10, 100, 120, Regle.Auto));
            Assert.Contains("Debit negatif", e.Message);
        }
    }
}
