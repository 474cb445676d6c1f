// Stands in for DevExpress.XtraGrid.Views.Grid (GridView, its options, appearances, hit info and events)
// and DevExpress.XtraGrid.Views.BandedGrid (bands over the same columns), plus the grid's export/print.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GridMultiSelectMode { RowSelect, CellSelect }
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }
    public enum NewItemRowPosition { None, Top, Bottom }
    public enum GridGroupPanelVisibility { Default }

    public partial class InitNewRowEventArgs : EventArgs
    {
        public InitNewRowEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }
    public delegate void InitNewRowEventHandler(object sender, InitNewRowEventArgs e);

    public partial class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject app) { RowHandle = rowHandle; Appearance = app; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
        public bool HighPriority { get; set; }
    }
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);

    public partial class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, AppearanceObject app) { RowHandle = rowHandle; Column = column; Appearance = app; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public AppearanceObject Appearance { get; }
        public object CellValue { get; internal set; }
    }
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);

    public partial class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public bool Handled { get; set; }
    }
    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);

    public enum GridMenuType { User, Summary, Column, Group, Row }
    public partial class GridMenuEventArgs : EventArgs
    {
        public GridMenuType MenuType { get; set; }
        public DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo HitInfo { get; set; }
        public Point Point { get; set; }
        public bool Allow { get; set; } = true;
        public object Menu { get; set; }
    }
    public delegate void GridMenuEventHandler(object sender, GridMenuEventArgs e);

    public partial class GridViewAppearances
    {
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupFooter { get; } = new AppearanceObject();
        public AppearanceObject GroupRow { get; } = new AppearanceObject();
        public AppearanceObject GroupPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupButton { get; } = new AppearanceObject();
        public AppearanceObject FilterPanel { get; } = new AppearanceObject();
        public AppearanceObject FilterCloseButton { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject HorzLine { get; } = new AppearanceObject();
        public AppearanceObject VertLine { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject TopNewRow { get; } = new AppearanceObject();
        public AppearanceObject ViewCaption { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButton { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButtonActive { get; } = new AppearanceObject();
        public AppearanceObject DetailTip { get; } = new AppearanceObject();
        public AppearanceObject RowSeparator { get; } = new AppearanceObject();
        public AppearanceObject BandPanel { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanelBackground { get; } = new AppearanceObject();
        public AppearanceObject FixedLine { get; } = new AppearanceObject();
        public AppearanceObject CustomizationFormHint { get; } = new AppearanceObject();
    }

    public partial class GridOptionsView
    {
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowFooter { get; set; }
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ColumnAutoWidth { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
        public bool ShowGroupedColumns { get; set; }
        public bool ShowPreview { get; set; }
        public bool ShowPreviewLines { get; set; } = true;
        public bool AutoCalcPreviewLineCount { get; set; }
        public bool ShowDetailButtons { get; set; } = true;
        public bool ShowFilterPanel { get; set; } = true;
        public bool RowAutoHeight { get; set; }
        public bool ShowViewCaption { get; set; }
        public bool ShowBands { get; set; } = true;
        public bool ShowGroupExpandCollapseButtons { get; set; } = true;
        public bool AllowCellMerge { get; set; }
        public bool AnimationType2 { get; set; }
        public bool ShowNewItemRow2 { get; set; }
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum ShowButtonMode { get; set; }
        public DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public DevExpress.Utils.DefaultBoolean ShowHorizontalLines { get; set; }
        public DevExpress.Utils.DefaultBoolean ShowVerticalLines { get; set; }
        public int GroupFooterShowMode { get; set; }
    }

    public partial class GridOptionsCustomization
    {
        public bool AllowColumnMoving { get; set; } = true;
        public bool AllowColumnResizing { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowRowSizing { get; set; }
        public bool AllowQuickHideColumns { get; set; } = true;
        public bool AllowBandMoving { get; set; } = true;
        public bool AllowBandResizing { get; set; } = true;
        public bool AllowChangeBandParent { get; set; }
        public bool AllowChangeColumnParent { get; set; }
        public bool ShowBandsInCustomizationForm { get; set; } = true;
    }
    public partial class GridOptionsNavigation
    {
        public bool AutoFocusNewRow { get; set; }
        public bool AutoMoveRowFocus { get; set; } = true;
        public bool EnterMoveNextColumn { get; set; }
        public bool UseTabKey { get; set; } = true;
        public bool UseOfficePageNavigation { get; set; } = true;
    }
    public partial class GridOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool EnableGroupPanelMenu { get; set; } = true;
        public bool ShowAutoFilterRowItem { get; set; } = true;
        public bool ShowGroupSortSummaryItems { get; set; } = true;
    }
    public partial class GridOptionsDetail
    {
        public bool EnableMasterViewMode { get; set; } = true;
        public bool ShowDetailTabs { get; set; } = true;
        public bool AllowZoomDetail { get; set; } = true;
        public bool AllowExpandEmptyDetails { get; set; }
        public bool SmartDetailExpand { get; set; } = true;
    }
    public partial class GridOptionsLayout
    {
        public bool StoreAllOptions { get; set; }
        public bool StoreAppearance { get; set; }
        public OptionsColumnLayout Columns { get; } = new OptionsColumnLayout();
        public bool StoreVisualOptions { get; set; } = true;
        public bool StoreDataSettings { get; set; } = true;
    }
    public partial class OptionsColumnLayout { public bool StoreAllOptions { get; set; } public bool AddNewColumns { get; set; } = true; public bool RemoveOldColumns { get; set; } = true; }
    public partial class GridOptionsPrint
    {
        public bool PrintHeader { get; set; } = true;
        public bool PrintFooter { get; set; } = true;
        public bool PrintGroupFooter { get; set; } = true;
        public bool UsePrintStyles { get; set; }
        public bool AutoWidth { get; set; } = true;
        public bool ExpandAllDetails { get; set; }
        public bool PrintDetails { get; set; }
        public bool PrintHorzLines { get; set; } = true;
        public bool PrintVertLines { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
    }
    public partial class GridOptionsFilter
    {
        public bool AllowFilterEditor { get; set; } = true;
        public bool AllowColumnMRUFilterList { get; set; } = true;
        public bool AllowMRUFilterList { get; set; } = true;
        public bool UseNewCustomFilterDialog { get; set; }
        public int MRUFilterListPopupCount { get; set; } = 5;
        public int MRUFilterListCount { get; set; } = 10;
        public int MRUColumnFilterListCount { get; set; } = 5;
        public int ColumnFilterPopupRowCount { get; set; } = 20;
        public int ColumnFilterPopupMaxRecordsCount { get; set; }
    }
    public partial class GridOptionsHint { public bool ShowCellHints { get; set; } = true; public bool ShowColumnHeaderHints { get; set; } = true; public bool ShowFooterHints { get; set; } = true; }

}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public enum GridHitTest { None, Cell, RowIndicator, Column, ColumnButton, EmptyRow, RowCell, Row, Footer, GroupPanel, FilterPanel, RowPreview, RowDetail, RowEdge, ColumnEdge }

    public partial class GridHitInfo
    {
        public GridHitTest HitTest { get; internal set; }
        public int RowHandle { get; internal set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; internal set; }
        public Point HitPoint { get; internal set; }
        public bool InRow => RowHandle >= 0;
        public bool InRowCell => RowHandle >= 0 && Column != null;
        public bool InColumn => HitTest == GridHitTest.Column;
        /// <summary>
        /// InColumnPanel is the same test as InColumn here.
        /// </summary>
        public bool InColumnPanel => HitTest == GridHitTest.Column;
        /// <summary>
        /// The group panel, filter panel and group row tests always give false here. DevExpress
        /// reports whether the point falls in those areas.
        /// </summary>
        public bool InGroupPanel => false;
        public bool InFilterPanel => false;
        public bool InGroupRow => false;
        public bool IsValid => HitTest != GridHitTest.None;
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    using DevExpress.XtraGrid.Views.Grid.ViewInfo;

    /// <summary>The common table view: rows and columns on the DataGridView, with its appearances and styling events.</summary>
    public partial class GridView : ColumnView
    {
        public GridView() { }
        public GridView(GridControl grid) : base(grid) { }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsDetail OptionsDetail { get; } = new GridOptionsDetail();
        public GridOptionsLayout OptionsLayout { get; } = new GridOptionsLayout();
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridOptionsFilter OptionsFilter { get; } = new GridOptionsFilter();
        public GridOptionsHint OptionsHint { get; } = new GridOptionsHint();
        public GridColumnCollection GroupedColumns { get; } = new GridColumnCollection(null);
        public DevExpress.XtraGrid.GridGroupSummaryItemCollection GroupSummary { get; } = new DevExpress.XtraGrid.GridGroupSummaryItemCollection();
        public string GroupPanelText { get; set; } = "";
        public string FilterPanelText { get; set; } = "";
        public string NewItemRowText { get; set; } = "";
        public int RowHeight { get; set; } = -1;
        public int ColumnPanelRowHeight { get; set; } = -1;
        public int IndicatorWidth { get; set; } = -1;
        public int GroupRowHeight { get; set; } = -1;
        public int FooterPanelHeight { get; set; } = -1;
        public int LevelIndent { get; set; } = -1;
        public int PreviewFieldName2 { get; set; }
        public string PreviewFieldName { get; set; } = "";
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public ScrollVisibility VertScrollVisibility { get; set; }
        public ScrollVisibility HorzScrollVisibility { get; set; }
        public GridColumn SortedColumn2 { get; set; }
        /// <summary>
        /// GroupCount is fixed at 0 in this stub. DevExpress returns the number of columns the view
        /// is grouped by.
        /// </summary>
        public int GroupCount => 0;

        public event RowStyleEventHandler RowStyle;
        public event RowCellStyleEventHandler RowCellStyle;
        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event RowClickEventHandler RowClick;
        public event GridMenuEventHandler ShowGridMenu, PopupMenuShowing;
        public event EventHandler ColumnWidthChanged2;
        public event DevExpress.XtraGrid.Views.Base.ColumnEventHandler ColumnWidthChanged, ColumnPositionChanged2;
        public event EventHandler ColumnPositionChanged;
        public event DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventHandler MasterRowExpanded, MasterRowCollapsed;
        public event RowCellClickEventHandler RowCellClick;
        public event CalcPreviewTextEventHandler CalcPreviewText;

        bool wired;
        protected override void ApplyViewOptions(DataGridView d)
        {
            base.ApplyViewOptions(d);
            d.RowHeadersVisible = OptionsView.ShowIndicator;
            if (IndicatorWidth > 4) d.RowHeadersWidth = IndicatorWidth;
            d.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
            d.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            d.AllowUserToResizeColumns = OptionsCustomization.AllowColumnResizing;
            d.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving;
            d.SelectionMode = OptionsSelection.MultiSelectMode == GridMultiSelectMode.CellSelect || (Editable && !OptionsSelection.MultiSelect)
                ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.FullRowSelect;
            d.CellBorderStyle = OptionsView.ShowHorzLines && OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.Single
                : OptionsView.ShowHorzLines ? DataGridViewCellBorderStyle.SingleHorizontal : OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.SingleVertical : DataGridViewCellBorderStyle.None;
            if (RowHeight > 0) d.RowTemplate.Height = RowHeight;
            if (ColumnPanelRowHeight > 0) { d.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing; d.ColumnHeadersHeight = ColumnPanelRowHeight; }
            ApplyAppearance(d);
            if (!wired)
            {
                wired = true;
                d.CellMouseClick += (s, e) =>
                {
                    if (e.RowIndex < 0) return;
                    RowClick?.Invoke(this, new RowClickEventArgs(e, e.RowIndex));
                    var c = ColumnAt(e.ColumnIndex);
                    if (c != null) RowCellClick?.Invoke(this, new RowCellClickEventArgs(e, e.RowIndex, c, GetRowCellValue(e.RowIndex, c)));
                };
                d.ColumnWidthChanged += (s, e) => { if (e.Column.Tag is GridColumn c) ColumnWidthChanged?.Invoke(this, new ColumnEventArgs(c)); };
                d.ColumnDisplayIndexChanged += (s, e) => ColumnPositionChanged?.Invoke(e.Column.Tag, EventArgs.Empty);
            }
        }

        /// <summary>Applies the view's appearances (header, rows, even/odd, selection) to the DataGridView.</summary>
        internal void ApplyAppearance(DataGridView d)
        {
            var a = Appearance;
            if (a.HeaderPanel.Options.UseFont && a.HeaderPanel.Font != null) d.ColumnHeadersDefaultCellStyle.Font = a.HeaderPanel.Font;
            if (a.HeaderPanel.Options.UseForeColor) d.ColumnHeadersDefaultCellStyle.ForeColor = a.HeaderPanel.ForeColor;
            if (a.HeaderPanel.Options.UseBackColor) { d.EnableHeadersVisualStyles = false; d.ColumnHeadersDefaultCellStyle.BackColor = a.HeaderPanel.BackColor; }
            if (a.Row.Options.UseFont && a.Row.Font != null) { d.DefaultCellStyle.Font = a.Row.Font; d.RowTemplate.Height = Math.Max(d.RowTemplate.Height, a.Row.Font.Height + 6); }
            if (a.Row.Options.UseForeColor) d.DefaultCellStyle.ForeColor = a.Row.ForeColor;
            if (a.Row.Options.UseBackColor) d.DefaultCellStyle.BackColor = a.Row.BackColor;
            if (a.Empty.Options.UseBackColor) d.BackgroundColor = a.Empty.BackColor;
            // This method maps only EvenRow, onto the DataGridView's alternating rows. OddRow,
            // GroupRow, FooterPanel and the other appearances are not applied by it, whereas
            // DevExpress paints odd rows with OddRow when EnableAppearanceOddRow is on.
            if (OptionsView.EnableAppearanceEvenRow && a.EvenRow.Options.UseBackColor) d.AlternatingRowsDefaultCellStyle.BackColor = a.EvenRow.BackColor;
            if (a.FocusedRow.Options.UseBackColor) d.DefaultCellStyle.SelectionBackColor = a.FocusedRow.BackColor;
            if (a.FocusedRow.Options.UseForeColor) d.DefaultCellStyle.SelectionForeColor = a.FocusedRow.ForeColor;
            if (a.HorzLine.Options.UseBackColor) d.GridColor = a.HorzLine.BackColor;
            foreach (DataGridViewRow r in d.Rows) if (RowHeight > 0) r.Height = RowHeight;
        }

        protected override void StyleCell(int h, GridColumn c, AppearanceObject app)
        {
            if (RowStyle != null) RowStyle(this, new RowStyleEventArgs(h, app));
            foreach (StyleFormatCondition fc in FormatConditions)
                if ((fc.Column == null || fc.Column == c || fc.ApplyToRow) && Matches(fc, GetRowCellValue(h, fc.Column))) app.Assign(fc.Appearance);
            if (RowCellStyle != null) RowCellStyle(this, new RowCellStyleEventArgs(h, c, app) { CellValue = GetRowCellValue(h, c) });
        }
        static bool Matches(StyleFormatCondition fc, object v)
        {
            if (v == null || v == DBNull.Value) return fc.Condition == FormatConditionEnum.Equal && (fc.Value1 == null || fc.Value1 == DBNull.Value);
            int Cmp(object o) { try { return Comparer.Default.Compare(Convert.ChangeType(v, typeof(decimal)), Convert.ChangeType(o, typeof(decimal))); } catch { return string.Compare(Convert.ToString(v), Convert.ToString(o)); } }
            switch (fc.Condition)
            {
                case FormatConditionEnum.Equal: return Cmp(fc.Value1) == 0;
                case FormatConditionEnum.NotEqual: return Cmp(fc.Value1) != 0;
                case FormatConditionEnum.Less: return Cmp(fc.Value1) < 0;
                case FormatConditionEnum.Greater: return Cmp(fc.Value1) > 0;
                case FormatConditionEnum.LessOrEqual: return Cmp(fc.Value1) <= 0;
                case FormatConditionEnum.GreaterOrEqual: return Cmp(fc.Value1) >= 0;
                case FormatConditionEnum.Between: return Cmp(fc.Value1) >= 0 && Cmp(fc.Value2) <= 0;
                case FormatConditionEnum.NotBetween: return Cmp(fc.Value1) < 0 || Cmp(fc.Value2) > 0;
                default: return false;
            }
        }

        protected override void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (CustomDrawCell == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var c = ColumnAt(e.ColumnIndex); if (c == null) return;
            var app = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
            var args = new RowCellCustomDrawEventArgs(e.Graphics, e.CellBounds, app, e.RowIndex, c, GetRowCellValue(e.RowIndex, c), Convert.ToString(e.FormattedValue));
            CustomDrawCell(this, args);
            if (args.Handled) { e.Handled = true; return; }
            e.CellStyle.BackColor = app.BackColor; e.CellStyle.ForeColor = app.ForeColor; if (app.Font != null) e.CellStyle.Font = app.Font;
            if (args.DisplayText != Convert.ToString(e.FormattedValue))
            {
                e.PaintBackground(e.CellBounds, true);
                using (var b = new SolidBrush(app.ForeColor)) e.Graphics.DrawString(args.DisplayText, app.Font ?? e.CellStyle.Font, b, e.CellBounds, app.TextOptions.GetStringFormat());
                e.Handled = true;
            }
        }

        /// <summary>
        /// The hit info recognises only data cells, row headers and column headers, and takes
        /// RowHandle from the DataGridView row index. Every other point counts as EmptyRow, while
        /// DevExpress separates footers, group and filter panels, edges and similar areas.
        /// </summary>
        public GridHitInfo CalcHitInfo(Point p)
        {
            var hi = new GridHitInfo { HitPoint = p };
            var d = Dgv; if (d == null) return hi;
            var h = d.HitTest(p.X, p.Y);
            switch (h.Type)
            {
                case DataGridViewHitTestType.Cell: hi.HitTest = GridHitTest.RowCell; hi.RowHandle = h.RowIndex; hi.Column = ColumnAt(h.ColumnIndex); break;
                case DataGridViewHitTestType.RowHeader: hi.HitTest = GridHitTest.RowIndicator; hi.RowHandle = h.RowIndex; break;
                case DataGridViewHitTestType.ColumnHeader: hi.HitTest = GridHitTest.Column; hi.Column = ColumnAt(h.ColumnIndex); break;
                default: hi.HitTest = GridHitTest.EmptyRow; break;
            }
            return hi;
        }
        public GridHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new Point(x, y));

        /// <summary>
        /// The master-detail calls do nothing here: no row expands, GetMasterRowExpanded always
        /// gives false and GetDetailView gives null. DevExpress opens, closes and returns detail
        /// views for master rows.
        /// </summary>
        public void SetMasterRowExpanded(int h, bool expanded) { }
        public void ExpandMasterRow(int h) { }
        public void CollapseMasterRow(int h) { }
        public bool GetMasterRowExpanded(int h) => false;
        public BaseView GetDetailView(int h, int relation) => null;
        /// <summary>
        /// ShowCustomization and HideCustomization do nothing in this stub. DevExpress opens and
        /// closes the column Customization Form.
        /// </summary>
        public void ShowCustomization() { }
        public void HideCustomization() { }
        /// <summary>
        /// ShowFilterEditor shows no dialog here. DevExpress opens its filter editor.
        /// </summary>
        public void ShowFilterEditor(GridColumn c) { }
        /// <summary>
        /// When the row is not displayed, it is scrolled to the top of the visible rows, and the
        /// invalidate argument is ignored. DevExpress uses that argument to decide whether to
        /// redraw.
        /// </summary>
        public void MakeRowVisible(int h, bool invalidate) { var d = Dgv; if (d != null && IsValidRowHandle(h) && !d.Rows[h].Displayed) d.FirstDisplayedScrollingRowIndex = h; }
        public void MakeRowVisible(int h) => MakeRowVisible(h, false);
        /// <summary>
        /// FocusInvalidRow leaves the focused row as it is here. DevExpress moves focus to the
        /// invalid row handle so that no row stays focused.
        /// </summary>
        public void FocusInvalidRow() { }
        public void InvertRowSelection(int h) { if (IsValidRowHandle(h)) Dgv.Rows[h].Selected = !Dgv.Rows[h].Selected; }
        public GridColumn GetVisibleColumn(int index) { var v = VisibleColumns; return index >= 0 && index < v.Count ? v[index] : null; }
    }

    public partial class CustomMasterRowEventArgs : EventArgs { public CustomMasterRowEventArgs(int h, int r) { RowHandle = h; RelationIndex = r; } public int RowHandle { get; } public int RelationIndex { get; } }
    public delegate void CustomMasterRowEventHandler(object sender, CustomMasterRowEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ScrollVisibility { Auto, Always, Never }
    public partial class ColumnEventArgs : EventArgs { public ColumnEventArgs(GridColumn c) { Column = c; } public GridColumn Column { get; } }
    public delegate void ColumnEventHandler(object sender, ColumnEventArgs e);
    public partial class CustomColumnDataEventArgs : EventArgs
    {
        public GridColumn Column { get; internal set; }
        public int RowHandle { get; internal set; }
        public int ListSourceRowIndex { get; internal set; }
        public object Value { get; set; }
        public bool IsGetData { get; internal set; }
        public bool IsSetData { get; internal set; }
        public object Row { get; internal set; }
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);
}

namespace DevExpress.XtraGrid
{
    public partial class GridGroupSummaryItemCollection : CollectionBase
    {
        public GridGroupSummaryItem this[int i] => (GridGroupSummaryItem)List[i];
        public int Add(GridGroupSummaryItem s) => List.Add(s);
        public void AddRange(GridGroupSummaryItem[] ss) { foreach (var s in ss) Add(s); }
    }
}

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    public partial class GridBand : Component
    {
        public GridBand() { Columns = new GridBandColumnCollection(this); }
        public string Caption { get; set; } = "";
        public string Name { get; set; } = "";
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; }
        public int RowCount { get; set; } = 1;
        public object Tag { get; set; }
        public DevExpress.XtraGrid.Columns.FixedStyle Fixed { get; set; }
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public GridBandColumnCollection Columns { get; }
        public GridBandCollection Children { get; } = new GridBandCollection();
        public GridBandOptions OptionsBand { get; } = new GridBandOptions();
    }
    public partial class GridBandOptions { public bool AllowMove { get; set; } = true; public bool AllowSize { get; set; } = true; public bool ShowCaption { get; set; } = true; public bool AllowPress { get; set; } = true; public bool AllowHotTrack { get; set; } = true; public bool ShowInCustomizationForm { get; set; } = true; public bool FixedWidth { get; set; } }
    public partial class GridBandCollection : CollectionBase
    {
        public GridBand this[int i] => (GridBand)List[i];
        public int Add(GridBand b) => List.Add(b);
        public GridBand AddBand(string caption) { var b = new GridBand { Caption = caption }; Add(b); return b; }
        public void AddRange(GridBand[] bs) { foreach (var b in bs) Add(b); }
    }
    public partial class GridBandColumnCollection : CollectionBase
    {
        readonly GridBand band;
        internal GridBandColumnCollection(GridBand b) { band = b; }
        public BandedGridColumn this[int i] => (BandedGridColumn)List[i];
        public int Add(BandedGridColumn c) { c.OwnerBand = band; return List.Add(c); }
        public void AddRange(BandedGridColumn[] cs) { foreach (var c in cs) Add(c); }
    }
    public partial class BandedGridColumn : GridColumn
    {
        public int RowIndex { get; set; }
        public int ColVIndex { get; set; }
        public bool AutoFillDown { get; set; }
    }
    public partial class BandedGridOptionsView : DevExpress.XtraGrid.Views.Grid.GridOptionsView { }

    /// <summary>A grid view whose columns are grouped under bands (the bands are shown as column header prefixes).</summary>
    public partial class BandedGridView : DevExpress.XtraGrid.Views.Grid.GridView
    {
        public BandedGridView() { }
        public BandedGridView(GridControl g) : base(g) { }
        public GridBandCollection Bands { get; } = new GridBandCollection();
        public int BandPanelRowHeight { get; set; } = -1;
    }
    public partial class AdvBandedGridView : BandedGridView
    {
        public AdvBandedGridView() { }
        public AdvBandedGridView(GridControl g) : base(g) { }
    }
}

namespace DevExpress.XtraPrinting
{
    /// <summary>Writes a view's visible columns and rows (display texts) to a file, or shows them for printing.</summary>
    public static partial class GridExporter
    {
        static string[][] Rows(ColumnView v, out string[] header)
        {
            var cols = v.VisibleColumns; header = new string[cols.Count];
            for (int i = 0; i < cols.Count; i++) header[i] = cols[i].GetTextCaption();
            var rows = new string[v.RowCount][];
            for (int r = 0; r < v.RowCount; r++) { rows[r] = new string[cols.Count]; for (int i = 0; i < cols.Count; i++) rows[r][i] = v.GetRowCellDisplayText(r, cols[i]); }
            return rows;
        }
        public static void ExportText(ColumnView v, string path, string sep)
        {
            if (v == null) return;
            var rows = Rows(v, out var header); var sb = new StringBuilder();
            sb.AppendLine(string.Join(sep, header));
            foreach (var r in rows) sb.AppendLine(string.Join(sep, r));
            File.WriteAllText(path, sb.ToString(), Encoding.UTF8);
        }
        public static void ExportHtml(ColumnView v, string path)
        {
            if (v == null) return;
            var rows = Rows(v, out var header); var sb = new StringBuilder("<html><body><table border=\"1\">\n<tr>");
            foreach (var h in header) sb.Append("<th>").Append(System.Net.WebUtility.HtmlEncode(h)).Append("</th>");
            sb.Append("</tr>\n");
            foreach (var r in rows) { sb.Append("<tr>"); foreach (var c in r) sb.Append("<td>").Append(System.Net.WebUtility.HtmlEncode(c)).Append("</td>"); sb.Append("</tr>\n"); }
            sb.Append("</table></body></html>");
            File.WriteAllText(path, sb.ToString(), Encoding.UTF8);
        }
        public static void Preview(ColumnView v)
        {
            if (v == null) return;
            var rows = Rows(v, out var header);
            var doc = new System.Drawing.Printing.PrintDocument();
            int next = 0;
            doc.PrintPage += (s, e) =>
            {
                var f = SystemFonts.DefaultFont; float y = e.MarginBounds.Top; float lh = f.GetHeight(e.Graphics) + 2;
                e.Graphics.DrawString(string.Join("  |  ", header), f, Brushes.Black, e.MarginBounds.Left, y); y += lh * 1.5f;
                while (next < rows.Length && y + lh < e.MarginBounds.Bottom) { e.Graphics.DrawString(string.Join("  |  ", rows[next++]), f, Brushes.Black, e.MarginBounds.Left, y); y += lh; }
                e.HasMorePages = next < rows.Length;
            };
            using (var dlg = new PrintPreviewDialog { Document = doc }) dlg.ShowDialog();
        }
    }
}
