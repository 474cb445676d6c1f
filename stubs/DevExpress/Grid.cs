// Stands in for DevExpress.XtraGrid: GridControl with GridView / BandedGridView and GridColumn, showing and
// editing the bound DataTable (or list) on a WinForms DataGridView. Row handles are the DataGridView's row
// indexes (the sorted order on screen).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
    // The grid's record navigator: the designers only name it and set its cursor.
    public partial class GridNavigator
    {
        public string Name { get; set; }
        public Cursor Cursor { get; set; }
    }

    public partial class GridControl : UserControl, ISupportInitialize
    {
        internal readonly DataGridView dgv;
        object dataSource; string dataMember = "";
        Views.Base.BaseView mainView;
        internal readonly BindingSource binding = new BindingSource();
        public const int InvalidRowHandle = int.MinValue;
        public const int NewItemRowHandle = int.MinValue + 1;
        public const int AutoFilterRowHandle = int.MinValue + 2;

        public GridControl()
        {
            dgv = new DataGridView
            {
                Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, AutoGenerateColumns = false,
                RowHeadersWidth = 24, SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false,
                BackgroundColor = SystemColors.Window, EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
            };
            Controls.Add(dgv);
            ViewCollection = new ViewRepositoryCollection(this);
        }

        public DataGridView InnerGrid => dgv;

        // Mono raises Enter again each time a cell editor opens or closes inside the grid; focus entering
        // the grid is one Enter until it leaves.
        bool entered;
        protected override void OnEnter(EventArgs e) { if (entered) return; entered = true; base.OnEnter(e); }
        protected override void OnLeave(EventArgs e) { entered = false; base.OnLeave(e); }
        public event KeyEventHandler ProcessGridKey;
        internal void RaiseProcessGridKey(KeyEventArgs e) => ProcessGridKey?.Invoke(this, e);
        public ViewRepositoryCollection ViewCollection { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public EditorContainerExternalRepository ExternalRepository { get; set; }
        public GridLevelNode LevelTree { get; } = new GridLevelNode();
        public bool UseEmbeddedNavigator { get; set; }
        public GridNavigator EmbeddedNavigator { get; } = new GridNavigator();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel(null);
        public bool ShowOnlyPredefinedDetails { get; set; }
        public bool IsDesignMode => DesignMode;
        public bool ServerMode { get; set; }
        public object MenuManager { get; set; }
        public DevExpress.Utils.ToolTipController ToolTipController { get; set; }
        /// <summary>
        /// The point is ignored here and the main view is always returned, unlike DevExpress, where
        /// GetViewAt returns the view under that point, which can be a detail view.
        /// </summary>
        public Views.Base.BaseView GetViewAt(Point p) => mainView;

        public Views.Base.BaseView MainView
        {
            get => mainView;
            set { mainView = value; if (value != null) { value.GridControl = this; if (!ViewCollection.Contains(value)) ViewCollection.Add(value); } Rebind(); }
        }
        public Views.Base.BaseView DefaultView => mainView;
        /// <summary>
        /// In this stub, FocusedView always gives the main view and its setter discards the value,
        /// unlike DevExpress, where setting it moves focus to that view.
        /// </summary>
        public Views.Base.BaseView FocusedView { get => mainView; set { } }

        [AttributeProvider(typeof(IListSource))]
        public object DataSource { get => dataSource; set { dataSource = value; Rebind(); } }
        public string DataMember { get => dataMember; set { dataMember = value ?? ""; Rebind(); } }

        int lockUpdate;
        public void BeginInit() => lockUpdate++;
        public void EndInit() { if (lockUpdate > 0) lockUpdate--; Rebind(); }
        public void BeginUpdate() { lockUpdate++; dgv.SuspendLayout(); }
        public void EndUpdate() { if (lockUpdate > 0) lockUpdate--; dgv.ResumeLayout(); Rebind(); }
        public void ForceInitialize() => Rebind();
        public void RefreshDataSource() { binding.ResetBindings(false); (mainView as ColumnView)?.RefreshData(); }

        /// <summary>Binds the DataGridView to the data source and lays out the main view's columns.</summary>
        internal void Rebind()
        {
            if (lockUpdate > 0) return;
            if (mainView is ColumnView cv) cv.Attach(this);
        }

        internal IList BoundList
        {
            get
            {
                object src = dataSource;
                if (src == null) return null;
                if (src is BindingSource bs) return bs.List;
                if (src is DataSet ds)
                {
                    string m = dataMember;
                    if (m.Length == 0 && ds.Tables.Count > 0) return ds.Tables[0].DefaultView;
                    return ds.Tables.Contains(m) ? ds.Tables[m].DefaultView : null;
                }
                if (src is IListSource ls) return ls.GetList();
                return src as IList;
            }
        }

        public void ShowPrintPreview() => DevExpress.XtraPrinting.GridExporter.Preview(mainView as ColumnView);
        /// <summary>
        /// Print makes the same GridExporter.Preview call as ShowPrintPreview, so nothing goes
        /// straight to a printer, unlike DevExpress, where Print prints the grid without showing a
        /// preview.
        /// </summary>
        public void Print() => DevExpress.XtraPrinting.GridExporter.Preview(mainView as ColumnView);
        /// <summary>
        /// ExportToXls, and ExportToXlsx through it, call the same text export with a tab separator
        /// as ExportToText, unlike DevExpress, which writes an Excel workbook in the named format.
        /// </summary>
        public void ExportToXls(string path) => DevExpress.XtraPrinting.GridExporter.ExportText(mainView as ColumnView, path, "\t");
        public void ExportToXlsx(string path) => ExportToXls(path);
        public void ExportToText(string path) => DevExpress.XtraPrinting.GridExporter.ExportText(mainView as ColumnView, path, "\t");
        public void ExportToCsv(string path) => DevExpress.XtraPrinting.GridExporter.ExportText(mainView as ColumnView, path, ";");
        public void ExportToHtml(string path) => DevExpress.XtraPrinting.GridExporter.ExportHtml(mainView as ColumnView, path);
        /// <summary>
        /// ExportToPdf and ExportToRtf also call the tab-separated text export, unlike DevExpress,
        /// which writes real PDF and RTF documents.
        /// </summary>
        public void ExportToPdf(string path) => DevExpress.XtraPrinting.GridExporter.ExportText(mainView as ColumnView, path, "\t");
        public void ExportToRtf(string path) => DevExpress.XtraPrinting.GridExporter.ExportText(mainView as ColumnView, path, "\t");
    }

    public partial class GridLevelNode
    {
        public System.Collections.ArrayList Nodes { get; } = new System.Collections.ArrayList();
        public string RelationName { get; set; }
        public Views.Base.BaseView LevelTemplate { get; set; }
    }

    public partial class ViewRepositoryCollection : CollectionBase
    {
        readonly GridControl owner;
        internal ViewRepositoryCollection(GridControl g) { owner = g; }
        public Views.Base.BaseView this[int i] => (Views.Base.BaseView)List[i];
        public int Add(Views.Base.BaseView v) { v.GridControl = owner; return List.Add(v); }
        public void AddRange(Views.Base.BaseView[] vs) { foreach (var v in vs) Add(v); }
        public bool Contains(Views.Base.BaseView v) => List.Contains(v);
        public void Remove(Views.Base.BaseView v) => List.Remove(v);
    }

    public partial class EditorContainerExternalRepository : Component { }

    public enum ColumnSortMode { Default, Value, DisplayText, Custom }

    public partial class GridColumnSummaryItem
    {
        public GridColumnSummaryItem() { }
        public GridColumnSummaryItem(DevExpress.Data.SummaryItemType t, string field, string fmt) { SummaryType = t; FieldName = field; DisplayFormat = fmt; }
        public DevExpress.Data.SummaryItemType SummaryType { get; set; } = DevExpress.Data.SummaryItemType.None;
        public string FieldName { get; set; } = "";
        public string DisplayFormat { get; set; } = "";
        public object Tag { get; set; }
        object summaryValue;
        internal GridColumn column;
        /// <summary>The value set by the grid, or for a column's Sum/Count the total over the view's rows.</summary>
        public object SummaryValue
        {
            get
            {
                var v = column?.View;
                if (summaryValue != null || v == null) return summaryValue;
                string f = FieldName.Length > 0 ? FieldName : column.FieldName;
                if (SummaryType == DevExpress.Data.SummaryItemType.Count) return v.DataRowCount;
                // Only Count and Sum are worked out here; Min, Max and Average give null unless
                // the grid has set a value, unlike DevExpress, which computes those too.
                if (SummaryType != DevExpress.Data.SummaryItemType.Sum) return summaryValue;
                decimal total = 0;
                for (int h = 0; h < v.DataRowCount; h++) { var x = v.GetRowCellValue(h, f); if (x != null && !(x is DBNull)) total += Convert.ToDecimal(x); }
                return total;
            }
            internal set { summaryValue = value; }
        }
    }
    public partial class GridSummaryItem : GridColumnSummaryItem { }
    public partial class GridGroupSummaryItem : GridColumnSummaryItem
    {
        public GridGroupSummaryItem() { }
        public GridGroupSummaryItem(DevExpress.Data.SummaryItemType t, string field, GridColumn showIn, string fmt) : base(t, field, fmt) { ShowInGroupColumnFooter = showIn; }
        public GridColumn ShowInGroupColumnFooter { get; set; }
    }

    public partial class StyleFormatCondition
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public GridColumn Column { get; set; }
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public bool ApplyToRow { get; set; }
        public string Expression { get; set; }
        public DevExpress.XtraGrid.FormatConditionEnum Condition { get; set; }
    }
    public enum FormatConditionEnum { None, Equal, NotEqual, Between, NotBetween, Less, Greater, GreaterOrEqual, LessOrEqual, Expression }
    public partial class StyleFormatConditionCollection : CollectionBase
    {
        public StyleFormatCondition this[int i] => (StyleFormatCondition)List[i];
        public int Add(StyleFormatCondition c) => List.Add(c);
        public void AddRange(StyleFormatCondition[] cs) { foreach (var c in cs) Add(c); }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemCollection : CollectionBase
    {
        /// <summary>Adds a new item of the editor registered (or built in) under the given name.</summary>
        public RepositoryItem Add(string editorName)
        {
            var info = Registrator.EditorRegistrationInfo.Default.Editors[editorName];
            RepositoryItem r = info != null ? info.CreateRepositoryItem() : null;
            if (r == null)
            {
                var t = typeof(RepositoryItem).Assembly.GetType("DevExpress.XtraEditors." + editorName);
                if (t != null && typeof(DevExpress.XtraEditors.BaseEdit).IsAssignableFrom(t)) using (var e = (DevExpress.XtraEditors.BaseEdit)System.Activator.CreateInstance(t)) r = (RepositoryItem)System.Activator.CreateInstance(e.Properties.GetType());
            }
            if (r != null) Add(r);
            return r;
        }
        public RepositoryItem this[int i] => (RepositoryItem)List[i];
        public int Add(RepositoryItem r) => List.Add(r);
        public void AddRange(RepositoryItem[] rs) { foreach (var r in rs) Add(r); }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public enum FixedStyle { None, Left, Right }

    public partial class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowFocus { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool ShowCaption { get; set; } = true;
        public bool AllowIncrementalSearch { get; set; } = true;
        public bool TabStop { get; set; } = true;
        public bool AllowMerge { get; set; }
        public bool AllowShowHide { get; set; } = true;
        public bool AllowSummaryMenu { get; set; } = true;
        public DevExpress.Utils.DefaultBoolean AllowCellMerge { get; set; }
    }
    public partial class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
        public bool ImmediateUpdateAutoFilter { get; set; } = true;
        public DevExpress.XtraGrid.Columns.AutoFilterCondition AutoFilterCondition { get; set; }
    }
    public enum AutoFilterCondition { Default, Like, Equals, Contains }

    public partial class GridColumn : Component
    {
        string fieldName = "", caption = ""; bool visible; int visibleIndex = -1, width = 75;
        RepositoryItem columnEdit;
        public GridColumn() { AppearanceCell.Changed += (s, e) => Changed(); AppearanceHeader.Changed += (s, e) => Changed(); SummaryItem.column = this; }
        internal ColumnView view;
        internal DataGridViewColumn gridColumn;
        void Changed() { view?.ColumnsChanged(); }
        public ColumnView View => view;
        public string Name { get; set; } = "";
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; Changed(); } }
        public string Caption { get => caption; set { caption = value ?? ""; Changed(); } }
        public string CustomizationCaption { get; set; }
        public string GetTextCaption() => caption.Length > 0 ? caption : fieldName;
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; if (value && visibleIndex < 0) visibleIndex = view == null ? 0 : view.VisibleColumns.Count; if (!value) visibleIndex = -1; Changed(); } }
        public int VisibleIndex { get => visibleIndex; set { visibleIndex = value; visible = value >= 0; Changed(); } }
        public int Width { get => gridColumn != null ? gridColumn.Width : width; set { width = value; if (gridColumn != null) gridColumn.Width = Math.Max(2, value); } }
        public int MinWidth { get; set; } = 20;
        public int MaxWidth { get; set; }
        public int AbsoluteIndex { get => view == null ? -1 : view.Columns.IndexOf(this); set { if (view != null) view.Columns.Move(this, value); } }
        public RepositoryItem ColumnEdit { get => columnEdit; set { columnEdit = value; Changed(); } }
        public RepositoryItem RealColumnEdit => columnEdit ?? new RepositoryItemTextEdit();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public GridColumnSummaryItem SummaryItem { get; } = new GridColumnSummaryItem();
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public int SortIndex { get; set; } = -1;
        public int GroupIndex { get; set; } = -1;
        public FixedStyle Fixed { get; set; }
        public DevExpress.Data.UnboundColumnType UnboundType { get; set; }
        public string UnboundExpression { get; set; }
        public object Tag { get; set; }
        public string ToolTip { get; set; }
        public Type ColumnType => view?.FieldType(fieldName) ?? typeof(object);
        public int ImageIndex { get; set; } = -1;
        public DevExpress.XtraGrid.ColumnSortMode SortMode { get; set; }
        public DevExpress.XtraGrid.Views.BandedGrid.GridBand OwnerBand { get; set; }
        public void BestFit() { gridColumn?.DataGridView?.AutoResizeColumn(gridColumn.Index); }
    }

    public partial class GridColumnCollection : CollectionBase, IEnumerable<GridColumn>
    {
        readonly ColumnView view;
        internal GridColumnCollection(ColumnView v) { view = v; }
        public GridColumn this[int i] => (GridColumn)List[i];
        public GridColumn this[string fieldName]
        {
            get { foreach (GridColumn c in List) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c; return null; }
        }
        public GridColumn ColumnByFieldName(string f) => this[f];
        public GridColumn ColumnByName(string n) { foreach (GridColumn c in List) if (c.Name == n) return c; return null; }
        public int Add(GridColumn c) { c.view = view; int i = List.Add(c); view?.ColumnsChanged(); return i; }
        public GridColumn Add() { var c = new GridColumn(); Add(c); return c; }
        public GridColumn AddField(string fieldName) { var c = new GridColumn { FieldName = fieldName, Caption = fieldName }; Add(c); return c; }
        public GridColumn AddVisible(string fieldName) { var c = AddField(fieldName); c.Visible = true; return c; }
        public GridColumn AddVisible(string fieldName, string caption) { var c = AddVisible(fieldName); c.Caption = caption; return c; }
        public void AddRange(GridColumn[] cs) { foreach (var c in cs) { c.view = view; List.Add(c); } view?.ColumnsChanged(); }
        public void Remove(GridColumn c) { List.Remove(c); view?.ColumnsChanged(); }
        public int IndexOf(GridColumn c) => List.IndexOf(c);
        internal void InnerAdd(GridColumn c) => InnerList.Add(c);
        internal void Move(GridColumn c, int index) { if (!InnerList.Contains(c)) return; InnerList.Remove(c); InnerList.Insert(Math.Max(0, Math.Min(index, InnerList.Count)), c); }
        public bool Contains(GridColumn c) => List.Contains(c);
        public new IEnumerator<GridColumn> GetEnumerator() { foreach (GridColumn c in List) yield return c; }
        protected override void OnClearComplete() => view?.ColumnsChanged();
    }
}

namespace DevExpress.Data
{
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}
