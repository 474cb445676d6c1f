// Stands in for DevExpress.Utils and DevExpress.Data.Utils: appearance objects (fonts, colours, text options)
// that the editors, buttons and grid read when they paint.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Trimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HKeyPrefix { Default, None, Show, Hide }
    public enum DefaultBoolean { True, False, Default }
    public enum FormatType { None, Numeric, DateTime, Custom }

    public partial class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        public IFormatProvider Format { get; set; }
        public string GetDisplayText(object val)
        {
            if (val == null || val == DBNull.Value) return "";
            if (!string.IsNullOrEmpty(FormatString) && val is IFormattable f)
                return FormatString.Contains("{") ? string.Format(Format, FormatString, val) : f.ToString(FormatString, Format);
            return Convert.ToString(val);
        }
    }

    public partial class TextOptions
    {
        internal event EventHandler Changed;
        HorzAlignment h; VertAlignment v; WordWrap w; Trimming t; HKeyPrefix p;
        void Fire() { Changed?.Invoke(this, EventArgs.Empty); }
        public HorzAlignment HAlignment { get => h; set { if (h != value) { h = value; Fire(); } } }
        public VertAlignment VAlignment { get => v; set { if (v != value) { v = value; Fire(); } } }
        public WordWrap WordWrap { get => w; set { if (w != value) { w = value; Fire(); } } }
        public Trimming Trimming { get => t; set { if (t != value) { t = value; Fire(); } } }
        public HKeyPrefix HotkeyPrefix { get => p; set { if (p != value) { p = value; Fire(); } } }

        /// <summary>The StringFormat these options describe (Default alignment falls back to the given one).</summary>
        public StringFormat GetStringFormat(HorzAlignment defH = HorzAlignment.Near, VertAlignment defV = VertAlignment.Center)
        {
            var sf = new StringFormat();
            sf.Alignment = DevExpress.Data.Utils.AlignmentConverter.HorzAlignmentToStringAlignment(h == HorzAlignment.Default ? defH : h);
            sf.LineAlignment = DevExpress.Data.Utils.AlignmentConverter.VertAlignmentToStringAlignment(v == VertAlignment.Default ? defV : v);
            if (w != WordWrap.Wrap) sf.FormatFlags |= StringFormatFlags.NoWrap;
            switch (t)
            {
                case Trimming.None: sf.Trimming = StringTrimming.None; break;
                case Trimming.Character: sf.Trimming = StringTrimming.Character; break;
                case Trimming.Word: sf.Trimming = StringTrimming.Word; break;
                case Trimming.EllipsisWord: sf.Trimming = StringTrimming.EllipsisWord; break;
                case Trimming.EllipsisPath: sf.Trimming = StringTrimming.EllipsisPath; break;
                default: sf.Trimming = StringTrimming.EllipsisCharacter; break;
            }
            sf.HotkeyPrefix = p == HKeyPrefix.None ? System.Drawing.Text.HotkeyPrefix.None
                            : p == HKeyPrefix.Hide ? System.Drawing.Text.HotkeyPrefix.Hide : System.Drawing.Text.HotkeyPrefix.Show;
            return sf;
        }
        public void Assign(TextOptions o) { h = o.h; v = o.v; w = o.w; t = o.t; p = o.p; Fire(); }
    }

    public partial class AppearanceOptions
    {
        public bool UseFont { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseBackColor { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseImage { get; set; }
        public void Assign(AppearanceOptions o)
        {
            UseFont = o.UseFont; UseForeColor = o.UseForeColor; UseBackColor = o.UseBackColor;
            UseBorderColor = o.UseBorderColor; UseTextOptions = o.UseTextOptions; UseImage = o.UseImage;
        }
    }

    /// <summary>Font, colours, image and text options of a painted element; setting a value marks it used.</summary>
    public partial class AppearanceObject : IDisposable
    {
        Font font; Color fore = Color.Empty, back = Color.Empty, back2 = Color.Empty, border = Color.Empty; Image image;
        public event EventHandler Changed;
        public AppearanceObject() { TextOptions.Changed += (s, e) => OnChanged(); }
        protected void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Font Font { get => font; set { Options.UseFont = value != null; if (!Equals(font, value)) { font = value; OnChanged(); } } }
        public Color ForeColor { get => fore; set { Options.UseForeColor = !value.IsEmpty; if (fore != value) { fore = value; OnChanged(); } } }
        public Color BackColor { get => back; set { Options.UseBackColor = !value.IsEmpty; if (back != value) { back = value; OnChanged(); } } }
        public Color BackColor2 { get => back2; set { if (back2 != value) { back2 = value; OnChanged(); } } }
        public Color BorderColor { get => border; set { Options.UseBorderColor = !value.IsEmpty; if (border != value) { border = value; OnChanged(); } } }
        public System.Drawing.Drawing2D.LinearGradientMode GradientMode { get; set; }
        public ContentAlignment ImageAlign { get; set; } = ContentAlignment.MiddleLeft;
        public Image Image { get => image; set { Options.UseImage = value != null; if (image != value) { image = value; OnChanged(); } } }
        public bool ShouldSerialize() => font != null || !fore.IsEmpty || !back.IsEmpty;
        public Font GetFont(Font def) => Options.UseFont && font != null ? font : def;
        public Color GetForeColor(Color def) => Options.UseForeColor && !fore.IsEmpty ? fore : def;
        public Color GetBackColor(Color def) => Options.UseBackColor && !back.IsEmpty ? back : def;
        public virtual void Assign(AppearanceObject o)
        {
            if (o == null) return;
            font = o.font; fore = o.fore; back = o.back; back2 = o.back2; border = o.border; image = o.image;
            GradientMode = o.GradientMode;
            Options.Assign(o.Options); TextOptions.Assign(o.TextOptions); OnChanged();
        }
        public void Reset() { font = null; fore = back = back2 = border = Color.Empty; image = null; Options.Assign(new AppearanceOptions()); OnChanged(); }
        public void Dispose() { }
    }

    public partial class SerializableAppearanceObject : AppearanceObject { }

    public partial class AppearanceDefault
    {
        public AppearanceDefault() { }
        public AppearanceDefault(Color fore, Color back) { ForeColor = fore; BackColor = back; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
    }

    public partial class KeyShortcut
    {
        public KeyShortcut() { }
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; set; }
        public static KeyShortcut Empty => new KeyShortcut(Keys.None);
        public bool IsExist => Key != Keys.None;
    }

    public partial class ImageCollection : Component
    {
        public ImageCollection() { }
        public ImageCollection(IContainer c) { c?.Add(this); }
        public ImageCollectionImages Images { get; } = new ImageCollectionImages();
        public Size ImageSize { get; set; } = new Size(16, 16);
        /// <summary>
        /// In this stub, assigning a stream only stores the object and loads nothing into Images,
        /// unlike DevExpress, where setting ImageStream fills the collection with the images the
        /// stream holds.
        /// </summary>
        public object ImageStream { get; set; }
        public Color TransparentColor { get; set; }
    }

    public partial class ImageCollectionImages : System.Collections.CollectionBase
    {
        public Image this[int i] => (Image)List[i];
        public int Add(Image img) => List.Add(img);
        /// <summary>
        /// In this stub the key name is dropped, unlike DevExpress, whose image collection keeps
        /// the name so that the image can later be looked up by key.
        /// </summary>
        public void SetKeyName(int index, string name) { }
    }

    public partial class ToolTipController : Component
    {
        public ToolTipController() { }
        public ToolTipController(IContainer c) { c?.Add(this); }
    }

    public partial class SuperToolTip
    {
        public System.Collections.ArrayList Items { get; } = new System.Collections.ArrayList();
    }
}

namespace DevExpress.Data.Utils
{
    public partial class AlignmentConverter
    {
        public static StringAlignment HorzAlignmentToStringAlignment(DevExpress.Utils.HorzAlignment a)
            => a == DevExpress.Utils.HorzAlignment.Center ? StringAlignment.Center
             : a == DevExpress.Utils.HorzAlignment.Far ? StringAlignment.Far : StringAlignment.Near;
        public static StringAlignment VertAlignmentToStringAlignment(DevExpress.Utils.VertAlignment a)
            => a == DevExpress.Utils.VertAlignment.Top ? StringAlignment.Near
             : a == DevExpress.Utils.VertAlignment.Bottom ? StringAlignment.Far : StringAlignment.Center;
    }
}
