// Stand-in for DevExpress.XtraBars (DevExpress WinForms bars): a BarManager builds WinForms MenuStrip / ToolStrip / StatusStrip
// from its bars and links, placed in the form's bar dock controls; items raise ItemClick.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraBars
{
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    [Flags] public enum BarCanDockStyle { None = 0, Floating = 1, Left = 2, Top = 4, Right = 8, Bottom = 16, Standalone = 32, All = 63 }
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    [Flags] public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4, Width = 8, KeyTip = 16 }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarButtonStyle { Default, DropDown, Check, CheckDropDown }

    public class BarShortcut
    {
        public BarShortcut() { }
        public BarShortcut(Keys key) { Key = key; }
        public BarShortcut(Keys key1, Keys key2) { Key = key1 | key2; }
        public Keys Key { get; set; }
        public static readonly BarShortcut Empty = new BarShortcut();
    }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, object link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public object Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>A link of a bar or sub-menu to an item, as the designer writes it.</summary>
    public class LinkPersistInfo
    {
        public LinkPersistInfo() { }
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, BarItemPaintStyle paintStyle) { Item = item; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        /// <summary>
        /// Width, glyph and the user-defines flags are dropped here, while DevExpress keeps them as
        /// settings of this one link.
        /// </summary>
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, string caption, bool beginGroup, bool visible, bool mostRecentlyUsed, int width, Image glyph, BarItemPaintStyle paintStyle)
        { Item = item; BeginGroup = beginGroup; PaintStyle = paintStyle; Visible = visible; if (!string.IsNullOrEmpty(caption)) Caption = caption; }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public string Caption { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
    }

    public class LinksInfo : List<LinkPersistInfo> { }

    public class BarItem : Component
    {
        public BarItem() { }
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();
        string _caption = "";
        public string Caption { get => _caption; set { _caption = value; foreach (var v in Views) v.Text = value; } }
        public int Id { get; set; }
        public string Name { get; set; } = "";
        Image _glyph;
        public Image Glyph { get => _glyph; set { _glyph = value; foreach (var v in Views) v.Image = value; } }
        public Image LargeGlyph { get; set; }
        /// <summary>
        /// ImageIndex is only stored, and views take their picture from Glyph alone, whereas
        /// DevExpress can also show the image at ImageIndex in the manager's Images.
        /// </summary>
        public int ImageIndex { get; set; } = -1;
        bool _enabled = true;
        public bool Enabled { get => _enabled; set { _enabled = value; foreach (var v in Views) v.Enabled = value; } }
        BarItemVisibility _visibility;
        public BarItemVisibility Visibility { get => _visibility; set { _visibility = value; foreach (var v in Views) v.Visible = IsShown; } }
        internal bool IsShown => _visibility == BarItemVisibility.Always || _visibility == BarItemVisibility.OnlyInRuntime;
        public BarItemPaintStyle PaintStyle { get; set; }
        /// <summary>
        /// The shortcut is only stored and is never hooked to a key handler, so pressing it does
        /// nothing in this stub, unlike DevExpress, where the bar manager raises ItemClick for the
        /// item's shortcut.
        /// </summary>
        public BarShortcut ItemShortcut { get; set; }
        public string Hint { get; set; } = "";
        public object Tag { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }
        public BorderStyles Border { get; set; }
        public StringAlignment TextAlignment { get; set; }
        public bool AutoSize { get; set; } = true;
        public int Width { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BarManager Manager { get; set; }
        public event ItemClickEventHandler ItemClick;
        public void PerformClick() => OnClick();
        internal virtual void OnClick() => ItemClick?.Invoke(this, new ItemClickEventArgs(this, null));
        /// <summary>
        /// The paint style argument is ignored, so a toolbar button here always shows both caption
        /// and glyph, while DevExpress uses the paint style to choose caption, glyph or both.
        /// </summary>
        internal virtual ToolStripItem CreateView(bool inMenu, BarItemPaintStyle style)
        {
            ToolStripItem v = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            v.Text = Caption; v.Image = Glyph; v.Enabled = Enabled; v.Visible = IsShown; v.ToolTipText = Hint;
            // Toolbar buttons show their caption beside the glyph (the glyphs here may be blank placeholders).
            if (!inMenu) v.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            if (Alignment == BarItemLinkAlignment.Right) v.Alignment = ToolStripItemAlignment.Right;
            v.Click += (s, e) => OnClick();
            Views.Add(v);
            return v;
        }
    }

    public class BarButtonItem : BarItem
    {
        /// <summary>
        /// ButtonStyle is stored but not applied, so a Check-style button does not stay pressed in
        /// this stub, unlike DevExpress.
        /// </summary>
        public BarButtonStyle ButtonStyle { get; set; }
        public object DropDownControl { get; set; }
        public bool ActAsDropDown { get; set; }
        internal override ToolStripItem CreateView(bool inMenu, BarItemPaintStyle style)
        {
            if (DropDownControl is PopupMenu pm && !inMenu)
            {
                var dd = new ToolStripDropDownButton { Text = Caption, Image = Glyph, Enabled = Enabled, Visible = IsShown };
                dd.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                BarManager.FillItems(dd.DropDownItems, pm.LinksPersistInfo);
                Views.Add(dd);
                return dd;
            }
            return base.CreateView(inMenu, style);
        }
    }

    public class BarCheckItem : BarItem
    {
        bool _checked;
        public bool Checked { get => _checked; set { if (_checked == value) return; _checked = value; foreach (var v in Views) if (v is ToolStripMenuItem m) m.Checked = value; else if (v is ToolStripButton b) b.Checked = value; CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null)); } }
        public event ItemClickEventHandler CheckedChanged;
        internal override void OnClick() { Checked = !Checked; base.OnClick(); }
    }

    public class BarStaticItem : BarItem
    {
        internal override ToolStripItem CreateView(bool inMenu, BarItemPaintStyle style)
        {
            var v = new ToolStripLabel { Text = Caption, Image = Glyph, Visible = IsShown };
            Views.Add(v);
            return v;
        }
    }

    public class BarSubItem : BarItem
    {
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public event EventHandler Popup;
        internal override ToolStripItem CreateView(bool inMenu, BarItemPaintStyle style)
        {
            ToolStripDropDownItem v = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            v.Text = Caption; v.Image = Glyph; v.Enabled = Enabled; v.Visible = IsShown;
            BarManager.FillItems(v.DropDownItems, LinksPersistInfo);
            v.DropDownOpening += (s, e) => Popup?.Invoke(this, EventArgs.Empty);
            Views.Add(v);
            return v;
        }
    }

    /// <summary>Lists the toolbars (shown as their names, each toggling its strip).</summary>
    public class BarToolbarsListItem : BarSubItem { }

    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool MultiLine { get; set; }
        public bool UseWholeRow { get; set; }
        public bool DisableClose { get; set; }
        public bool AllowDelete { get; set; }
        public bool RotateWhenVertical { get; set; } = true;
        public bool DrawSizeGrip { get; set; }
    }

    public class Bar
    {
        public Bar() { }
        public Bar(BarManager manager) { Manager = manager; }
        public Bar(BarManager manager, string name) { Manager = manager; BarName = name; }
        public BarManager Manager { get; set; }
        public string BarName { get; set; } = "";
        public string Text { get; set; } = "";
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; }
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public Point FloatLocation { get; set; }
        public Point Offset { get; set; }
        public int BarItemHorzIndent { get; set; }
        public int BarItemVertIndent { get; set; }
        public BarOptions OptionsBar { get; } = new BarOptions();
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        bool _visible = true;
        public bool Visible { get => _visible; set { _visible = value; if (Strip != null) Strip.Visible = value; } }
        internal ToolStrip Strip;
    }

    public class BarDockControl : Panel
    {
        public BarDockControl() { }
        public BarManager Manager { get; set; }
    }

    public class StandaloneBarDockControl : BarDockControl
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class BarAndDockingControllerPropertiesBar
    {
        public bool AllowLinkLighting { get; set; } = true;
        public DefaultBoolean ScaleIcons { get; set; }
    }

    public class BarAndDockingController : Component, ISupportInitialize
    {
        public BarAndDockingController() { }
        public BarAndDockingController(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public BarAndDockingControllerPropertiesBar PropertiesBar { get; } = new BarAndDockingControllerPropertiesBar();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class PopupMenu : Component, ISupportInitialize
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public PopupMenu(BarManager manager) { Manager = manager; }
        public BarManager Manager { get; set; }
        public string Name { get; set; } = "";
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public void BeginInit() { }
        public void EndInit() { }
        public void ShowPopup(Point screenPoint)
        {
            var menu = new ContextMenuStrip();
            BarManager.FillItems(menu.Items, LinksPersistInfo);
            menu.Show(screenPoint);
        }
        public void ShowPopup(BarManager manager, Point screenPoint) => ShowPopup(screenPoint);
    }

    public class BarCollection : List<Bar> { }
    public class BarItemCollection : List<BarItem> { }
    public class BarDockControls : List<BarDockControl> { }

    /// <summary>Builds the form's menu, tool and status strips from the bars when initialisation ends.</summary>
    public class BarManager : Component, ISupportInitialize
    {
        public BarManager() { }
        public BarManager(IContainer container) { container?.Add(this); }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public BarCollection Bars { get; } = new BarCollection();
        public BarDockControls DockControls { get; } = new BarDockControls();
        public BarItemCollection Items { get; } = new BarItemCollection();
        public Control Form { get; set; }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public BarAndDockingController Controller { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public void BeginInit() { }
        /// <summary>
        /// The strips are built once, here, so items or links added after EndInit do not appear in
        /// this stub, unlike DevExpress, whose bars show later changes.
        /// </summary>
        public void EndInit()
        {
            foreach (var item in Items) item.Manager = this;
            foreach (var bar in Bars.OrderByDescending(b => b.DockRow).ThenByDescending(b => b.DockCol)) Build(bar);
        }

        void Build(Bar bar)
        {
            ToolStrip strip;
            if (bar == MainMenu) strip = new MenuStrip();
            else if (bar == StatusBar) strip = new StatusStrip();
            else strip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
            strip.Text = bar.Text;
            strip.Visible = bar.Visible;
            FillItems(strip.Items, bar.LinksPersistInfo, bar == MainMenu);
            bar.Strip = strip;
            // A bar with DockStyle None, which DevExpress shows floating, is docked at the top in
            // this stub, because DockOf maps every style other than Left, Right and Bottom to Top.
            Control host = bar.DockStyle == BarDockStyle.Standalone ? bar.StandaloneBarDockControl : DockControls.FirstOrDefault(d => d.Dock == DockOf(bar.DockStyle));
            if (host == null) host = Form;
            if (host == null) return;
            strip.Dock = DockOf(bar.DockStyle == BarDockStyle.Standalone ? BarDockStyle.Top : bar.DockStyle);
            host.Controls.Add(strip);
            if (host is BarDockControl && !(host is StandaloneBarDockControl))
            {
                if (strip.Dock == DockStyle.Top || strip.Dock == DockStyle.Bottom) host.Height = host.Controls.Cast<Control>().Sum(c => c.Height);
                else host.Width = host.Controls.Cast<Control>().Sum(c => c.Width);
            }
            if (bar == MainMenu && Form is Form f && f.MainMenuStrip == null) f.MainMenuStrip = (MenuStrip)strip;
        }

        static DockStyle DockOf(BarDockStyle s)
        {
            switch (s)
            {
                case BarDockStyle.Left: return DockStyle.Left;
                case BarDockStyle.Right: return DockStyle.Right;
                case BarDockStyle.Bottom: return DockStyle.Bottom;
                default: return DockStyle.Top;
            }
        }

        internal static void FillItems(ToolStripItemCollection target, LinksInfo links, bool inMenu = true)
        {
            bool menuStrip = inMenu;
            foreach (var link in links)
            {
                if (link.Item == null) continue;
                if (link.BeginGroup && target.Count > 0) target.Add(new ToolStripSeparator());
                var v = link.Item.CreateView(menuStrip, link.PaintStyle);
                if (!link.Visible) v.Visible = false;
                if (link.Caption != null) v.Text = link.Caption;
                target.Add(v);
            }
        }
    }
}
