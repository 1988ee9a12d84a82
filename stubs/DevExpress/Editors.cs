// Stand-in for DevExpress.XtraEditors (DevExpress WinForms editors): each editor is the matching WinForms control
// (TextBox, ComboBox, CheckBox, PictureBox, Label, Button, GroupBox, Panel) with the DevExpress members FanSelector calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, Numeric, DateTime, RegEx, Simple, Regular }
    public class MaskProperties
    {
        public MaskType MaskType { get; set; }
        public string EditMask { get; set; } = "";
        public bool UseMaskAsDisplayFormat { get; set; }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines { Ellipsis, Close, Right, Left, Up, Down, OK, Plus, Minus, Undo, Redo, Delete, Search, Clear, Combo, DropDown, SpinUp, SpinDown, SpinRight, SpinLeft, Glyph }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }
    public enum PictureSizeMode { Clip, Stretch, Zoom, StretchHorizontal, StretchVertical, Squeeze }
    public enum CheckStyles { Standard, Radio, UserDefined }

    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft, ImageLocation imageLocation,
            Image image, KeyShortcut shortcut, AppearanceObject appearance, string toolTip, object tag, object superTip, bool enableImageTransparency)
        { Kind = kind; Caption = caption; Width = width; Enabled = enabled; Visible = visible; IsLeft = isLeft; Image = image; Tag = tag; }
        public ButtonPredefines Kind { get; set; }
        public string Caption { get; set; } = "";
        public int Width { get; set; } = -1;
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool IsLeft { get; set; }
        public Image Image { get; set; }
        public object Tag { get; set; }
    }

    public class EditorButtonCollection : List<EditorButton> { }

    public class ButtonPressedEventArgs : EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }
    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo() { }
        public LookUpColumnInfo(string fieldName) { FieldName = fieldName; }
        public LookUpColumnInfo(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public LookUpColumnInfo(string fieldName, string caption, int width) { FieldName = fieldName; Caption = caption; Width = width; }
        public LookUpColumnInfo(string fieldName, string caption, int width, FormatType formatType, string formatString, bool visible, HorzAlignment alignment)
        { FieldName = fieldName; Caption = caption; Width = width; Visible = visible; }
        public string FieldName { get; set; } = "";
        public string Caption { get; set; } = "";
        public int Width { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class LookUpColumnInfoCollection : List<LookUpColumnInfo>
    {
        public LookUpColumnInfo this[string fieldName] => Find(c => c.FieldName == fieldName);
    }

    public class ImageComboBoxItem
    {
        public ImageComboBoxItem() { }
        public ImageComboBoxItem(object value) { Value = value; Description = Convert.ToString(value); }
        public ImageComboBoxItem(string description, object value) { Description = description; Value = value; }
        public ImageComboBoxItem(string description, object value, int imageIndex) { Description = description; Value = value; ImageIndex = imageIndex; }
        public string Description { get; set; } = "";
        public object Value { get; set; }
        public int ImageIndex { get; set; } = -1;
        public override string ToString() => Description;
    }

    public class ImageListBoxItem
    {
        public ImageListBoxItem() { }
        public ImageListBoxItem(object value) { Value = value; }
        public ImageListBoxItem(object value, int imageIndex) { Value = value; ImageIndex = imageIndex; }
        public ImageListBoxItem(object value, string description, int imageIndex) { Value = value; Description = description; ImageIndex = imageIndex; }
        public object Value { get; set; }
        public string Description { get; set; }
        public int ImageIndex { get; set; } = -1;
        public object Tag { get; set; }
        public override string ToString() => Description ?? Convert.ToString(Value);
    }

    /// <summary>Items of a combo editor; the editor shows them again when they change.</summary>
    public class ComboBoxItemCollection : CollectionBase
    {
        internal event EventHandler Changed;
        public object this[int index] { get => List[index]; set { List[index] = value; } }
        public int Add(object item) => List.Add(item);
        public void AddRange(object[] items) { foreach (var i in items) List.Add(i); }
        public void Remove(object item) => List.Remove(item);
        public int IndexOf(object item) => List.IndexOf(item);
        public bool Contains(object item) => List.Contains(item);
        public void Insert(int index, object item) => List.Insert(index, item);
        protected override void OnClearComplete() => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnInsertComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnRemoveComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnSetComplete(int index, object oldValue, object newValue) => Changed?.Invoke(this, EventArgs.Empty);
    }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>Editor settings (the "Properties" of an editor, or an in-grid editor).</summary>
    public class RepositoryItem : Component, ISupportInitialize
    {
        internal event EventHandler Changed;
        internal void RaiseChanged() => Changed?.Invoke(this, EventArgs.Empty);
        public RepositoryItem() { Items.Changed += (s, e) => RaiseChanged(); }
        public void BeginInit() { }
        public void EndInit() { RaiseChanged(); }
        public string Name { get; set; } = "";
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceReadOnly { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public bool AutoHeight { get; set; } = true;
        public BorderStyles BorderStyle { get; set; }
        bool _readOnly;
        public bool ReadOnly { get => _readOnly; set { _readOnly = value; RaiseChanged(); } }
        public string NullText { get; set; } = "";
        public bool AllowFocused { get; set; } = true;
        public DefaultBoolean AllowNullInput { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public MaskProperties Mask { get; } = new MaskProperties();
        TextEditStyles _style;
        public TextEditStyles TextEditStyle { get => _style; set { _style = value; RaiseChanged(); } }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        object _dataSource;
        public object DataSource { get => _dataSource; set { _dataSource = value; RaiseChanged(); } }
        string _display = "", _value = "";
        public string DisplayMember { get => _display; set { _display = value ?? ""; RaiseChanged(); } }
        public string ValueMember { get => _value; set { _value = value ?? ""; RaiseChanged(); } }
        /// <summary>
        /// Columns, ShowHeader and ShowFooter are not used, so the LookUpEdit drop-down lists only
        /// the DisplayMember text. DevExpress shows these columns in a popup grid.
        /// </summary>
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public bool PopupSizeable { get; set; }
        public bool ShowHeader { get; set; }
        public bool ShowFooter { get; set; }
        public bool ShowMenu { get; set; } = true;
        public bool AutoWidth { get; set; }
        public PictureSizeMode SizeMode { get; set; }
        public ContentAlignment PictureAlignment { get; set; } = ContentAlignment.MiddleCenter;
        string _caption = "";
        public string Caption { get => _caption; set { _caption = value; RaiseChanged(); } }
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public bool IsFloatValue { get; set; } = true;
        public CheckStyles CheckStyle { get; set; }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        /// <summary>
        /// MaxLength, like Mask, NullText and MinValue/MaxValue, is only stored in this stub. No
        /// editor here limits its text, applies a mask, shows NullText for an empty value or clamps
        /// a number, as DevExpress editors do.
        /// </summary>
        public int MaxLength { get; set; }
        public char PasswordChar { get; set; }
        public bool UseSystemPasswordChar { get; set; }
        public int DropDownRows { get; set; } = 7;
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public int PopupWidth { get; set; }
        public Size PopupFormMinSize { get; set; }
        Image _checked, _unchecked;
        public Image PictureChecked { get => _checked; set { _checked = value; RaiseChanged(); } }
        public Image PictureUnchecked { get => _unchecked; set { _unchecked = value; RaiseChanged(); } }
        public RepositoryItem VistaTimeProperties => this;
        public event ButtonPressedEventHandler ButtonClick;
        internal void OnButtonClick(object sender, EditorButton b) => ButtonClick?.Invoke(sender, new ButtonPressedEventArgs(b));
        public event EventHandler EditValueChanged;
        internal void OnEditValueChanged(object sender) => EditValueChanged?.Invoke(sender, EventArgs.Empty);
        /// <summary>
        /// No subclass overrides this, so every repository item in this stub creates a TextEdit,
        /// while DevExpress returns the editor that matches the item type.
        /// </summary>
        public virtual BaseEdit CreateEditor() => new TextEdit();
        public object GetDataSourceRowByKeyValue(object keyValue)
        {
            foreach (var row in LookUpRows(DataSource))
                if (Equals(Convert.ToString(Field(row, ValueMember)), Convert.ToString(keyValue))) return row;
            return null;
        }
        internal static IEnumerable<object> LookUpRows(object source)
        {
            if (source is DataTable t) { foreach (DataRowView r in t.DefaultView) yield return r.Row; yield break; }
            if (source is DataView v) { foreach (DataRowView r in v) yield return r.Row; yield break; }
            if (source is IListSource ls) source = ls.GetList();
            if (source is IEnumerable e) foreach (var o in e) yield return o is DataRowView drv ? drv.Row : o;
        }
        internal static object Field(object row, string name)
        {
            if (string.IsNullOrEmpty(name)) return row;
            if (row is DataRow dr) return dr.Table.Columns.Contains(name) ? dr[name] : null;
            return row?.GetType().GetProperty(name)?.GetValue(row, null);
        }
    }
    public class RepositoryItemTextEdit : RepositoryItem { }
    public class RepositoryItemButtonEdit : RepositoryItemTextEdit { }
    public class RepositoryItemMemoEdit : RepositoryItemTextEdit { }
    public class RepositoryItemCalcEdit : RepositoryItemTextEdit { }
    public class RepositoryItemSpinEdit : RepositoryItemTextEdit { }
    public class RepositoryItemDateEdit : RepositoryItemTextEdit { }
    public class RepositoryItemComboBox : RepositoryItemTextEdit { }
    public class RepositoryItemImageComboBox : RepositoryItemComboBox { }
    public class RepositoryItemLookUpEdit : RepositoryItemTextEdit { }
    public class RepositoryItemCheckEdit : RepositoryItem { }
    public class RepositoryItemPictureEdit : RepositoryItem { }
    public class RepositoryItemCollection : List<RepositoryItem> { }
}

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }
    public enum ImageAlignToText { None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom, TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight }
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }

    public class XtraForm : Form
    {
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        protected override void OnLoad(EventArgs e) { if (Appearance.Options.UseBackColor) BackColor = Appearance.BackColor; base.OnLoad(e); }
    }

    public static class XtraMessageBox
    {
        /// <summary>
        /// Each overload passes straight through to the system MessageBox, whereas DevExpress shows
        /// its own skinned message dialog.
        /// </summary>
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text);
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text, caption);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text, caption, buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
    }

    /// <summary>Something that gives editors a common look (a StyleController or a LayoutControl).</summary>
    public interface IStyleController { AppearanceObject Appearance { get; } }

    public class StyleController : Component, IStyleController
    {
        public StyleController() { }
        public StyleController(IContainer container) { container?.Add(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    /// <summary>Common face of the editors (EditValue, Properties, EditValueChanged).</summary>
    public interface BaseEdit
    {
        object EditValue { get; set; }
        RepositoryItem Properties { get; }
    }

    public class LabelControl : Label, ISupportInitialize
    {
        public LabelControl() { AutoSize = true; BackColor = Color.Transparent; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        LabelAutoSizeMode _mode;
        public new LabelAutoSizeMode AutoSizeMode { get => _mode; set { _mode = value; AutoSize = value != LabelAutoSizeMode.None; } }
        public ImageAlignToText ImageAlignToText { get; set; }
        /// <summary>
        /// LineVisible is only stored in this stub. DevExpress draws a horizontal line beside the
        /// label text when it is set.
        /// </summary>
        public bool LineVisible { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Appearance.Apply(this);
            if (Appearance.Options.UseTextOptions) TextAlign = Appearance.Alignment();
            if (Appearance.Image != null) { Image = Appearance.Image; ImageAlign = ContentAlignment.TopCenter; TextAlign = ContentAlignment.BottomCenter; }
        }
    }

    public class SimpleButton : Button, ISupportInitialize
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public ImageLocation ImageLocation { get; set; }
        public BorderStyles ButtonStyle { get; set; }
        public IStyleController StyleController { get; set; }
        public bool AutoWidthInLayoutControl { get; set; }
        public bool AllowFocus { get; set; } = true;
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.Apply(this); if (ImageLocation == ImageLocation.MiddleLeft) { ImageAlign = ContentAlignment.MiddleLeft; TextImageRelation = TextImageRelation.ImageBeforeText; } }
    }

    public class GroupControl : GroupBox, ISupportInitialize
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        /// <summary>
        /// ShowCaption is only stored, so the GroupBox text stays visible even when ShowCaption is
        /// false. DevExpress hides the caption in that case.
        /// </summary>
        public bool ShowCaption { get; set; } = true;
        public BorderStyles BorderStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.Apply(this); }
    }

    public class PanelControl : Panel, ISupportInitialize
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        BorderStyles _border;
        public new BorderStyles BorderStyle { get => _border; set { _border = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; } }
        public Image ContentImage { get => BackgroundImage; set => BackgroundImage = value; }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.Apply(this); }
    }

    public class XtraScrollableControl : Panel, ISupportInitialize
    {
        public XtraScrollableControl() { AutoScroll = true; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.Apply(this); }
    }

    /// <summary>A text box editor; EditValue keeps the value set until the user types.</summary>
    public class TextEdit : TextBox, BaseEdit, ISupportInitialize
    {
        object _value;
        bool _setting;
        readonly RepositoryItem _props;
        public TextEdit() : this(new RepositoryItemTextEdit()) { }
        protected TextEdit(RepositoryItem props)
        {
            _props = props;
            _props.Changed += (s, e) => { ReadOnly = _props.ReadOnly; if (_props.PasswordChar != '\0') PasswordChar = _props.PasswordChar; };
        }
        public RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)_props;
        RepositoryItem BaseEdit.Properties => _props;
        public UserLookAndFeel LookAndFeel => _props.LookAndFeel;
        public object MenuManager { get; set; }
        public IStyleController StyleController { get; set; }
        public bool EnterMoveNextControl { get; set; }
        public bool IsModified { get; set; }
        public string ErrorText { get; set; } = "";
        public event EventHandler EditValueChanged;
        public event ButtonPressedEventHandler ButtonClick { add => _props.ButtonClick += value; remove => _props.ButtonClick -= value; }
        public object EditValue
        {
            get => _value;
            set
            {
                _value = value;
                _setting = true;
                try { Text = _props.DisplayFormat.FormatType != FormatType.None && !string.IsNullOrEmpty(_props.DisplayFormat.FormatString) ? _props.DisplayFormat.GetDisplayText(value) : Convert.ToString(value); }
                finally { _setting = false; }
                EditValueChanged?.Invoke(this, EventArgs.Empty);
                _props.OnEditValueChanged(this);
            }
        }
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (_setting) return;
            _value = Text;
            IsModified = true;
            EditValueChanged?.Invoke(this, EventArgs.Empty);
            _props.OnEditValueChanged(this);
        }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnCreateControl() { base.OnCreateControl(); _props.Appearance.Apply(this); }
    }

    public class ButtonEdit : TextEdit
    {
        /// <summary>
        /// Properties.Buttons are not drawn, so a user has no button to press in this stub.
        /// DevExpress draws each EditorButton beside the text and raises ButtonClick when one is
        /// pressed.
        /// </summary>
        public ButtonEdit() : base(new RepositoryItemButtonEdit()) { }
        protected ButtonEdit(RepositoryItem props) : base(props) { }
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)((BaseEdit)this).Properties;
    }

    public class MemoEdit : TextEdit
    {
        public MemoEdit() : base(new RepositoryItemMemoEdit()) { Multiline = true; ScrollBars = ScrollBars.Vertical; }
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)((BaseEdit)this).Properties;
    }

    /// <summary>A number editor; Value reads the text as a number.</summary>
    public class CalcEdit : TextEdit
    {
        public CalcEdit() : base(new RepositoryItemCalcEdit()) { TextAlign = HorizontalAlignment.Right; }
        public new RepositoryItemCalcEdit Properties => (RepositoryItemCalcEdit)((BaseEdit)this).Properties;
        public decimal Value
        {
            get { decimal d; return decimal.TryParse(Convert.ToString(EditValue), out d) ? d : 0m; }
            set => EditValue = value;
        }
    }

    /// <summary>
    /// This is a plain right-aligned text box with no spin buttons, unlike the DevExpress SpinEdit.
    /// </summary>
    public class SpinEdit : CalcEdit { }

    public class ComboBoxEditBase : ComboBox, BaseEdit, ISupportInitialize
    {
        readonly RepositoryItem _props;
        protected ComboBoxEditBase(RepositoryItem props)
        {
            _props = props;
            _props.Changed += (s, e) => OnPropertiesChanged();
        }
        RepositoryItem BaseEdit.Properties => _props;
        protected RepositoryItem Props => _props;
        public UserLookAndFeel LookAndFeel => _props.LookAndFeel;
        public object MenuManager { get; set; }
        public IStyleController StyleController { get; set; }
        public bool EnterMoveNextControl { get; set; }
        public bool IsModified { get; set; }
        public event EventHandler EditValueChanged;
        public event ButtonPressedEventHandler ButtonClick { add => _props.ButtonClick += value; remove => _props.ButtonClick -= value; }
        protected void RaiseEditValueChanged() { EditValueChanged?.Invoke(this, EventArgs.Empty); _props.OnEditValueChanged(this); }
        protected virtual void OnPropertiesChanged()
        {
            DropDownStyle = _props.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            // ReadOnly never disables the combo, and nothing else blocks a change, so a read-only
            // combo still takes a new choice in this stub. DevExpress keeps the value fixed
            // instead.
            Enabled = !_props.ReadOnly || Enabled;
        }
        public virtual object EditValue { get => SelectedItem ?? (object)Text; set { SelectedItem = value; if (SelectedItem == null && DropDownStyle == ComboBoxStyle.DropDown) Text = Convert.ToString(value); } }
        public void BeginInit() { }
        public void EndInit() { OnPropertiesChanged(); }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); IsModified = true; RaiseEditValueChanged(); }
    }

    /// <summary>A drop-down list of Properties.Items.</summary>
    public class ComboBoxEdit : ComboBoxEditBase
    {
        public ComboBoxEdit() : this(new RepositoryItemComboBox()) { }
        protected ComboBoxEdit(RepositoryItem props) : base(props) { }
        public RepositoryItemComboBox Properties => (RepositoryItemComboBox)Props;
        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            int index = SelectedIndex;
            object text = Text;
            BeginUpdate();
            Items.Clear();
            foreach (var item in Props.Items) Items.Add(item);
            EndUpdate();
            if (index >= 0 && index < Items.Count) SelectedIndex = index;
        }
    }

    /// <summary>A drop-down of ImageComboBoxItems; EditValue is the chosen item's Value.</summary>
    public class ImageComboBoxEdit : ComboBoxEdit
    {
        /// <summary>
        /// Items are listed by their Description only. SmallImages and ImageIndex draw nothing in
        /// this stub, while DevExpress draws each item's image beside its text.
        /// </summary>
        public ImageComboBoxEdit() : base(new RepositoryItemImageComboBox()) { }
        public new RepositoryItemImageComboBox Properties => (RepositoryItemImageComboBox)Props;
        public override object EditValue
        {
            get => (SelectedItem as ImageComboBoxItem)?.Value ?? SelectedItem;
            set
            {
                for (int i = 0; i < Items.Count; i++)
                    if (Items[i] is ImageComboBoxItem it && Equals(Convert.ToString(it.Value), Convert.ToString(value))) { SelectedIndex = i; return; }
                SelectedIndex = -1;
            }
        }
    }

    /// <summary>A drop-down bound to Properties.DataSource (DisplayMember shown, ValueMember as EditValue).</summary>
    public class LookUpEdit : ComboBoxEditBase
    {
        object _pending;
        public LookUpEdit() : base(new RepositoryItemLookUpEdit()) { DropDownStyle = ComboBoxStyle.DropDownList; }
        public RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)Props;
        protected override void OnPropertiesChanged()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            object source = Props.DataSource;
            if (ReferenceEquals(DataSource, source) && DisplayMember == Props.DisplayMember && ValueMember == Props.ValueMember) return;
            object keep = _pending;
            _binding = true;
            try
            {
                DataSource = null;
                if (source != null)
                {
                    DisplayMember = Props.DisplayMember;
                    ValueMember = Props.ValueMember;
                    DataSource = source;
                }
            }
            finally { _binding = false; }
            if (source != null) { if (keep != null) EditValue = keep; else SelectedIndex = -1; }
        }
        public override object EditValue
        {
            get => DataSource == null ? _pending : (SelectedIndex < 0 ? null : SelectedValue);
            set
            {
                _pending = value;
                if (DataSource == null) return;
                if (value == null || value is DBNull) { SelectedIndex = -1; return; }
                for (int i = 0; i < Items.Count; i++)
                    if (Equals(Convert.ToString(RepositoryItem.Field(Unwrap(Items[i]), ValueMember)), Convert.ToString(value))) { SelectedIndex = i; return; }
                SelectedIndex = -1;
            }
        }
        public int ItemIndex { get => SelectedIndex; set => SelectedIndex = value; }
        public object GetColumnValue(string fieldName) => SelectedIndex < 0 ? null : RepositoryItem.Field(Unwrap(SelectedItem), fieldName);
        public object GetSelectedDataRow() => SelectedIndex < 0 ? null : Unwrap(SelectedItem);
        static object Unwrap(object o) => o is DataRowView v ? v.Row : o;
        bool _binding;
        protected override void OnSelectedIndexChanged(EventArgs e) { if (_binding) return; if (SelectedIndex >= 0) _pending = SelectedValue; base.OnSelectedIndexChanged(e); }
    }

    public class DateEdit : DateTimePicker, BaseEdit, ISupportInitialize
    {
        readonly RepositoryItemDateEdit _props = new RepositoryItemDateEdit();
        public RepositoryItemDateEdit Properties => _props;
        RepositoryItem BaseEdit.Properties => _props;
        public object MenuManager { get; set; }
        public event EventHandler EditValueChanged;
        /// <summary>
        /// Only a DateTime is accepted. Null or DBNull is ignored, and the old date stays, whereas
        /// DevExpress DateEdit shows an empty editor for them.
        /// </summary>
        public object EditValue { get => Value; set { if (value is DateTime d) Value = d; } }
        public DateTime DateTime { get => Value; set => Value = value; }
        /// <summary>The date as short-date text; set from any text a date parses from.</summary>
        public override string Text
        {
            get => Value.ToShortDateString();
            set { DateTime d; if (System.DateTime.TryParse(value, out d)) Value = d; }
        }
        protected override void OnValueChanged(EventArgs e) { base.OnValueChanged(e); EditValueChanged?.Invoke(this, e); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class CheckEdit : CheckBox, BaseEdit, ISupportInitialize
    {
        readonly RepositoryItemCheckEdit _props = new RepositoryItemCheckEdit();
        public CheckEdit() { _props.Changed += (s, e) => { if (!string.IsNullOrEmpty(_props.Caption)) Text = _props.Caption; ShowPicture(); }; }
        /// <summary>CheckStyle UserDefined: a picture button showing PictureChecked or PictureUnchecked.</summary>
        void ShowPicture()
        {
            if (_props.CheckStyle != CheckStyles.UserDefined) return;
            Appearance = System.Windows.Forms.Appearance.Button;
            TextImageRelation = TextImageRelation.ImageAboveText;
            FlatStyle = FlatStyle.Flat;
            FlatAppearance.BorderSize = 0;
            FlatAppearance.CheckedBackColor = SystemColors.GradientInactiveCaption;
            Image = Checked ? (_props.PictureChecked ?? _props.PictureUnchecked) : (_props.PictureUnchecked ?? _props.PictureChecked);
        }
        protected override void OnCheckStateChanged(EventArgs e) { base.OnCheckStateChanged(e); ShowPicture(); }
        /// <summary>AutoHeight: the editor is as tall as its font needs.</summary>
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); if (Height < Font.Height + 8) Height = Font.Height + 8; }
        public RepositoryItemCheckEdit Properties => _props;
        RepositoryItem BaseEdit.Properties => _props;
        public object MenuManager { get; set; }
        public IStyleController StyleController { get; set; }
        public event EventHandler EditValueChanged;
        /// <summary>
        /// EditValue here is always the bool Checked, and ValueChecked and ValueUnchecked are never
        /// used. DevExpress maps between those values and the check state.
        /// </summary>
        public object EditValue { get => Checked; set => Checked = value != null && !(value is DBNull) && Convert.ToBoolean(value); }
        protected override void OnCheckedChanged(EventArgs e) { base.OnCheckedChanged(e); EditValueChanged?.Invoke(this, e); }
        public void BeginInit() { }
        public void EndInit() { Text = _props.Caption; }
    }

    public class PictureEdit : PictureBox, BaseEdit, ISupportInitialize
    {
        readonly RepositoryItemPictureEdit _props = new RepositoryItemPictureEdit();
        public PictureEdit() { _props.Changed += (s, e) => ApplyProps(); }
        public RepositoryItemPictureEdit Properties => _props;
        RepositoryItem BaseEdit.Properties => _props;
        public object MenuManager { get; set; }
        /// <summary>
        /// Only an Image is accepted. A byte array, which DevExpress PictureEdit decodes into a
        /// picture, leaves this editor empty.
        /// </summary>
        public object EditValue { get => Image; set => Image = value as Image; }
        void ApplyProps()
        {
            SizeMode = _props.SizeMode == PictureSizeMode.Zoom || _props.SizeMode == PictureSizeMode.Squeeze ? PictureBoxSizeMode.Zoom
                     : _props.SizeMode == PictureSizeMode.Stretch ? PictureBoxSizeMode.StretchImage
                     : _props.PictureAlignment == ContentAlignment.MiddleCenter ? PictureBoxSizeMode.CenterImage : PictureBoxSizeMode.Normal;
            if (!_props.Appearance.BackColor.IsEmpty) BackColor = _props.Appearance.BackColor;
        }
        public void BeginInit() { }
        public void EndInit() { ApplyProps(); }
    }

    /// <summary>A list box of ImageListBoxItems drawn with their image from ImageList.</summary>
    public class ImageListBoxControl : ListBox, ISupportInitialize
    {
        public ImageListBoxControl() { DrawMode = DrawMode.OwnerDrawFixed; }
        public object ImageList { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public new BorderStyles BorderStyle { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        /// <summary>The chosen item's Value (an ImageListBoxItem's own value).</summary>
        public new object SelectedValue => SelectedItem is ImageListBoxItem li ? li.Value : SelectedItem;
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index < 0) return;
            object item = Items[e.Index];
            int x = e.Bounds.X + 2;
            if (item is ImageListBoxItem li && li.ImageIndex >= 0)
            {
                ImageList.ImageCollection images = (ImageList as ImageCollection)?.ImageList.Images ?? (ImageList as ImageList)?.Images;
                if (images != null && li.ImageIndex < images.Count) { var img = images[li.ImageIndex]; e.Graphics.DrawImage(img, x, e.Bounds.Y + 1); x += img.Width + 4; }
            }
            var textBounds = new Rectangle(x, e.Bounds.Y, Math.Max(0, e.Bounds.Right - x), e.Bounds.Height);
            TextRenderer.DrawText(e.Graphics, Convert.ToString(item), e.Font, textBounds, e.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            e.DrawFocusRectangle();
        }
    }
}
