// Stands in for DevExpress XtraMessageBox (on MessageBox), the card view (CardView shown as a grid),
// further grid event arguments, tool tip items and the skin object.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;

namespace DevExpress.XtraEditors
{
    public static partial class XtraMessageBox
    {
        /// <summary>
        /// Setting this has no effect in this stub, and every overload below shows a plain Windows
        /// Forms message box; in DevExpress, turning it on makes XtraMessageBox draw with the
        /// current skin.
        /// </summary>
        public static bool AllowCustomLookAndFeel { get; set; }
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton def) => MessageBox.Show(text, caption, buttons, icon, def);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text);
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text, caption);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text, caption, buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton def) => MessageBox.Show(owner, text, caption, buttons, icon, def);
        /// <summary>
        /// The look-and-feel argument is ignored in this overload and the next, unlike DevExpress,
        /// which paints the message box with that look and feel.
        /// </summary>
        public static DialogResult Show(DevExpress.LookAndFeel.UserLookAndFeel lf, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(DevExpress.LookAndFeel.UserLookAndFeel lf, IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class RowEventArgs : EventArgs { public RowEventArgs(int rowHandle) { RowHandle = rowHandle; } public int RowHandle { get; } }
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public partial class RowFilterEventArgs : EventArgs
    {
        public RowFilterEventArgs(int listSourceRow) { ListSourceRow = listSourceRow; }
        public int ListSourceRow { get; }
        public bool Visible { get; set; } = true;
        public bool Handled { get; set; }
    }
    public delegate void RowFilterEventHandler(object sender, RowFilterEventArgs e);
    public partial class InvalidRowExceptionEventArgs : EventArgs
    {
        public InvalidRowExceptionEventArgs(int rowHandle, string errorText, object row) { RowHandle = rowHandle; ErrorText = errorText; Row = row; }
        public int RowHandle { get; }
        public object Row { get; }
        public string ErrorText { get; set; }
        public string WindowCaption { get; set; } = "";
        public DevExpress.XtraEditors.Controls.ExceptionMode ExceptionMode { get; set; }
    }
    public delegate void InvalidRowExceptionEventHandler(object sender, InvalidRowExceptionEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class RowCellClickEventArgs : MouseEventArgs
    {
        public RowCellClickEventArgs(MouseEventArgs e, int rowHandle, GridColumn column, object value) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; Column = column; CellValue = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public bool Handled { get; set; }
    }
    public delegate void RowCellClickEventHandler(object sender, RowCellClickEventArgs e);
    public partial class CalcPreviewTextEventArgs : EventArgs
    {
        public CalcPreviewTextEventArgs(int rowHandle, string text) { RowHandle = rowHandle; PreviewText = text; }
        public int RowHandle { get; }
        public string PreviewText { get; set; }
    }
    public delegate void CalcPreviewTextEventHandler(object sender, CalcPreviewTextEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Card
{
    public partial class CardCaptionCustomDrawEventArgs : EventArgs
    {
        public CardCaptionCustomDrawEventArgs(Graphics g, Rectangle bounds, AppearanceObject app, int rowHandle, string caption) { Graphics = g; Bounds = bounds; Appearance = app; RowHandle = rowHandle; CardCaption = caption; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public int RowHandle { get; }
        public string CardCaption { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CardCaptionCustomDrawEventHandler(object sender, CardCaptionCustomDrawEventArgs e);
    public partial class CardCaptionImageEventArgs : EventArgs
    {
        public CardCaptionImageEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public Image Image { get; set; }
        public int ImageIndex { get; set; } = -1;
        public object ImageList { get; set; }
    }
    public delegate void CardCaptionImageEventHandler(object sender, CardCaptionImageEventArgs e);
    public partial class CardOptionsView { public DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode ShowFilterPanelMode { get; set; } public bool ShowCardExpandButton { get; set; } = true; public bool ShowCardCaption { get; set; } = true; public bool ShowQuickCustomizeButton { get; set; } = true; public bool ShowLines { get; set; } = true; public bool ShowFieldCaptions { get; set; } = true; public bool ShowEmptyFields { get; set; } = true; public bool ShowHorzScrollBar { get; set; } = true; public bool ShowLines2 { get; set; } }
    

    /// <summary>A view of cards (one per row); shown on the grid as rows whose first cell is the card caption.</summary>
    public partial class CardView : DevExpress.XtraGrid.Views.Base.ColumnView
    {
        public CardView() { }
        public CardView(GridControl g) : base(g) { }
        public string CardCaptionFormat { get; set; } = "";
        public int CardWidth { get; set; } = 200;
        public int CardInterval { get; set; } = 10;
        public int MaximumCardColumns { get; set; } = -1;
        public int MaximumCardRows { get; set; } = -1;
        public CardOptionsView OptionsView { get; } = new CardOptionsView();
        public event CardCaptionCustomDrawEventHandler CustomDrawCardCaption;
        public event DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventHandler CustomDrawCardFieldValue, CustomDrawCardFieldCaption;
        public event CardCaptionImageEventHandler CustomCardCaptionImage;
        public event DevExpress.XtraGrid.Views.Base.RowEventHandler CardExpanded, CardCollapsed;
        public DevExpress.XtraGrid.Views.Base.ScrollVisibility VertScrollVisibility { get; set; }
        public int FocusedCardTopFieldIndex { get; set; }
        public int DetailHeight { get; set; } = 350;
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public DevExpress.XtraEditors.Controls.BorderStyles CardScrollButtonBorderStyle { get; set; }
        readonly System.Collections.Generic.HashSet<int> collapsed = new System.Collections.Generic.HashSet<int>();
        public bool GetCardCollapsed(int h) => collapsed.Contains(h);
        public void CollapseCard(int h) { collapsed.Add(h); CardCollapsed?.Invoke(this, new DevExpress.XtraGrid.Views.Base.RowEventArgs(h)); }
        public void ExpandCard(int h) { collapsed.Remove(h); CardExpanded?.Invoke(this, new DevExpress.XtraGrid.Views.Base.RowEventArgs(h)); }
        public void CollapseAll() { for (int i = 0; i < RowCount; i++) collapsed.Add(i); }
        public void ExpandAll() => collapsed.Clear();
        public string GetCardCaption(int rowHandle) => string.IsNullOrEmpty(CardCaptionFormat) ? "Record N " + (rowHandle + 1) : string.Format(CardCaptionFormat, rowHandle + 1);
    }
}

namespace DevExpress.Utils
{
    public partial class ToolTipItem { public string Text { get; set; } = ""; public Image Image { get; set; } public AppearanceObject Appearance { get; } = new AppearanceObject(); }
    public partial class ToolTipTitleItem : ToolTipItem { }
    public partial class ToolTipSeparatorItem : ToolTipItem { }
    public partial class ToolTipControlInfo
    {
        public ToolTipControlInfo() { }
        public ToolTipControlInfo(object obj, string text) { Object = obj; Text = text; }
        public ToolTipControlInfo(object obj, string text, string title) : this(obj, text) { Title = title; }
        public object Object { get; set; }
        public string Text { get; set; }
        public string Title { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipType ToolTipType { get; set; }
    }
    public enum ToolTipType { Default, Standard, SuperTip, Flyout }
    public partial class ToolTipControllerGetActiveObjectInfoEventArgs : EventArgs
    {
        public ToolTipControllerGetActiveObjectInfoEventArgs(Control control, object selectedObject, ToolTipControlInfo info, Point controlMousePosition)
        { SelectedControl = control; SelectedObject = selectedObject; Info = info; ControlMousePosition = controlMousePosition; }
        public Control SelectedControl { get; }
        public object SelectedObject { get; }
        public ToolTipControlInfo Info { get; set; }
        public Point ControlMousePosition { get; }
    }
    public delegate void ToolTipControllerGetActiveObjectInfoEventHandler(object sender, ToolTipControllerGetActiveObjectInfoEventArgs e);
    public partial class ToolTipController
    {
        public event ToolTipControllerGetActiveObjectInfoEventHandler GetActiveObjectInfo;
        public int InitialDelay { get; set; } = 500;
        public int AutoPopDelay { get; set; } = 5000;
        public bool AllowHtmlText { get; set; }
        public ToolTipType ToolTipType { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool Rounded { get; set; }
        public bool ShowBeak { get; set; }
        /// <summary>
        /// These members do nothing in this stub, so no hint ever appears; in DevExpress, ShowHint
        /// displays a tooltip, HideHint closes it, and SetToolTip and SetSuperTip attach a tip to
        /// the control.
        /// </summary>
        public void HideHint() { }
        public void ShowHint(string text) { }
        public void ShowHint(string text, Point p) { }
        public void ShowHint(ToolTipControlInfo info) { }
        public void SetToolTip(Control c, string text) { }
        public void SetSuperTip(Control c, SuperToolTip tip) { }
    }
    public partial class SuperToolTip
    {
        /// <summary>
        /// Setup ignores its argument here and leaves the tip empty; in DevExpress it builds the
        /// title, content and footer items from the setup arguments.
        /// </summary>
        public void Setup(object args) { }
        public int MaxWidth { get; set; }
    }
}

namespace DevExpress.Skins
{
    public partial class SkinElement { public string ElementName { get; set; } = ""; public AppearanceDefault Color { get; } = new AppearanceDefault(); public Dictionary<string, object> Properties { get; } = new Dictionary<string, object>(); }
    /// <summary>A skin: its name and the elements a caller looks up.</summary>
    public partial class Skin
    {
        readonly Dictionary<string, SkinElement> elements = new Dictionary<string, SkinElement>();
        public Skin(string name) { Name = name; }
        public string Name { get; }
        /// <summary>
        /// An unknown element name creates, stores and returns an empty element here, so this
        /// lookup never gives null, unlike a DevExpress skin, which returns null for an element it
        /// does not define.
        /// </summary>
        public SkinElement this[string name] { get { if (!elements.TryGetValue(name, out var e)) elements[name] = e = new SkinElement { ElementName = name }; return e; } }
        public Color GetSystemColor(Color c) => c;
        public Color TranslateColor(Color c) => c;
        public Dictionary<string, object> Properties { get; } = new Dictionary<string, object>();
        public SkinColors Colors { get; } = new SkinColors();
    }
    public partial class SkinColors { public Color this[string name] => Color.Empty; public Color GetColor(string name) => Color.Empty; }
    public partial class CommonSkins { public static Skin GetSkin(object provider) => new Skin(DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName); public const string SkinForm = "Form"; public const string SkinLabel = "Label"; public const string SkinButton = "Button"; }
    public partial class GridSkins { public static Skin GetSkin(object provider) => new Skin(DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName); }
}

namespace DevExpress.XtraGrid.Views.Card
{
    public partial class CardViewAppearances : DevExpress.XtraGrid.Views.Grid.GridViewAppearances { }
}
namespace DevExpress.XtraGrid.Views.Grid
{
    /// <summary>Every appearance a view may show (card views share the grid's set).</summary>
    public partial class GridViewAppearances
    {
        public AppearanceObject Card { get; } = new AppearanceObject();
        public AppearanceObject CardCaption { get; } = new AppearanceObject();
        public AppearanceObject FieldCaption { get; } = new AppearanceObject();
        public AppearanceObject FieldValue { get; } = new AppearanceObject();
        public AppearanceObject FocusedCardCaption { get; } = new AppearanceObject();
        public AppearanceObject CardExpandButton { get; } = new AppearanceObject();
        public AppearanceObject SeparatorLine { get; } = new AppearanceObject();
    }
}
namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumnSortInfo
    {
        public GridColumnSortInfo(GridColumn column, DevExpress.Data.ColumnSortOrder order) { Column = column; SortOrder = order; }
        public GridColumn Column { get; }
        public DevExpress.Data.ColumnSortOrder SortOrder { get; }
    }
}
namespace DevExpress.XtraGrid.Menu
{
    public partial class GridViewMenu : DevExpress.Utils.Menu.DXPopupMenu { public GridViewMenu(DevExpress.XtraGrid.Views.Grid.GridView view) { View = view; } public DevExpress.XtraGrid.Views.Grid.GridView View { get; } }
    public partial class GridViewColumnMenu : GridViewMenu { public GridViewColumnMenu(DevExpress.XtraGrid.Views.Grid.GridView view) : base(view) { } public GridColumn Column { get; set; } }
}
namespace DevExpress.Utils
{
    public partial class DXMouseEventArgs : MouseEventArgs
    {
        public DXMouseEventArgs(MouseButtons b, int clicks, int x, int y, int delta) : base(b, clicks, x, y, delta) { }
        public bool Handled { get; set; }
        public static DXMouseEventArgs GetMouseArgs(MouseEventArgs e) => e as DXMouseEventArgs ?? new DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta);
    }
}
namespace DevExpress.UserSkins
{
    /// <summary>The bonus and office skin sets: registering adds their skin names to the skin manager.</summary>
    public static partial class BonusSkins { public static void Register() => DevExpress.Skins.SkinManager.Default.RegisterAssembly(typeof(BonusSkins).Assembly); }
    public static partial class OfficeSkins { public static void Register() => DevExpress.Skins.SkinManager.Default.RegisterAssembly(typeof(OfficeSkins).Assembly); }
}
namespace DevExpress.LookAndFeel
{
    public partial class UserLookAndFeel
    {
        public void SetWindowsXPStyle() { Style = LookAndFeelStyle.Style3D; UseWindowsXPTheme = true; }
        public void SetUltraFlatStyle() { Style = LookAndFeelStyle.UltraFlat; UseWindowsXPTheme = false; }
        public void SetStyle3D() { Style = LookAndFeelStyle.Style3D; UseWindowsXPTheme = false; }
        public void SetOffice2003Style() { Style = LookAndFeelStyle.Office2003; UseWindowsXPTheme = false; }
        public void SetFlatStyle() { Style = LookAndFeelStyle.Flat; UseWindowsXPTheme = false; }
    }
}
namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumnSortInfoCollection : System.Collections.CollectionBase
    {
        internal event EventHandler Changed;
        public GridColumnSortInfo this[int i] => (GridColumnSortInfo)List[i];
        public int Add(GridColumnSortInfo s) => List.Add(s);
        public void AddRange(GridColumnSortInfo[] ss) { foreach (var s in ss) List.Add(s); }
        public void ClearAndAddRange(GridColumnSortInfo[] ss) { List.Clear(); AddRange(ss); }
        protected override void OnInsertComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnClearComplete() => Changed?.Invoke(this, EventArgs.Empty);
    }
}
namespace DevExpress.Data
{
    public partial class CurrencyDataController { public const int InvalidRow = DevExpress.XtraGrid.GridControl.InvalidRowHandle; public const int NewItemRow = DevExpress.XtraGrid.GridControl.NewItemRowHandle; }
}
namespace DevExpress.XtraEditors.Controls
{
    /// <summary>Converts images to and from the bytes stored in the database.</summary>
    public static partial class ByteImageConverter
    {
        public static byte[] ToByteArray(Image image, System.Drawing.Imaging.ImageFormat format)
        {
            if (image == null) return null;
            using (var ms = new System.IO.MemoryStream()) { image.Save(ms, format); return ms.ToArray(); }
        }
        public static Image FromByteArray(byte[] bytes)
        {
            if (bytes == null || bytes.Length == 0) return null;
            return Image.FromStream(new System.IO.MemoryStream(bytes));
        }
    }
}
