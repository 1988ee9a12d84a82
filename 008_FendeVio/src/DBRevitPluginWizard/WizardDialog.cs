/*
 * Collects gbXML conversion settings in a two-column table: two tolerance text boxes, then six
 * check boxes on full-width rows, then OK and Cancel. The field initialisers give the starting
 * values. The read-only properties return the controls' current state, so the caller reads them
 * after ShowDialog. Only a click on OK sets WizardSuccess; Cancel, Escape or the close box leave
 * it false.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DBRevitPluginWizard
{
    /// <summary>
    /// Export settings for the gbXML to SyraTix conversion. OK sets WizardSuccess; the values start at
    /// the converter's own defaults.
    /// </summary>
    public class WizardDialog : Form
    {
        /// <summary>
        /// The starting values, 0.25 for separation and 5 for angle, are plain text; nothing here
        /// parses or checks them.
        /// </summary>
        private readonly TextBox _separationTolerance = new TextBox { Text = "0.25" };
        private readonly TextBox _angularTolerance = new TextBox { Text = "5" };
        private readonly CheckBox _createStoreyBlocks = new CheckBox { Text = "Create storey blocks", Checked = true };
        private readonly CheckBox _gbXMLThermalProperties = new CheckBox { Text = "Import gbXML thermal properties" };
        private readonly CheckBox _allowOpenManifoldBlocks = new CheckBox { Text = "Allow open manifold blocks" };
        private readonly CheckBox _importAsBuildingBlocks = new CheckBox { Text = "Import as building blocks", Checked = true };
        private readonly CheckBox _importShadeSurfaces = new CheckBox { Text = "Import shade surfaces", Checked = true };
        private readonly CheckBox _mergeCoplanarSurfaces = new CheckBox { Text = "Merge coplanar shade surfaces", Checked = true };

        public WizardDialog(string gbXMLFile)
        {
            Text = "Export to SyraTix";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(420, 270);
            var layout = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, Padding = new Padding(10) };
            layout.Controls.Add(new Label { Text = "gbXML file: " + gbXMLFile, AutoSize = true }, 0, 0);
            // The file label is taken back from cell (0, 0) so that it can span both columns.
            layout.SetColumnSpan(layout.GetControlFromPosition(0, 0), 2);
            layout.Controls.Add(new Label { Text = "Adjacency separation tolerance (m):", AutoSize = true }, 0, 1);
            layout.Controls.Add(_separationTolerance, 1, 1);
            layout.Controls.Add(new Label { Text = "Adjacency angular tolerance (deg):", AutoSize = true }, 0, 2);
            layout.Controls.Add(_angularTolerance, 1, 2);
            int row = 3;
            // Rows start at 3, after the file label and the two tolerance rows, so the six options
            // fill rows 3 to 8 and the buttons go on row 9.
            foreach (CheckBox option in new[] { _createStoreyBlocks, _gbXMLThermalProperties, _allowOpenManifoldBlocks, _importAsBuildingBlocks, _importShadeSurfaces, _mergeCoplanarSurfaces })
            {
                option.AutoSize = true;
                layout.Controls.Add(option, 0, row);
                layout.SetColumnSpan(option, 2);
                row++;
            }
            // DialogResult on each button closes the modal form without further code; Enter and
            // Escape reach the buttons through AcceptButton and CancelButton.
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            ok.Click += (sender, e) => WizardSuccess = true;
            layout.Controls.Add(ok, 0, row);
            layout.Controls.Add(cancel, 1, row);
            Controls.Add(layout);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        public bool WizardSuccess { get; private set; }

        /// <summary>
        /// Returned as typed, so a caller must parse it and handle text that is not a number.
        /// </summary>
        public string AdjacencySeparationTolerance
        {
            get { return _separationTolerance.Text; }
        }

        public string AdjacencyAngularTolerance
        {
            get { return _angularTolerance.Text; }
        }

        public bool CreateStoreyBlocks
        {
            get { return _createStoreyBlocks.Checked; }
        }

        public bool GbXMLThermalProperties
        {
            get { return _gbXMLThermalProperties.Checked; }
        }

        public bool AllowOpenManifoldBlocks
        {
            get { return _allowOpenManifoldBlocks.Checked; }
        }

        public bool ImportAsBuildingBlocks
        {
            get { return _importAsBuildingBlocks.Checked; }
        }

        public bool ImportShadeSurfaces
        {
            get { return _importShadeSurfaces.Checked; }
        }

        public bool MergeCoplanarSurfaces
        {
            get { return _mergeCoplanarSurfaces.Checked; }
        }
    }
}
