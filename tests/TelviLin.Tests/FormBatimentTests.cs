/*
 * Opens the building dialog on real WinForms controls and edits its grid cell by cell, then checks
 * both the grid and the Calculs object behind it. Each test builds a fresh two-type building,
 * shows the form, pumps messages with Application.DoEvents after every change so the grid's events
 * run, and finds the DataGridView inside the UltraGrid. All tests share the static
 * Calculs.caissonsMain, which is set once before any test runs.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Caissons;
using TelviLin;
using Xunit;

namespace TelviLin.Tests
{
    /// <summary>
    /// Drives the building dialog as a user would, through the grid's cells (the grid stand-in
    /// draws with a DataGridView); needs a display (xvfb-run).
    /// </summary>
    public class FormBatimentTests
    {
        static FormBatimentTests()
        {
            // This static field is set once for the whole class, so every test reads the same
            // CaissonsMain.
            Calculs.caissonsMain = new CaissonsMain();
        }

        static Calculs DeuxTypes()
        {
            // A T2 row with 4 dwellings and a 100L tank, and a T3 row with 6 dwellings and a 200L
            // tank.
            var calculs = new Calculs { typeVentilation = "HygroB" };
            calculs.logements.Add(new LogementSimple { typeHabitation = "T2", nbSdb = 1, nbWc = 1, nbLogements = 4, aquacosy = "100L" });
            calculs.logements.Add(new LogementSimple { typeHabitation = "T3", nbSdb = 1, nbWc = 1, nbLogements = 6, aquacosy = "200L" });
            return calculs;
        }

        static DataGridView Grille(Form form)
        {
            // Single throws if there is not exactly one UltraGrid, or not exactly one DataGridView
            // inside it.
            return form.Controls.OfType<Infragistics.Win.UltraWinGrid.UltraGrid>().Single().Controls.OfType<DataGridView>().Single();
        }

        static void Saisit(DataGridView grille, int ligne, string colonne, object valeur)
        {
            // The cell is made current before its value is set, so the grid treats the change as
            // the user's edit on that row.
            grille.CurrentCell = grille.Rows[ligne].Cells[colonne];
            grille.Rows[ligne].Cells[colonne].Value = valeur;
            // Pumps pending messages so the grid's handlers have run before the caller checks
            // anything.
            Application.DoEvents();
        }

        [Fact]
        public void Load_ShowsTheDwellings_AndOffersTheTankSizesTheScriptsAllow()
        {
            var form = new FormBatiment(true) { calculs = DeuxTypes() };
            form.Show();
            Application.DoEvents();
            DataGridView grille = Grille(form);

            // The template row for new entries is not counted.
            Assert.Equal(2, grille.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
            var t2 = (DataGridViewComboBoxCell)grille.Rows[0].Cells["Aquacosy"];
            var t3 = (DataGridViewComboBoxCell)grille.Rows[1].Cells["Aquacosy"];
            // A T2 is offered only the 100L tank, while a T3 gets both sizes.
            Assert.Equal(new object[] { "100L" }, t2.Items.Cast<object>().ToArray());
            Assert.Equal(new object[] { "100L", "200L" }, t3.Items.Cast<object>().ToArray());
            Assert.Equal("200L", t3.Value);
            form.Dispose();
        }
    
        [Fact]
        public void TypeChange_ResetsTheCounts_MarksTheRowWrong_AndTheDialogStaysOpen()
        {
            Calculs calculs = DeuxTypes();
            var form = new FormBatiment(true) { calculs = calculs };
            form.Show();
            Application.DoEvents();
            DataGridView grille = Grille(form);

            Saisit(grille, 1, "Logement", "T5");
            // Leaving the row commits it.
            grille.CurrentCell = grille.Rows[0].Cells["Logement"];
            Application.DoEvents();

            LogementSimple t5 = calculs.logements[1];
            Assert.Equal("T5", t5.typeHabitation);
            // Changing the type resets every sanitary count to zero and the dwelling count to 1.
            Assert.Equal(0, t5.nbSdb + t5.nbWc + t5.nbSalleEau + t5.nbSdbWc);
            Assert.Equal(1, t5.nbLogements);
            // Only the 200 L tank fits a T5.
            Assert.Equal("200L", t5.aquacosy);
            // Orange marks a row whose data is not complete.
            Assert.Equal(System.Drawing.Color.Orange, grille.Rows[1].DefaultCellStyle.BackColor);

            // Valider is refused: a message box says so (closed here), the dialog stays.
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f != form).ToList())
                    f.Close();
            };
            timer.Start();
            form.Close();
            timer.Stop();
            // The refused close leaves the form alive and visible.
            Assert.False(form.IsDisposed);
            Assert.True(form.Visible);

            Saisit(grille, 1, "nbSdb", "1");
            Saisit(grille, 1, "nbWc", "1");
            grille.CurrentCell = grille.Rows[0].Cells["Logement"];
            Application.DoEvents();
            // After one bathroom and one WC are filled in and the row is left, the row turns white
            // and the building passes its check.
            Assert.Equal(System.Drawing.Color.White, grille.Rows[1].DefaultCellStyle.BackColor);
            Assert.True(calculs.isBatimentCorrect());
            form.Close();
            // A form opened with Show is disposed when it is closed.
            Assert.True(form.IsDisposed);
        }

        [Fact]
        public void AddingAndRemovingRows_ChangesTheBuilding()
        {
            Calculs calculs = DeuxTypes();
            var form = new FormBatiment(false) { calculs = calculs };
            form.Show();
            Application.DoEvents();
            DataGridView grille = Grille(form);

            // Typing into the template line adds a dwelling type.
            int nouvelle = grille.NewRowIndex;
            grille.CurrentCell = grille.Rows[nouvelle].Cells["Logement"];
            // BeginEdit creates the ComboBox editing control, and setting its SelectedItem stands
            // in for the user's choice.
            grille.BeginEdit(false);
            ((ComboBox)grille.EditingControl).SelectedItem = "T4";
            grille.EndEdit();
            Application.DoEvents();
            // This text is only used as the failure message of the next assertion.
            string diag = $"rows {grille.Rows.Count} new {grille.NewRowIndex} was {nouvelle} val '{grille.Rows[nouvelle].Cells["Logement"].Value}' edit {grille.EditingControl?.GetType()} tag {grille.Rows[nouvelle].Tag}";
            // Committing the template row adds a third dwelling type to Calculs.
            Assert.True(3 == calculs.logements.Count, diag);
            Assert.Equal("T4", calculs.logements[2].typeHabitation);

            // The remove button of the first row.
            typeof(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(grille, new object[] { new DataGridViewCellEventArgs(grille.Columns["remove"].Index, 0) });
            // The click on row 0's remove cell is invoked through the protected OnCellClick, and
            // DoEvents lets it take effect.
            Application.DoEvents();
            // The T2 is removed and the order of the remaining rows is kept.
            Assert.Equal(new[] { "T3", "T4" }, calculs.logements.Select(l => l.typeHabitation));
            Assert.Equal(2, grille.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
            form.Dispose();
        }
    }
}
