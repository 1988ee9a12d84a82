// Stand-in for Infragistics.Win.UltraWinGrid (Infragistics WinForms, not available here): a grid
// over an UltraDataSource, drawn by a WinForms DataGridView, with the layout objects, cells,
// drop-down value lists, template add-row, button cells and events that 060_TelviLin uses.
// Keys are looked up without regard to case, as the real grid does.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDataSource;

namespace Infragistics.Win.UltraWinGrid
{
    public enum ColumnStyle { Default, Edit, DropDown, DropDownList, DropDownValidate, Button, EditButton, CheckBox }
    public enum ButtonDisplayStyle { OnMouseEnter, Always, OnCellActivate, OnRowActivate }
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom, TemplateOnTop, FixedAddRowOnTop, FixedAddRowOnBottom }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Deferred, Immediate }

    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }

    public class RowEventArgs : EventArgs
    {
        public RowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }

    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row, bool reInitialize) { Row = row; ReInitialize = reInitialize; }
        public UltraGridRow Row { get; }
        public bool ReInitialize { get; }
    }

    public class ColumnHeader
    {
        public int VisiblePosition { get; set; }
        public string Caption { get; set; }
    }

    public class UltraGridColumn
    {
        internal UltraGrid grid;
        internal UltraGridBand band;
        internal bool cellLists;
        ValueList valueList;
        bool hidden;

        public UltraGridColumn(string key) { Key = key; }

        public string Key { get; }
        public int Index => band == null ? -1 : band.Columns.IndexOf(this);
        public ColumnHeader Header { get; } = new ColumnHeader();
        public AutoCompleteMode AutoCompleteMode { get; set; }
        /// <summary>
        /// Of the styles, only Button has an effect in this stub: a click anywhere in such a cell
        /// raises ClickCellButton. An EditButton column raises nothing here, though the real grid
        /// raises ClickCellButton from its button.
        /// </summary>
        public ColumnStyle Style { get; set; }
        /// <summary>
        /// AutoCompleteMode and ButtonDisplayStyle are only stored in this stub; no column
        /// autocompletes or draws a button, unlike the real grid, which does both as these settings
        /// say.
        /// </summary>
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public int Width { get; set; }

        public ValueList ValueList
        {
            get { return valueList; }
            set { valueList = value; grid?.RebuildColumn(this); }
        }

        public bool Hidden
        {
            get { return hidden; }
            set { hidden = value; if (grid?.ViewColumn(this) != null) grid.ViewColumn(this).Visible = !value; }
        }
    }

    public class UltraGridColumnsCollection : List<UltraGridColumn>
    {
        readonly UltraGridBand band;
        internal UltraGridColumnsCollection(UltraGridBand band) { this.band = band; }

        public void AddRange(object[] columns)
        {
            foreach (UltraGridColumn c in columns)
            {
                c.band = band;
                Add(c);
            }
        }

        public UltraGridColumn this[string key] => this.First(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
    }

    public class UltraGridBand
    {
        /// <summary>
        /// parentIndex is ignored in this stub, and the grid only reads the first band; the real
        /// constructor makes the band a child of the band at that index.
        /// </summary>
        public UltraGridBand(string key, int parentIndex)
        {
            Key = key;
            Columns = new UltraGridColumnsCollection(this);
        }

        public string Key { get; }
        /// <summary>
        /// ColHeaderLines is only stored in this stub; the real grid gives its column headers that
        /// many lines of text.
        /// </summary>
        public int ColHeaderLines { get; set; }
        public UltraGridColumnsCollection Columns { get; }
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; }
        public Appearance BandLabelAppearance { get; set; }
        public Appearance PromptAppearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; }
    }

    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; }
        public Appearance ActiveRowAppearance { get; set; }
        public Appearance CardAreaAppearance { get; set; }
        public Appearance CellAppearance { get; set; }
        public Appearance GroupByRowAppearance { get; set; }
        public Appearance HeaderAppearance { get; set; }
        public Appearance RowAppearance { get; set; }
        public Appearance TemplateAddRowAppearance { get; set; }
        public AllowAddNew AllowAddNew { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowUpdate { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public int CellPadding { get; set; }
    }

    public class UltraGridLayout
    {
        public Appearance Appearance { get; set; }
        public List<UltraGridBand> BandsSerializer { get; } = new List<UltraGridBand>();
        public List<UltraGridBand> Bands => BandsSerializer;
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
    }

    public class UltraGridCell
    {
        ValueList valueList;
        Activation activation;

        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }

        public object Value
        {
            get { return Row.ListObject[Row.grid.DataIndex(Column)]; }
            set { Row.ListObject[Row.grid.DataIndex(Column)] = value; }
        }

        public Activation Activation
        {
            get { return activation; }
            // Every value other than AllowEdit only makes the view cell read-only in this stub;
            // the real grid also keeps a Disabled cell from being activated and draws it greyed.
            set { activation = value; Row.grid.ViewCell(this).ReadOnly = value != Activation.AllowEdit; }
        }

        /// <summary>A drop-down of its own for this cell; null gives back a plain text cell.</summary>
        public ValueList ValueList
        {
            get { return valueList; }
            set { valueList = value; Row.grid.RebuildCell(this); }
        }
    }

    public class UltraGridCellsCollection
    {
        readonly UltraGridRow row;
        readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal UltraGridCellsCollection(UltraGridRow row) { this.row = row; }

        UltraGridCell Get(UltraGridColumn column)
        {
            if (!cells.TryGetValue(column, out UltraGridCell cell))
                cells[column] = cell = new UltraGridCell(row, column);
            return cell;
        }

        public UltraGridCell this[string key] => Get(row.grid.Band.Columns[key]);
        public UltraGridCell this[int index] => Get(row.grid.Band.Columns[index]);
    }

    public class UltraGridRow
    {
        internal readonly UltraGrid grid;
        internal DataGridViewRow view;

        internal UltraGridRow(UltraGrid grid, UltraDataRow listObject)
        {
            this.grid = grid;
            ListObject = listObject;
            Cells = new UltraGridCellsCollection(this);
            // Only the row's BackColor reaches the view in this stub; ForeColor and the other
            // appearance properties are not drawn, unlike in the real grid.
            Appearance.Changed += (s, e) => { if (view != null) view.DefaultCellStyle.BackColor = Appearance.BackColor; };
        }

        public UltraDataRow ListObject { get; }
        public UltraGridCellsCollection Cells { get; }
        public Appearance Appearance { get; } = new Appearance();
    }

    public class UltraGridRowsCollection : List<UltraGridRow>
    {
    }

    public class UltraGrid : UserControl, ISupportInitialize
    {
        readonly DataGridView view = new DataGridView();
        UltraDataSource dataSource;
        bool updating, adopting;
        UltraGridRow dirtyRow;

        public event InitializeRowEventHandler InitializeRow;
        public event CellEventHandler ClickCellButton;
        public event CellEventHandler AfterCellUpdate;
        public event RowEventHandler AfterRowInsert;
        public event RowEventHandler AfterRowUpdate;

        public UltraGrid()
        {
            view.Dock = DockStyle.Fill;
            view.RowHeadersWidth = 24;
            view.DataError += (s, e) => e.ThrowException = false;
            view.CurrentCellDirtyStateChanged += (s, e) =>
            {
                if (view.CurrentCell is DataGridViewComboBoxCell)
                    view.CommitEdit(DataGridViewDataErrorContexts.Commit);
            };
            view.CellValueChanged += OnCellValueChanged;
            // Some edits end without a value-changed notice: once the edit is over, what the view shows is written back.
            view.CellEndEdit += (s, e) => BeginInvoke(new Action(SyncEdits));
            view.UserAddedRow += (s, e) => AdoptUserRows();
            view.CurrentCellChanged += (s, e) => { SyncEdits(); RowLeft(view.CurrentCell?.OwningRow); };
            view.Leave += (s, e) => RowLeft(null);
            view.CellClick += OnCellClick;
            Controls.Add(view);
        }

        public UltraGridLayout DisplayLayout { get; } = new UltraGridLayout();
        public UltraGridRowsCollection Rows { get; } = new UltraGridRowsCollection();

        public object DataSource
        {
            get { return dataSource; }
            set
            {
                dataSource = (UltraDataSource)value;
                dataSource.RowAdded += OnRowAdded;
                dataSource.RowRemoved += OnRowRemoved;
                dataSource.RowChanged += r => ShowValues(Rows.FirstOrDefault(g => g.ListObject == r));
            }
        }

        internal UltraGridBand Band => DisplayLayout.Bands[0];

        internal int DataIndex(UltraGridColumn column)
        {
            return dataSource.Band.Columns.FindIndex(c => string.Equals(c.Key, column.Key, StringComparison.OrdinalIgnoreCase));
        }

        internal DataGridViewColumn ViewColumn(UltraGridColumn column)
        {
            return view.Columns.Contains(column.Key) ? view.Columns[column.Key] : null;
        }

        internal DataGridViewCell ViewCell(UltraGridCell cell)
        {
            return cell.Row.view.Cells[ViewColumn(cell.Column).Index];
        }

        public void BeginInit()
        {
        }

        /// <summary>Builds the view's columns from the band, or from the data source when no band was laid out.</summary>
        public void EndInit()
        {
            if (DisplayLayout.Bands.Count == 0)
            {
                var band = new UltraGridBand("Band 0", -1);
                band.Columns.AddRange(dataSource.Band.Columns.Select(c => (object)new UltraGridColumn(c.Key)).ToArray());
                DisplayLayout.BandsSerializer.Add(band);
            }
            // Of the layout settings, only AllowAddNew and RowSelectors reach the view in this
            // stub. Appearances, border styles, click actions, the group-by box and scroll
            // settings are kept but not applied, unlike the real grid. TemplateOnTop and
            // FixedAddRowOnTop still put the add line at the bottom here, where the real grid puts
            // it on top.
            view.AllowUserToAddRows = DisplayLayout.Override.AllowAddNew != AllowAddNew.No;
            // Users can never delete rows in this stub, whatever Override.AllowDelete holds, and
            // AllowUpdate is ignored, so cells stay editable when it is False; the real grid
            // honours both.
            view.AllowUserToDeleteRows = false;
            view.RowHeadersVisible = DisplayLayout.Override.RowSelectors != DefaultableBoolean.False;
            foreach (UltraGridColumn c in Band.Columns)
            {
                c.grid = this;
                view.Columns.Add(NewViewColumn(c));
            }
            int position = 0;
            foreach (UltraGridColumn c in Band.Columns.OrderBy(c => c.Header.VisiblePosition))
                view.Columns[c.Key].DisplayIndex = position++;
        }

        DataGridViewColumn NewViewColumn(UltraGridColumn c)
        {
            DataGridViewColumn col;
            int index = DataIndex(c);
            if (index >= 0 && typeof(Image).IsAssignableFrom(dataSource.Band.Columns[index].DataType))
                col = new DataGridViewImageColumn { DefaultCellStyle = { NullValue = null } };
            else if (c.ValueList != null || c.cellLists)
            {
                var combo = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox };
                if (c.ValueList != null)
                    combo.Items.AddRange(c.ValueList.ValueListItems.Select(i => (object)i.ToString()).ToArray());
                col = combo;
            }
            else
                col = new DataGridViewTextBoxColumn();
            col.Name = c.Key;
            col.HeaderText = c.Header.Caption ?? c.Key;
            col.Visible = !c.Hidden;
            // Header clicks never sort in this stub, whatever HeaderClickAction holds; the real
            // grid sorts on SortSingle or SortMulti.
            col.SortMode = DataGridViewColumnSortMode.NotSortable;
            if (c.Width > 0)
                col.Width = c.Width;
            return col;
        }

        /// <summary>A column's value list changed: a new view column of the right kind takes its place, values kept.</summary>
        internal void RebuildColumn(UltraGridColumn c)
        {
            DataGridViewColumn old = ViewColumn(c);
            if (old == null)
                return;
            DataGridViewColumn col = NewViewColumn(c);
            int displayIndex = old.DisplayIndex;
            view.Columns.Insert(old.Index, col);
            view.Columns.Remove(old);
            col.DisplayIndex = displayIndex;
            foreach (UltraGridRow r in Rows)
                ShowValues(r);
        }

        /// <summary>
        /// A cell's own value list: its column turns into a drop-down column once, then the cell's
        /// choices are replaced (no list leaves it without choices).
        /// </summary>
        internal void RebuildCell(UltraGridCell cell)
        {
            if (!(ViewColumn(cell.Column) is DataGridViewComboBoxColumn))
            {
                cell.Column.cellLists = true;
                RebuildColumn(cell.Column);
            }
            var combo = (DataGridViewComboBoxCell)ViewCell(cell);
            combo.Items.Clear();
            if (cell.ValueList != null)
                combo.Items.AddRange(cell.ValueList.ValueListItems.Select(i => (object)i.ToString()).ToArray());
            ShowValues(cell.Row);
        }

        void ShowValues(UltraGridRow row)
        {
            if (row?.view == null)
                return;
            updating = true;
            try
            {
                foreach (UltraGridColumn c in Band.Columns)
                {
                    object v = row.ListObject[DataIndex(c)];
                    DataGridViewCell cell = row.view.Cells[ViewColumn(c).Index];
                    object shown = Shown(v);
                    if (cell is DataGridViewComboBoxCell combo && shown != null && !combo.Items.Contains(shown))
                        combo.Items.Add(shown);
                    cell.Value = shown;
                }
            }
            finally
            {
                updating = false;
            }
        }

        static object Shown(object v)
        {
            return v is DBNull ? null : (v is Image ? v : v.ToString());
        }

        UltraGridRow NewGridRow(UltraDataRow data, DataGridViewRow viewRow)
        {
            var row = new UltraGridRow(this, data) { view = viewRow };
            viewRow.Tag = row;
            Rows.Add(row);
            ShowValues(row);
            // In this stub, InitializeRow is raised once per row, always with ReInitialize false;
            // the real grid raises it again with ReInitialize true when the row's data changes.
            InitializeRow?.Invoke(this, new InitializeRowEventArgs(row, false));
            return row;
        }

        void OnRowAdded(UltraDataRow data)
        {
            if (adopting)
                return;
            // No adoption while the view makes the row: it is this data row's.
            updating = true;
            int index;
            try
            {
                index = view.Rows.Add();
            }
            finally
            {
                updating = false;
            }
            NewGridRow(data, view.Rows[index]);
        }

        void OnRowRemoved(UltraDataRow data)
        {
            UltraGridRow row = Rows.FirstOrDefault(r => r.ListObject == data);
            if (row == null)
                return;
            Rows.Remove(row);
            if (dirtyRow == row)
                dirtyRow = null;
            view.Rows.Remove(row.view);
        }

        /// <summary>The user typed into the template line: a data row is made for it.</summary>
        UltraGridRow AdoptUserRow(DataGridViewRow viewRow)
        {
            adopting = true;
            UltraDataRow data;
            try
            {
                data = dataSource.Rows.Add();
            }
            finally
            {
                adopting = false;
            }
            var row = new UltraGridRow(this, data) { view = viewRow };
            viewRow.Tag = row;
            Rows.Add(row);
            // What was typed goes into the data row first, then is handed on as edits.
            var typed = viewRow.Cells.Cast<DataGridViewCell>().Where(c => c.Value != null && !(c.Value is Image)).Select(c => c.ColumnIndex).ToList();
            foreach (int column in typed)
                data[DataIndex(Band.Columns[view.Columns[column].Name])] = viewRow.Cells[column].Value;
            InitializeRow?.Invoke(this, new InitializeRowEventArgs(row, false));
            AfterRowInsert?.Invoke(this, new RowEventArgs(row));
            foreach (int column in typed)
                CellEdited(row, column);
            return row;
        }

        void OnCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (updating || e.RowIndex < 0)
                return;
            AdoptUserRows();
            var row = view.Rows[e.RowIndex].Tag as UltraGridRow;
            if (row != null)
                CellEdited(row, e.ColumnIndex);
        }

        /// <summary>Rows the user made on the template line get their data rows.</summary>
        void AdoptUserRows()
        {
            if (updating)
                return;
            foreach (DataGridViewRow viewRow in view.Rows.Cast<DataGridViewRow>().Where(r => r.Tag == null && r.Index != view.NewRowIndex).ToList())
                AdoptUserRow(viewRow);
        }

        /// <summary>Values the view shows that its data rows don't hold yet are written back as edits.</summary>
        void SyncEdits()
        {
            AdoptUserRows();
            foreach (UltraGridRow row in Rows.ToList())
            {
                if (row.view.DataGridView == null)
                    continue;
                foreach (UltraGridColumn c in Band.Columns)
                {
                    object shown = row.view.Cells[ViewColumn(c).Index].Value;
                    if (shown != null && !(shown is Image) && !Equals(Shown(row.ListObject[DataIndex(c)]), shown))
                        CellEdited(row, ViewColumn(c).Index);
                }
            }
        }

        void CellEdited(UltraGridRow row, int columnIndex)
        {
            object v = row.view.Cells[columnIndex].Value;
            UltraGridColumn column = Band.Columns[view.Columns[columnIndex].Name];
            UltraGridCell cell = row.Cells[column.Key];
            try
            {
                cell.Value = v == null || (v is string s && s.Length == 0) ? DBNull.Value : v;
            }
            catch (FormatException)
            {
                ShowValues(row);
                return;
            }
            dirtyRow = row;
            AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
        }

        /// <summary>The current row changed (or the grid lost focus): the row edited before is committed.</summary>
        void RowLeft(DataGridViewRow current)
        {
            if (dirtyRow == null || (current != null && current.Tag == dirtyRow))
                return;
            UltraGridRow row = dirtyRow;
            dirtyRow = null;
            AfterRowUpdate?.Invoke(this, new RowEventArgs(row));
        }

        void OnCellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(view.Rows[e.RowIndex].Tag is UltraGridRow row))
                return;
            UltraGridColumn column = Band.Columns[view.Columns[e.ColumnIndex].Name];
            if (column.Style == ColumnStyle.Button)
            {
                UltraGridCell cell = row.Cells[column.Key];
                // Raised once the click is over, so a handler may remove the row.
                BeginInvoke(new Action(() => ClickCellButton?.Invoke(this, new CellEventArgs(cell))));
            }
        }
    }
}
