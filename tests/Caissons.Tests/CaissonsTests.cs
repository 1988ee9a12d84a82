/*
 * Tests of the ventilation-unit selection library call one shared CaissonsMain. They cover unit
 * selection for a flow and pressure point, terminal and tank data, inlet counts, the XML export of
 * unit flows and powers, and the double-flow efficiency. Several of these calls run scripts, so
 * the class joins the non-parallel collection and its tests run one at a time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Caissons;
using Xunit;

namespace Caissons.Tests
{
    // The scripts share one static interpreter: the tests run one after the other.
    [CollectionDefinition("lua", DisableParallelization = true)]
    public class LuaCollection { }

    [Collection("lua")]
    public class CaissonsTests
    {
        /// <summary>
        /// Built once for the class; every test calls into this same instance.
        /// </summary>
        static readonly CaissonsMain caissons = new CaissonsMain();

        /// <summary>
        /// Only the base and peak flows, the pressure and the ventilation type vary. Every other
        /// argument of lanceCalculs is held fixed, so the tests differ only in these four.
        /// </summary>
        static List<CaissonResultat> Selection(double qBase, double qPointe, int pression, string typeVentilation = "HygroB")
        {
            return caissons.lanceCalculs("11", qBase, qPointe, pression, 0, 0, 0, 10, typeVentilation, 0, 0, false, false, false,
                null, "T3", 1, 1, 0, 0, false, "", "", "", "", "", 0, 0, 0, 0, 0, 0);
        }

        [Fact]
        public void LanceCalculs_ListsTheUnitsReachingThePoint_AndMoreFlowChangesTheList()
        {
            var petits = Selection(200, 1265, 120);
            var grands = Selection(2400, 3300, 200, "Auto");

            // The expected order is the order in which lanceCalculs returns the units, so a
            // reordering fails just as a different unit would.
            Assert.Equal(new[] { "CEC 1200" }, petits.Select(c => c.ToString()));
            CaissonResultat c1 = petits[0];
            // 10 % leakage on both flows, the required pressure at both points.
            Assert.Equal(220, c1.debitBaseExtraction, 6);
            // Both flows carry the leakage: 200 × 1.1 = 220 and 1265 × 1.1 = 1391.5.
            Assert.Equal(1391.5, c1.debitPointeExtraction, 6);
            Assert.Equal(120, c1.pressionPointeExtraction);
            Assert.True(c1.puissancePointe > c1.puissanceBase);
            Assert.Equal(2, c1.declinaisons.Count);
            Assert.Equal("512102", c1.declinaisons[0].code);
            Assert.Equal(250, c1.declinaisons[0].diamRaccord);
            Assert.Equal(8, c1.declinaisons[0].bruitConduitY.Count);

            Assert.Equal(new[] { "CEC 6000", "CEC 4000" }, grands.Select(c => c.ToString()));
        }

        [Fact]
        public void GetInfoBouche_HygroKitchen_CalculeWeightsTheBoostFlow()
        {
            InfoBouche cuisine = caissons.getInfoBouche((int)TypeFlux.simpleFlux, "Hygro B", "3011", 0, false, false);
            Assert.Equal("HT", cuisine.typeBouche);
            double qMax = 0, qMin = 0, qMaxNF = 0;
            // calcule writes its results through the ref locals. With 0.5, the maximum is weighted
            // half boosted and half at 60 % RH: 0.5 × 105 + 0.5 × 45 = 75.
            cuisine.calcule(0.5, ref qMax, ref qMin, ref qMaxNF);
            // T3: 10 m3/h minimum, 45 at 60 % RH, 105 boosted.
            Assert.Equal(10, qMin);
            Assert.Equal(0.5 * 105 + 0.5 * 45, qMax);
            Assert.Equal(105, qMaxNF);

            InfoBouche sdb = caissons.getInfoBouche((int)TypeFlux.simpleFlux, "Auto", "3011", 1, false, false);
            // The kitchen's locals are reused, so the assertion needs qMax replaced by 30 rather
            // than left at 75.
            sdb.calcule(0.5, ref qMax, ref qMin, ref qMaxNF);
            Assert.Equal("Non", sdb.typeBouche);
            Assert.Equal(30, qMax);
        }

        [Fact]
        public void InfoAquacosy_OffersTheTankSizesOfTheDwelling()
        {
            // Joins the aqua labels of the offered tanks with commas, so the order of the returned
            // list is checked as well.
            string Tailles(string logement) => string.Join(",", caissons.infoAquacosy("HygroB", "", logement, 1, 1, 0, 0, false, "").Select(a => a.aqua));

            Assert.Equal("100L", Tailles("T2"));
            Assert.Equal("100L,200L", Tailles("T3"));
            Assert.Equal("200L", Tailles("T5"));
            InfoAquacosy t3 = caissons.infoAquacosy("HygroB", "", "T3", 1, 1, 0, 0, false, "")[1];
            // COP on the 200 L line above 57 m3/h of mean extracted flow.
            Assert.True(t3.debit >= 57);
            // At the minimum of 57 m3/h this line gives 0.004 × 57 + 3.18 = 3.408.
            Assert.Equal(0.004 * t3.debit + 3.18, t3.cop, 3);
        }

        [Fact]
        public void EntreeAir_AddsTheInletsOfEveryDwelling()
        {
            var entrees = new Dictionary<string, int>();
            var regulateurs = new Dictionary<string, int>();
            // The two dictionaries carry over between calls, so the second call adds to the counts
            // of the first: 4 + 2 = 6 living-room inlets.
            EntreeAir.ajoutEntreeAir(caissons, 1, "Auto", "3011", 4, entrees, regulateurs);
            EntreeAir.ajoutEntreeAir(caissons, 1, "Auto", "2011", 2, entrees, regulateurs);
            // Living room 45 in each flat; 2 bedrooms in a T3, 1 in a T2.
            Assert.Equal(6, entrees["EA 45"]);
            Assert.Equal(4 * 2 + 2 * 1, entrees["EA 30"]);
        }

        [Fact]
        public void CreeXml_WritesTheUnitFlowsAndPowers()
        {
            string fichier = Path.Combine(Path.GetTempPath(), "caissons-rt-test.xml");
            string xml = ExportRT.creeXml(fichier, "Hygro B", 0, "CEC 1200", "CEC 1200", false, 220, 1391.5, 300, 0, 0, 0, 26, 135, 0, 0, 0, -7, false, false, true, 105, 10, "2");
            // creeXml both writes the file and returns its text, and the two must match.
            Assert.Equal(xml, File.ReadAllText(fichier));
            File.Delete(fichier);
            Assert.Contains("<Type_SystHygro>2</Type_SystHygro>", xml);
            // Humidity-controlled: both extract flows are the mean flow QvRep.
            Assert.Contains("<Q_base_rep>300</Q_base_rep>", xml);
            Assert.Contains("<Q_pointe_rep>300</Q_pointe_rep>", xml);
            Assert.Contains("<Pvent_pointe_rep>135</Pvent_pointe_rep>", xml);
            Assert.Contains("<smea>105</smea>", xml);
        }

        [Fact]
        public void ScriptError_IsShownAndTheCallGivesAnEmptyList()
        {
            // call() shows the Lua error in a message box, then returns null: close the box when it opens.
            bool affiche = false;
            // A Windows Forms timer ticks through this thread's message loop, which the box's own
            // modal loop runs while the call is blocked.
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                // Copied first, since closing a form removes it from OpenForms during the loop.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    // Any open form counts as the error box.
                    affiche = true;
                    f.Close();
                }
            };
            timer.Start();
            List<CaissonResultat> r = Selection(200, 1265, 120, "Hygro C");
            timer.Stop();
            Assert.Empty(r);
            Assert.True(affiche);
        }
    
        [Fact]
        public void CalculRendementDF_PlateIsComputed_RotaryEngineRefusesTheProgramKey()
        {
            string certificat = "";
            double plaque = ExportRT.calculRendementDF(-7, "DUOTECH 1000", 800, 800, 4, ref certificat);
            // The Lanvorix engine refuses the placeholder keys: the reply holds no result, every value reads 0.
            double rotatif = ExportRT.calculRendementDF(-7, "ROTATECH 62", 5000, 5000, 4, ref certificat);

            Assert.InRange(plaque, 50, 100);
            Assert.Equal(0, rotatif);
            // certificat is passed by ref to both calls, so this checks the value left by the
            // rotary call.
            Assert.Equal("0", certificat);
        }
    }
}
