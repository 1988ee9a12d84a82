/*
 * Presents the building's dwellings in an editable grid and keeps each grid row in step with a
 * LogementSimple object in calculs.logements, linked through the data row's Tag. Load copies the
 * dwellings into rows; cell edits copy values back into the object and, in Aquacosy mode, refresh
 * that row's Aquacosy choices; inserted rows create and register a new object; the remove button
 * deletes both. Rows are coloured by whether calculs accepts their configuration, and closing is
 * refused while calculs rejects the building. calculs must be assigned before the form loads.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Infragistics;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;

using Caissons;

namespace TelviLin
{
    public partial class FormBatiment : Form
    {
        public Calculs calculs;
        public bool bAquacosy;

        public FormBatiment(bool aquacosy)
        {
            // Must be set before InitializeComponent, which reads bAquacosy to choose the grid
            // width, button position and window size.
            bAquacosy = aquacosy;

            InitializeComponent();

            ultraGridCollectif.InitializeRow += new InitializeRowEventHandler(OnInitializeRow);
            ultraGridCollectif.ClickCellButton += new CellEventHandler(OnClickCellButton);
        }
        /// <summary>
        /// Fires for the remove column, the one styled as a button; the row and its LogementSimple
        /// are removed together so the grid and calculs.logements stay matched.
        /// </summary>
        private void OnClickCellButton(object sender, CellEventArgs e)
        {
            Infragistics.Win.UltraWinDataSource.UltraDataRow row = e.Cell.Row.ListObject
                as Infragistics.Win.UltraWinDataSource.UltraDataRow;
            if (row != null)
            {
                LogementSimple logement = row.Tag as LogementSimple;
                if (logement != null)
                {
                    ultraDataSourceListeLogements.Rows.Remove(row);
                    calculs.logements.Remove(logement);
                }
            }
        }
        /// <summary>
        /// ReInitialize is false only on a row's first initialisation, so the garbage image is
        /// loaded once per row rather than on every refresh.
        /// </summary>
        private void OnInitializeRow(object sender, InitializeRowEventArgs e)
        {
            if (!e.ReInitialize)
            {
                System.ComponentModel.ComponentResourceManager resources = new
                    System.ComponentModel.ComponentResourceManager(typeof(FormBatiment));

                e.Row.Cells["remove"].Value = (Image)resources.GetObject("garbage");
            }
        }
        private void FormBatiment_Load(object sender, EventArgs e)
        {
            UltraGridColumn col = ultraGridCollectif.DisplayLayout.Bands[0].Columns["Logement"];
            ValueList valueList = new ValueList();
            valueList.ValueListItems.Add("T1");
            valueList.ValueListItems.Add("T2");
            valueList.ValueListItems.Add("T3");
            valueList.ValueListItems.Add("T4");
            valueList.ValueListItems.Add("T5");
            valueList.ValueListItems.Add("T6");
            valueList.ValueListItems.Add("T7");
            col.ValueList = valueList;
            
            // Dwellings with a null or empty code are skipped: they stay in calculs.logements but
            // get no row, so they cannot be edited or removed here.
            foreach (LogementSimple l in calculs.logements)
            {
                if (l.code == null || l.code.Length == 0)
                    continue;
                Infragistics.Win.UltraWinDataSource.UltraDataRow ligne = ultraDataSourceListeLogements.Rows.Add();
                // The indexes follow the data source column order: Logement, nbSdb, NbWc,
                // nbSalleEau, Qte, nbSdbWc, Aquacosy.
                ligne[0] = l.typeHabitation;
                ligne[1] = l.nbSdb;
                ligne[2] = l.nbWc;
                ligne[3] = l.nbSalleEau;
                ligne[4] = l.nbLogements;
                ligne[5] = l.nbSdbWc;
                ligne[6] = l.aquacosy;
                ligne.Tag = l;
            }

            UltraGridColumn removeColumn = ultraGridCollectif.DisplayLayout.Bands[0].Columns["remove"];
            removeColumn.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button;
            removeColumn.ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always;
            ultraGridCollectif.DisplayLayout.Bands[0].Columns["Aquacosy"].Hidden = !bAquacosy;

            // Replays a cell update on the nbSalleEau column so that each row builds its Aquacosy
            // drop-down without triggering the reset applied when the Logement column changes.
            foreach (UltraGridRow row in ultraGridCollectif.Rows)
            {
                ultraGridCollectif_AfterCellUpdate(this, new CellEventArgs(row.Cells["nbSalleEau"])); 
            }
        }
        /// <summary>
        /// Copies the edited row back into its LogementSimple, then refreshes the Aquacosy options
        /// unless the Aquacosy cell itself was edited. Rows with no LogementSimple tag are ignored.
        /// </summary>
        private void ultraGridCollectif_AfterCellUpdate(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
        {
            LogementSimple logement = null;
            if (e != null)
            {
                logement = (e.Cell.Row.ListObject as Infragistics.Win.UltraWinDataSource.UltraDataRow).Tag as LogementSimple;
                if (logement == null)
                    return;
            }
            if (e != null)
            {
                // Choosing a new dwelling type resets the room counts to 0 and the quantity to 1,
                // so counts from the previous type are not carried over.
                if (e.Cell.Column.Index == 0)
                {
                    e.Cell.Row.Cells["nbSdb"].Value = 0;
                    e.Cell.Row.Cells["nbWc"].Value = 0;
                    e.Cell.Row.Cells["nbSalleEau"].Value = 0;
                    e.Cell.Row.Cells["nbSdbWc"].Value = 0;
                    e.Cell.Row.Cells["Qte"].Value = 1;
                    e.Cell.Row.Cells["nbSdbWc"].Activation = Activation.AllowEdit;
                }

                // DBNull cells, such as unfilled cells in a new row, are stored as an empty string
                // or 0.
                logement.typeHabitation = Convert.IsDBNull(e.Cell.Row.Cells[0].Value) ? "" : e.Cell.Row.Cells[0].Value.ToString();
                logement.nbSdbWc = Convert.IsDBNull(e.Cell.Row.Cells["nbSdbWc"].Value) ? 0 : Convert.ToInt32(e.Cell.Row.Cells["nbSdbWc"].Value);
                logement.nbSdb = Convert.IsDBNull(e.Cell.Row.Cells["nbSdb"].Value) ? 0 : Convert.ToInt32(e.Cell.Row.Cells["nbSdb"].Value);
                logement.nbWc = Convert.IsDBNull(e.Cell.Row.Cells["nbWc"].Value) ? 0 : Convert.ToInt32(e.Cell.Row.Cells["nbWc"].Value);
                logement.nbSalleEau = Convert.IsDBNull(e.Cell.Row.Cells["nbSalleEau"].Value) ? 0 : Convert.ToInt32(e.Cell.Row.Cells["nbSalleEau"].Value);
                logement.nbLogements = Convert.IsDBNull(e.Cell.Row.Cells["Qte"].Value) ? 0 : Convert.ToInt32(e.Cell.Row.Cells["Qte"].Value);
            }
            if (e == null || e.Cell.Column.Key != "Aquacosy")
            {
                if (!bAquacosy)
                    return;

                ValueList valueList = new ValueList();

                string typeSystemeVentilation = calculs.typeVentilation;
                // The options depend on the ventilation type and the current room counts, so they
                // are rebuilt after any other cell changes.
                List<InfoAquacosy> infos =
                    Calculs.caissonsMain.infoAquacosy(typeSystemeVentilation, "", logement.typeHabitation,
                    logement.nbSdb, logement.nbWc, logement.nbSalleEau, logement.nbSdbWc, false, "1");

                bool bAquaInList = false;

                foreach (InfoAquacosy i in infos)
                {
                    if (i.aqua == logement.aquacosy)
                    {
                        bAquaInList = true;
                    }
                    if (i.aqua == "100L")
                    {
                        valueList.ValueListItems.Add("100L");
                    }
                    if (i.aqua == "200L")
                    {
                        valueList.ValueListItems.Add("200L");
                    }
                    e.Cell.Row.Cells["Aquacosy"].ValueList = valueList;
                }
                // A current choice that is still offered is kept as it is. Otherwise it is
                // replaced: for example, a dwelling on "200L" whose options are now only "100L"
                // switches to "100L", and with no options the value is cleared and the drop-down
                // removed.
                if (bAquaInList)
                    return;
                if (valueList.ValueListItems.Count > 0)
                {
                    logement.aquacosy = valueList.ValueListItems[0].ToString();
                }
                else
                {
                    logement.aquacosy = "";
                    e.Cell.Row.Cells["Aquacosy"].ValueList = null;
                }
                e.Cell.Row.Cells["Aquacosy"].Value = logement.aquacosy;
            }
            else
                logement.aquacosy = e.Cell.Row.Cells["Aquacosy"].Value.ToString();
        }

        /// <summary>
        /// A row added through the bottom template gets a new LogementSimple in its Tag and in
        /// calculs.logements, which lets later cell updates find it.
        /// </summary>
        private void ultraGridCollectif_AfterRowInsert(object sender, Infragistics.Win.UltraWinGrid.RowEventArgs e)
        {
            LogementSimple logement = new LogementSimple();

            (e.Row.ListObject as Infragistics.Win.UltraWinDataSource.UltraDataRow).Tag = logement;
            calculs.logements.Add(logement);
        }

        /// <summary>
        /// Orange marks a row whose configuration calculs rejects; white marks one it accepts.
        /// </summary>
        private void ultraGridCollectif_AfterRowUpdate(object sender, Infragistics.Win.UltraWinGrid.RowEventArgs e)        
        {
            if (!isConfigurationCorrecte(e.Row))
            {
                e.Row.Appearance.BackColor = System.Drawing.Color.Orange;
            }
            else
            {
                e.Row.Appearance.BackColor = System.Drawing.Color.White;
            }
        }
        private bool isConfigurationCorrecte(UltraGridRow row)
        {
            Infragistics.Win.UltraWinDataSource.UltraDataRow dataRow;
            if ((dataRow = row.ListObject as Infragistics.Win.UltraWinDataSource.UltraDataRow) != null)
			{
				LogementSimple logement;
				if ((logement = dataRow.Tag as LogementSimple) != null)
				{
					return calculs.isConfigurationCorrecte(logement);
				}
			}
			// Rows with no linked LogementSimple count as incorrect.
			return false;
        }

        /// <summary>
        /// Runs on every close, including the Valider button whose DialogResult closes the form,
        /// and keeps the window open until calculs accepts the building.
        /// </summary>
        private void FormBatiment_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!calculs.isBatimentCorrect())
            {
                MessageBox.Show("Certaines configurations de logement sont incorrectes.");
                e.Cancel = true;
            }
        }
    }
}
