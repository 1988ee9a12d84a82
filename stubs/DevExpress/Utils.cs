// Stand-in for DevExpress.Utils and DevExpress.LookAndFeel (DevExpress WinForms): appearance, format and image-collection objects
// that FanSelector's designers set; the look-and-feel is WinForms' own.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum FormatType { None, Numeric, DateTime, Custom }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        /// <summary>
        /// This stub ignores FormatType, so any IFormattable value with a non-empty FormatString is
        /// formatted whatever FormatType says. DevExpress applies FormatString according to
        /// FormatType.
        /// </summary>
        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (!string.IsNullOrEmpty(FormatString) && value is IFormattable f)
                return FormatString.Contains("{") ? string.Format(FormatString, value) : f.ToString(FormatString, null);
            return value.ToString();
        }
    }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseImage { get; set; }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
    }

    public class AppearanceObject
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color ForeColor { get; set; }
        public Color BorderColor { get; set; }
        public Font Font { get; set; }
        public LinearGradientMode GradientMode { get; set; }
        public Image Image { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        /// <summary>
        /// In this stub, Changed is raised only by Assign and not by setting a property. DevExpress
        /// raises it when an appearance setting changes.
        /// </summary>
        public event EventHandler Changed;
        internal void Apply(Control c)
        {
            if (c == null) return;
            if (Options.UseBackColor || !BackColor.IsEmpty) { if (!BackColor.IsEmpty) c.BackColor = BackColor; }
            if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
            if (Font != null) c.Font = Font;
        }
        /// <summary>
        /// Copies only BackColor, BackColor2, ForeColor and Font. It leaves BorderColor,
        /// GradientMode, Image, Options and TextOptions as they were, unlike DevExpress, whose
        /// Assign copies all appearance settings.
        /// </summary>
        public void Assign(AppearanceObject other)
        {
            BackColor = other.BackColor; BackColor2 = other.BackColor2; ForeColor = other.ForeColor; Font = other.Font;
            Changed?.Invoke(this, EventArgs.Empty);
        }
        internal ContentAlignment Alignment()
        {
            switch (TextOptions.HAlignment)
            {
                case HorzAlignment.Center: return ContentAlignment.MiddleCenter;
                case HorzAlignment.Far: return ContentAlignment.MiddleRight;
                default: return ContentAlignment.MiddleLeft;
            }
        }
    }

    public class SerializableAppearanceObject : AppearanceObject { }

    public class KeyShortcut
    {
        public KeyShortcut() { }
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; set; }
    }

    /// <summary>Images kept by key; the designer's ImageStream carries them.</summary>
    public class ImageCollection : Component, ISupportInitialize
    {
        public ImageCollection() { }
        public ImageCollection(IContainer container) { container?.Add(this); }
        public ImageCollectionImages Images => new ImageCollectionImages(_list);
        readonly ImageList _list = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        public Size ImageSize { get => _list.ImageSize; set => _list.ImageSize = value; }
        public ImageCollectionStreamer ImageStream
        {
            get => new ImageCollectionStreamer(_list);
            set { if (value != null) foreach (var img in value.Images) _list.Images.Add(img); }
        }
        public ImageList ImageList => _list;
        public void AddImage(Image image) => _list.Images.Add(image);
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>The images of an ImageCollection; naming an image the collection lacks (its stream was not given) adds a blank placeholder.</summary>
    public class ImageCollectionImages
    {
        readonly ImageList _list;
        internal ImageCollectionImages(ImageList list) { _list = list; }
        public int Count => _list.Images.Count;
        public Image this[int index] => _list.Images[index];
        public void Add(Image image) => _list.Images.Add(image);
        public void Clear() => _list.Images.Clear();
        public void SetKeyName(int index, string name)
        {
            while (_list.Images.Count <= index) _list.Images.Add(new Bitmap(_list.ImageSize.Width, _list.ImageSize.Height));
            _list.Images.SetKeyName(index, name);
        }
    }

    [Serializable]
    public class ImageCollectionStreamer
    {
        public List<Image> Images { get; } = new List<Image>();
        public ImageCollectionStreamer() { }
        public ImageCollectionStreamer(ImageList list) { foreach (Image i in list.Images) Images.Add(i); }
    }
}

namespace DevExpress.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    public class UserLookAndFeel
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        public string SkinName { get; set; } = "";
        public LookAndFeelStyle Style { get; set; }
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public bool UseWindowsXPTheme { get; set; }
        public LookAndFeelPainters Painter { get; set; }
        public void SetSkinStyle(string skinName) { SkinName = skinName; }
        public void SetStyle(LookAndFeelStyle style, bool useWindowsXPTheme, bool useDefaultLookAndFeel) { Style = style; UseWindowsXPTheme = useWindowsXPTheme; UseDefaultLookAndFeel = useDefaultLookAndFeel; }
    }

    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel() { }
        public DefaultLookAndFeel(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel => UserLookAndFeel.Default;
    }

    /// <summary>The painters of one look-and-feel style.</summary>
    public abstract class LookAndFeelPainters
    {
        protected LookAndFeelPainters(UserLookAndFeel owner) { Owner = owner; }
        public UserLookAndFeel Owner { get; }
    }

    public class BaseLookAndFeelPainters : LookAndFeelPainters
    {
        public BaseLookAndFeelPainters(UserLookAndFeel owner) : base(owner) { }
    }

    /// <summary>The painter table, one per LookAndFeelStyle (index = style).</summary>
    public static class LookAndFeelPainterHelper
    {
        static BaseLookAndFeelPainters[] painters = new BaseLookAndFeelPainters[5];
        /// <summary>
        /// Nothing fills the painters array, so GetPainter gives null for every style in this stub.
        /// DevExpress returns the painters for that style.
        /// </summary>
        public static BaseLookAndFeelPainters GetPainter(LookAndFeelStyle style) => painters[(int)style];
    }
}

namespace DevExpress.Skins
{
    /// <summary>The registered skin assemblies (the skins themselves are WinForms' own look here).</summary>
    public class SkinManager
    {
        public static SkinManager Default { get; } = new SkinManager();
        public List<System.Reflection.Assembly> Assemblies { get; } = new List<System.Reflection.Assembly>();
        public void RegisterAssembly(System.Reflection.Assembly assembly) { if (!Assemblies.Contains(assembly)) Assemblies.Add(assembly); }
    }
}

namespace DevExpress.UserSkins
{
    /// <summary>The bonus skin set (its assembly is registered with SkinManager).</summary>
    public class BonusSkins { }
}
