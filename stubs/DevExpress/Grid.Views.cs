// Stands in for DevExpress.XtraGrid.Views (Base, Grid, BandedGrid): the views that lay their columns on the
// GridControl's DataGridView, keep the focused row, read and write cell values and raise the grid events.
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
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prev, int focused) { PrevFocusedRowHandle = prev; FocusedRowHandle = focused; }
        public int PrevFocusedRowHandle { get; }
        public int FocusedRowHandle { get; }
    }
    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

    public partial class FocusedColumnChangedEventArgs : EventArgs
    {
        public FocusedColumnChangedEventArgs(GridColumn prev, GridColumn focused) { PrevFocusedColumn = prev; FocusedColumn = focused; }
        public GridColumn PrevFocusedColumn { get; }
        public GridColumn FocusedColumn { get; }
    }
    public delegate void FocusedColumnChangedEventHandler(object sender, FocusedColumnChangedEventArgs e);

    public partial class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);


    public partial class ValidateRowEventArgs : EventArgs
    {
        public ValidateRowEventArgs(int rowHandle, object row) { RowHandle = rowHandle; Row = row; }
        public int RowHandle { get; }
        public object Row { get; }
        public bool Valid { get; set; } = true;
        public string ErrorText { get; set; } = "";
    }
    public delegate void ValidateRowEventHandler(object sender, ValidateRowEventArgs e);

    public partial class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(GridColumn column, object value, string text, int listSourceRowIndex)
        { Column = column; Value = value; DisplayText = text; ListSourceRowIndex = listSourceRowIndex; }
        public GridColumn Column { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
        public int ListSourceRowIndex { get; }
    }
    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);

    public partial class RowCellCustomDrawEventArgs : EventArgs
    {
        public RowCellCustomDrawEventArgs(Graphics g, Rectangle bounds, AppearanceObject app, int rowHandle, GridColumn column, object value, string text)
        { Graphics = g; Bounds = bounds; Appearance = app; RowHandle = rowHandle; Column = column; CellValue = value; DisplayText = text; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public string DisplayText { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedCell, ShowForFocusedRow, ShowOnlyInEditor }

    public partial class ColumnViewOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowIncrementalSearch { get; set; }
        public bool FocusLeaveOnTab { get; set; }
        public bool ImmediateUpdateRowPosition { get; set; } = true;
        public bool AutoSelectAllInEditor { get; set; } = true;
        public bool EditorShowMode2 { get; set; }
        public DevExpress.Utils.EditorShowMode EditorShowMode { get; set; }
        public bool AllowAddRows2 { get; set; }
        public bool AutoPopulateColumns { get; set; } = true;
        public bool CacheValuesOnRowUpdating { get; set; }
        public bool KeepFocusedRowOnUpdate { get; set; } = true;
        public bool SmartVertScrollBar { get; set; } = true;
        public bool AllowDeleteRows2 { get; set; }
        public bool AutoExpandAllGroups { get; set; }
        public bool AllowFixedGroups { get; set; }
        public bool AutoUpdateTotalSummary { get; set; } = true;
        public bool CopyToClipboardWithColumnHeaders { get; set; } = true;
        public bool AllowPartialRedrawOnScrolling { get; set; } = true;
        public bool AllowDeleteRows3 { get; set; }
        public bool KeepGroupExpandedOnSorting { get; set; } = true;
        public bool FieldAutoHeight { get; set; }
        public bool AutoHorzWidth { get; set; }
        public DevExpress.Utils.DefaultBoolean AllowAddRows { get; set; }
        public DevExpress.Utils.DefaultBoolean AllowDeleteRows { get; set; }
    }

    public partial class ColumnViewOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
        public bool EnableAppearanceHideSelection { get; set; } = true;
        public bool InvertSelection { get; set; }
        public bool UseIndicatorForSelection { get; set; } = true;
        public DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode MultiSelectMode { get; set; }
    }

    /// <summary>The base of every view: the grid it shows on, update locking, events common to all views.</summary>
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }

    public partial class BaseView : Component, ISupportInitialize
    {
        protected int lockUpdate;
        public GridControl GridControl { get; set; }
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public string ViewCaption { get; set; } = "";
        /// <summary>
        /// IsDetailView is always false and ParentView always null in this stub, whereas DevExpress
        /// gives true and the master view for a detail view shown in a master-detail grid.
        /// </summary>
        public bool IsDetailView => false;
        public BaseView ParentView => null;
        public DevExpress.XtraGrid.Views.Grid.GridViewAppearances Appearance { get; } = new DevExpress.XtraGrid.Views.Grid.GridViewAppearances();
        public DevExpress.XtraGrid.Views.Grid.GridViewAppearances AppearancePrint { get; } = new DevExpress.XtraGrid.Views.Grid.GridViewAppearances();
        public event EventHandler Click, DoubleClick, GotFocus, LostFocus, Layout, DataSourceChanged;
        public event KeyEventHandler KeyDown, KeyUp;
        public event KeyPressEventHandler KeyPress;
        public event MouseEventHandler MouseDown, MouseUp, MouseMove;
        internal void RaiseClick(EventArgs e) => Click?.Invoke(this, e);
        internal void RaiseDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        internal void RaiseKeyDown(KeyEventArgs e) => KeyDown?.Invoke(this, e);
        internal void RaiseKeyUp(KeyEventArgs e) => KeyUp?.Invoke(this, e);
        internal void RaiseKeyPress(KeyPressEventArgs e) => KeyPress?.Invoke(this, e);
        internal void RaiseMouseDown(MouseEventArgs e) => MouseDown?.Invoke(this, e);
        internal void RaiseMouseUp(MouseEventArgs e) => MouseUp?.Invoke(this, e);
        internal void RaiseMouseMove(MouseEventArgs e) => MouseMove?.Invoke(this, e);
        internal void RaiseGotFocus(EventArgs e) => GotFocus?.Invoke(this, e);
        internal void RaiseLostFocus(EventArgs e) => LostFocus?.Invoke(this, e);
        public virtual void BeginInit() => lockUpdate++;
        public virtual void EndInit() { if (lockUpdate > 0) lockUpdate--; LayoutChanged(); }
        public virtual void BeginUpdate() => lockUpdate++;
        public virtual void EndUpdate() { if (lockUpdate > 0) lockUpdate--; LayoutChanged(); }
        public virtual void BeginDataUpdate() => BeginUpdate();
        public virtual void EndDataUpdate() => EndUpdate();
        public virtual void LayoutChanged() { }
        public virtual void RefreshData() { }
        public void Invalidate() => GridControl?.Invalidate(true);
        public bool IsFocusedView => GridControl != null && GridControl.ContainsFocus;
        public void Focus() => GridControl?.Focus();
        public virtual void ExportToXls(string path) => GridControl?.ExportToXls(path);
        public virtual void ExportToHtml(string path) => GridControl?.ExportToHtml(path);
        public virtual void ExportToText(string path) => GridControl?.ExportToText(path);
        public virtual void ExportToPdf(string path) => GridControl?.ExportToPdf(path);
        public void ShowPrintPreview() => GridControl?.ShowPrintPreview();
        public void Print() => GridControl?.Print();
        /// <summary>
        /// The layout save and restore methods have empty bodies in this stub: nothing is written
        /// to the file, registry or stream and nothing is read back. DevExpress stores and reloads
        /// the view's layout there, such as column order, widths, sorting and filters.
        /// </summary>
        public void SaveLayoutToXml(string path) { }
        public void RestoreLayoutFromXml(string path) { }
        public void SaveLayoutToRegistry(string path) { }
        public void RestoreLayoutFromRegistry(string path) { }
        public void SaveLayoutToStream(System.IO.Stream s) { }
        public void RestoreLayoutFromStream(System.IO.Stream s) { }
        protected void RaiseDataSourceChanged() => DataSourceChanged?.Invoke(this, EventArgs.Empty);
    }
}

namespace DevExpress.Utils
{
    public enum EditorShowMode { Default, MouseDown, MouseUp, Click, MouseDownFocused }
}

namespace DevExpress.XtraGrid.Views.Base
{
    /// <summary>A view with columns: lays them on the DataGridView and answers row/cell questions through it.</summary>
    public partial class ColumnView : BaseView
    {
        GridControl attached;
        GridColumn focusedColumn;
        int lastFocusedRow = GridControl.InvalidRowHandle;
        bool rebuilding;
        public ColumnView() { Columns = new GridColumnCollection(this); SortInfo.Changed += (s, e) => ApplySort(); }

        /// <summary>Sorts the bound DataView by SortInfo (field ASC/DESC, in order).</summary>
        void ApplySort()
        {
            if (!(attached?.BoundList is DataView dv)) return;
            var parts = new List<string>();
            foreach (GridColumnSortInfo si in SortInfo)
                if (si.Column != null && si.SortOrder != DevExpress.Data.ColumnSortOrder.None && dv.Table.Columns.Contains(si.Column.FieldName))
                    parts.Add("[" + si.Column.FieldName + "]" + (si.SortOrder == DevExpress.Data.ColumnSortOrder.Descending ? " DESC" : " ASC"));
            if (parts.Count > 0) dv.Sort = string.Join(", ", parts);
        }

        /// <summary>The value of an unbound column, asked of CustomUnboundColumnData.</summary>
        object UnboundValue(int h, GridColumn c)
        {
            if (CustomUnboundColumnData == null) return null;
            var list = attached?.BoundList; var row = GetRow(h);
            var e = new CustomColumnDataEventArgs { Column = c, ListSourceRowIndex = list == null || row == null ? -1 : list.IndexOf(row), RowHandle = h, IsGetData = true, Row = row };
            CustomUnboundColumnData(this, e);
            return e.Value;
        }
        public ColumnView(GridControl grid) : this() { GridControl = grid; }

        public GridColumnCollection Columns { get; }
        public GridColumnSortInfoCollection SortInfo { get; } = new GridColumnSortInfoCollection();
        public ColumnViewOptionsBehavior OptionsBehavior { get; } = new ColumnViewOptionsBehavior();
        public ColumnViewOptionsSelection OptionsSelection { get; } = new ColumnViewOptionsSelection();
        public DevExpress.XtraGrid.StyleFormatConditionCollection FormatConditions { get; } = new DevExpress.XtraGrid.StyleFormatConditionCollection();
        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event FocusedColumnChangedEventHandler FocusedColumnChanged;
        public event CellValueChangedEventHandler CellValueChanged, CellValueChanging;
        public event BaseContainerValidateEditorEventHandler ValidatingEditor;
        public event ValidateRowEventHandler ValidateRow;
        public event CancelEventHandler ShowingEditor;
        public event EventHandler ShownEditor, HiddenEditor, ColumnFilterChanged, SelectionChanged;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event DevExpress.XtraGrid.Views.Grid.InitNewRowEventHandler InitNewRow;
        public event RowFilterEventHandler CustomRowFilter;
        public event EventHandler EndSorting, StartSorting;
        public event InvalidValueExceptionEventHandler InvalidValueException;
        public event InvalidRowExceptionEventHandler InvalidRowException;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;

        protected DataGridView Dgv => attached?.dgv;
        public IList DataSource => attached?.BoundList;

        /// <summary>True for a column with UnboundType set whose FieldName is no field of the data source:
        /// a field of the data source wins over an unbound column of the same name (shown, edited and read as bound).</summary>
        bool IsUnbound(GridColumn c) => c.UnboundType != DevExpress.Data.UnboundColumnType.Bound && FieldType(c.FieldName) == null;

        internal Type FieldType(string field)
        {
            var list = attached?.BoundList;
            if (list is DataView dv && dv.Table.Columns.Contains(field)) return dv.Table.Columns[field].DataType;
            if (list is ITypedList tl) { var pd = tl.GetItemProperties(null).Find(field, true); if (pd != null) return pd.PropertyType; }
            return null;
        }

        internal void Attach(GridControl g)
        {
            if (attached != g)
            {
                attached = g;
                var d = g.dgv;
                d.CurrentCellChanged += (s, e) => CheckFocus();
                d.CellFormatting += OnCellFormatting;
                d.CellPainting += OnCellPainting;
                d.CellBeginEdit += OnCellBeginEdit;
                d.CellEndEdit += (s, e) => HiddenEditor?.Invoke(this, EventArgs.Empty);
                d.EditingControlShowing += (s, e) => { editorStartText = e.Control?.Text; ShownEditor?.Invoke(this, EventArgs.Empty); };
                d.CellValidating += OnCellValidating;
                d.CellValueChanged += (s, e) => { if (!rebuilding && e.RowIndex >= 0 && e.ColumnIndex >= 0) CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.RowIndex, ColumnOf(d.Columns[e.ColumnIndex]), d[e.ColumnIndex, e.RowIndex].Value)); };
                d.RowValidating += (s, e) =>
                {
                    if (rebuilding || ValidateRow == null || e.RowIndex < 0 || e.RowIndex >= d.Rows.Count || !d.IsCurrentRowDirty) return;
                    var ve = new ValidateRowEventArgs(e.RowIndex, GetRow(e.RowIndex)); ValidateRow(this, ve);
                    if (!ve.Valid) { e.Cancel = true; if (!string.IsNullOrEmpty(ve.ErrorText)) MessageBox.Show(ve.ErrorText); }
                };
                d.SelectionChanged += (s, e) => { NoteSelection(d); SelectionChanged?.Invoke(this, EventArgs.Empty); };
                d.RowsRemoved += (s, e) => { foreach (DataGridViewRow r in d.Rows) r.Selected = selection.Contains(KeyOf(r.DataBoundItem)); };
                d.Click += (s, e) => RaiseClick(e);
                d.DoubleClick += (s, e) => RaiseDoubleClick(e);
                d.KeyDown += (s, e) => RaiseKeyDown(e);
                d.KeyUp += (s, e) => RaiseKeyUp(e);
                d.KeyPress += (s, e) => RaiseKeyPress(e);
                d.MouseDown += (s, e) => RaiseMouseDown(e);
                d.MouseUp += (s, e) => RaiseMouseUp(e);
                d.MouseMove += (s, e) => RaiseMouseMove(e);
                d.GotFocus += (s, e) => RaiseGotFocus(e);
                d.LostFocus += (s, e) => RaiseLostFocus(e);
                d.DataError += (s, e) =>
                {
                    e.ThrowException = false;
                    // An editor left open on the rows of a list that is removing one is hidden, not posted.
                    if (d.Rows.Count != (attached?.BoundList?.Count ?? d.Rows.Count)) { d.CancelEdit(); return; }
                    var ie = new InvalidValueExceptionEventArgs(e.Exception?.Message ?? "", e.Exception, e.RowIndex >= 0 && e.ColumnIndex >= 0 ? EditedValueOf(d, e.ColumnIndex, e.RowIndex) : null);
                    InvalidValueException?.Invoke(this, ie);
                    if (ie.ExceptionMode == ExceptionMode.Default || ie.ExceptionMode == ExceptionMode.DisplayError) MessageBox.Show(ie.ErrorText, ie.WindowCaption);
                    if (ie.ExceptionMode == ExceptionMode.Ignore) { e.Cancel = false; d.CancelEdit(); }
                };
                d.DataBindingComplete += (s, e) => ApplyCustomRowFilter();
                d.Sorted += (s, e) => { ApplyCustomRowFilter(); EndSorting?.Invoke(this, EventArgs.Empty); };
                d.KeyDown += (s, e) => g.RaiseProcessGridKey(e);
            }
            Rebuild();
        }

        GridColumn ColumnOf(DataGridViewColumn c) => c?.Tag as GridColumn;

        // A row removed leaves the other rows' selection as it was (the DataGridView selects the row after it):
        // the selection is noted while the grid holds the rows of its list, not while a row is being removed.
        readonly HashSet<object> selection = new HashSet<object>();
        static object KeyOf(object item) => item is DataRowView v ? v.Row : item;
        void NoteSelection(DataGridView d)
        {
            if (d.Rows.Count != (attached?.BoundList?.Count ?? d.Rows.Count)) return;
            selection.Clear();
            foreach (DataGridViewRow r in d.SelectedRows) if (r.DataBoundItem != null) selection.Add(KeyOf(r.DataBoundItem));
        }

        internal void ColumnsChanged() { if (lockUpdate == 0 && attached != null) Rebuild(); }
        public override void LayoutChanged() { if (attached != null && lockUpdate == 0) Rebuild(); }

        /// <summary>Binds the grid's data and makes one DataGridView column per visible column, in VisibleIndex order.</summary>
        protected virtual void Rebuild()
        {
            var d = Dgv; if (d == null) return;
            rebuilding = true;
            try
            {
                int keepRow = d.CurrentCell != null ? d.CurrentCell.RowIndex : -1;
                var list = attached.BoundList;
                if (Columns.Count == 0 && list != null && OptionsBehavior.AutoPopulateColumns) PopulateColumnsCore(list);
                // Clearing the columns drops the rows before leaving the current cell, so the cell is left first.
                if (d.CurrentCell != null) { try { d.CurrentCell = null; } catch (InvalidOperationException) { } }
                d.Columns.Clear();
                var vis = VisibleColumns;
                foreach (var c in vis)
                {
                    DataGridViewColumn col = c.ColumnEdit is RepositoryItemCheckEdit ? new DataGridViewCheckBoxColumn()
                        : c.ColumnEdit is RepositoryItemPictureEdit ? new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Zoom }
                        : new DataGridViewTextBoxColumn();
                    if (!IsUnbound(c)) col.DataPropertyName = c.FieldName; col.Name = c.Name.Length > 0 ? c.Name : c.FieldName; col.HeaderText = c.GetTextCaption();
                    col.Width = Math.Max(2, c.Width); col.Tag = c; col.SortMode = c.OptionsColumn.AllowSort ? DataGridViewColumnSortMode.Automatic : DataGridViewColumnSortMode.NotSortable;
                    col.ReadOnly = !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly;
                    col.Visible = true;
                    var h = c.AppearanceCell.TextOptions.HAlignment;
                    if (h != HorzAlignment.Default) col.DefaultCellStyle.Alignment = h == HorzAlignment.Far ? DataGridViewContentAlignment.MiddleRight : h == HorzAlignment.Center ? DataGridViewContentAlignment.MiddleCenter : DataGridViewContentAlignment.MiddleLeft;
                    if (c.AppearanceHeader.Options.UseFont && c.AppearanceHeader.Font != null) col.HeaderCell.Style.Font = c.AppearanceHeader.Font;
                    if (c.AppearanceCell.Options.UseFont && c.AppearanceCell.Font != null) col.DefaultCellStyle.Font = c.AppearanceCell.Font;
                    c.gridColumn = col;
                    d.Columns.Add(col);
                }
                foreach (GridColumn c in Columns) if (!c.Visible) c.gridColumn = null;
                ApplyViewOptions(d);
                if (!ReferenceEquals(d.DataSource, list)) { d.DataSource = null; if (list != null) { ApplySort(); d.DataSource = list; } }
                if (keepRow >= 0 && keepRow < d.Rows.Count && d.Columns.Count > 0) { try { d.CurrentCell = d[FirstVisibleCell(d), keepRow]; } catch { } }
            }
            finally { rebuilding = false; }
            CheckFocus();
        }

        static int FirstVisibleCell(DataGridView d) { foreach (DataGridViewColumn c in d.Columns) if (c.Visible) return c.Index; return 0; }

        protected virtual void ApplyViewOptions(DataGridView d)
        {
            d.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
            d.MultiSelect = OptionsSelection.MultiSelect;
        }

        void PopulateColumnsCore(IList list)
        {
            PropertyDescriptorCollection props = list is ITypedList tl ? tl.GetItemProperties(null) : list.Count > 0 ? TypeDescriptor.GetProperties(list[0]) : null;
            if (props == null) return;
            int i = 0;
            foreach (PropertyDescriptor p in props)
            {
                var c = new GridColumn { FieldName = p.Name, Caption = p.Name, Name = "col" + p.Name };
                c.view = this; Columns.InnerAdd(c); c.VisibleIndex = i++;
            }
        }
        public void PopulateColumns() { Columns.Clear(); var l = attached?.BoundList; if (l != null) PopulateColumnsCore(l); Rebuild(); }

        public List<GridColumn> VisibleColumns
        {
            get
            {
                var l = new List<GridColumn>();
                foreach (GridColumn c in Columns) if (c.Visible && c.VisibleIndex >= 0) l.Add(c);
                l.Sort((a, b) => a.VisibleIndex.CompareTo(b.VisibleIndex));
                return l;
            }
        }

        void CheckFocus()
        {
            var d = Dgv; if (d == null || rebuilding) return;
            int now = d.CurrentCell != null ? d.CurrentCell.RowIndex : (d.Rows.Count > 0 ? 0 : GridControl.InvalidRowHandle);
            if (now != lastFocusedRow)
            {
                int prev = lastFocusedRow; lastFocusedRow = now;
                FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, now));
            }
            var col = d.CurrentCell != null ? ColumnOf(d.Columns[d.CurrentCell.ColumnIndex]) : null;
            if (col != null && col != focusedColumn)
            {
                var prevc = focusedColumn; focusedColumn = col;
                FocusedColumnChanged?.Invoke(this, new FocusedColumnChangedEventArgs(prevc, col));
            }
        }

        // ---- rows ----
        public int RowCount => Dgv?.Rows.Count ?? 0;
        public int DataRowCount => RowCount;
        public bool IsValidRowHandle(int h) => h >= 0 && h < RowCount;
        public bool IsDataRow(int h) => IsValidRowHandle(h);
        public bool IsNewItemRow(int h) => h == GridControl.NewItemRowHandle;
        /// <summary>
        /// IsGroupRow always gives false here, since this stub has no grouping. In DevExpress,
        /// group rows have negative row handles, and for those it gives true.
        /// </summary>
        public bool IsGroupRow(int h) => false;
        public bool IsFilterRow(int h) => h == GridControl.AutoFilterRowHandle;
        public int GetRowHandle(int listSourceIndex)
        {
            var d = Dgv; var list = attached?.BoundList; if (d == null || list == null || listSourceIndex < 0 || listSourceIndex >= list.Count) return GridControl.InvalidRowHandle;
            var item = list[listSourceIndex];
            for (int i = 0; i < d.Rows.Count; i++) if (ReferenceEquals(d.Rows[i].DataBoundItem, item) || Equals(d.Rows[i].DataBoundItem, item)) return i;
            return GridControl.InvalidRowHandle;
        }
        public int GetDataSourceRowIndex(int h) { var list = attached?.BoundList; var r = GetRow(h); return list == null || r == null ? -1 : list.IndexOf(r); }
        public int GetVisibleIndex(int h) => h;
        public int GetVisibleRowHandle(int index) => IsValidRowHandle(index) ? index : GridControl.InvalidRowHandle;

        public int FocusedRowHandle
        {
            get { var d = Dgv; if (d == null || d.Rows.Count == 0) return GridControl.InvalidRowHandle; return d.CurrentCell != null ? d.CurrentCell.RowIndex : 0; }
            set
            {
                var d = Dgv; if (d == null || !IsValidRowHandle(value) || d.Columns.Count == 0) return;
                int ci = d.CurrentCell != null ? d.CurrentCell.ColumnIndex : FirstVisibleCell(d);
                try { d.CurrentCell = d[ci, value]; if (!OptionsSelection.MultiSelect) { d.ClearSelection(); d.Rows[value].Selected = true; } } catch (InvalidOperationException) { }
                CheckFocus();
            }
        }
        public int TopRowIndex { get => Dgv?.FirstDisplayedScrollingRowIndex ?? 0; set { var d = Dgv; if (d != null && value >= 0 && value < d.Rows.Count) d.FirstDisplayedScrollingRowIndex = value; } }

        public object GetRow(int h)
        {
            if (!IsValidRowHandle(h)) return null;
            return Dgv.Rows[h].DataBoundItem;
        }
        public DataRow GetDataRow(int h) => (GetRow(h) as DataRowView)?.Row;
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);
        public object GetFocusedRow() => GetRow(FocusedRowHandle);

        public object GetRowCellValue(int h, GridColumn column) => column == null ? null : GetRowCellValue(h, column.FieldName);
        public object GetRowCellValue(int h, string fieldName)
        {
            var row = GetRow(h); if (row == null) return null;
            var uc = Columns[fieldName];
            // A field of the data source wins over an unbound column of the same name.
            if (uc != null && IsUnbound(uc)) return UnboundValue(h, uc);
            if (row is DataRowView drv) return drv.Row.Table.Columns.Contains(fieldName) ? drv[fieldName] : null;
            var p = TypeDescriptor.GetProperties(row).Find(fieldName, true); return p?.GetValue(row);
        }
        public string GetRowCellDisplayText(int h, GridColumn column) => DisplayTextOf(column, GetRowCellValue(h, column), h);
        public string GetRowCellDisplayText(int h, string fieldName) => GetRowCellDisplayText(h, Columns[fieldName]);

        public void SetRowCellValue(int h, GridColumn column, object value) { if (column != null) SetRowCellValue(h, column.FieldName, value); }
        public void SetRowCellValue(int h, string fieldName, object value)
        {
            var row = GetRow(h); if (row == null) return;
            if (row is DataRowView drv) { drv.Row[fieldName] = value ?? DBNull.Value; }
            else TypeDescriptor.GetProperties(row).Find(fieldName, true)?.SetValue(row, value);
            Dgv.InvalidateRow(h);
            RefreshEditor(h, fieldName);
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(h, Columns[fieldName], value));
        }
        public object GetFocusedRowCellValue(GridColumn c) => GetRowCellValue(FocusedRowHandle, c);
        public object GetFocusedRowCellValue(string f) => GetRowCellValue(FocusedRowHandle, f);
        public string GetFocusedRowCellDisplayText(GridColumn c) => GetRowCellDisplayText(FocusedRowHandle, c);
        public string GetFocusedRowCellDisplayText(string f) => GetRowCellDisplayText(FocusedRowHandle, f);
        public void SetFocusedRowCellValue(GridColumn c, object v) => SetRowCellValue(FocusedRowHandle, c, v);
        public void SetFocusedRowCellValue(string f, object v) => SetRowCellValue(FocusedRowHandle, f, v);
        public object GetFocusedValue() => FocusedValue;
        public string RowFilter { get => ActiveFilterString; set => ActiveFilterString = value; }
        public object FocusedValue => FocusedColumn == null ? null : GetFocusedRowCellValue(FocusedColumn);
        public void SetFocusedValue(object v) { if (FocusedColumn != null) SetFocusedRowCellValue(FocusedColumn, v); }
        public string GetFocusedDisplayText() => FocusedColumn == null ? "" : GetFocusedRowCellDisplayText(FocusedColumn);

        public GridColumn FocusedColumn
        {
            get { var d = Dgv; if (d?.CurrentCell != null) return ColumnOf(d.Columns[d.CurrentCell.ColumnIndex]); return focusedColumn; }
            set
            {
                focusedColumn = value; var d = Dgv;
                if (d == null || value?.gridColumn == null || value.gridColumn.DataGridView != d) return;
                int r = d.CurrentCell != null ? d.CurrentCell.RowIndex : 0;
                if (r >= 0 && r < d.Rows.Count) try { d.CurrentCell = d[value.gridColumn.Index, r]; } catch (InvalidOperationException) { }
                CheckFocus();
            }
        }

        /// <summary>Index of the first row whose field equals value (from startRow), else InvalidRowHandle.</summary>
        public int LocateByValue(int startRowHandle, GridColumn column, object value) => LocateByValue(startRowHandle, column?.FieldName, value);
        public int LocateByValue(int startRowHandle, string fieldName, object value)
        {
            for (int h = Math.Max(0, startRowHandle); h < RowCount; h++)
            {
                var v = GetRowCellValue(h, fieldName);
                if (Equals(v, value) || (v != null && value != null && v != DBNull.Value && string.Equals(Convert.ToString(v), Convert.ToString(value)))) return h;
            }
            return GridControl.InvalidRowHandle;
        }
        public int LocateByValue(string fieldName, object value) => LocateByValue(0, fieldName, value);

        public void MoveFirst() { if (RowCount > 0) FocusedRowHandle = 0; }
        public void MoveLast() { if (RowCount > 0) FocusedRowHandle = RowCount - 1; }
        public void MoveLastVisible() => MoveLast();
        public void MoveNext() { if (FocusedRowHandle + 1 < RowCount) FocusedRowHandle = FocusedRowHandle + 1; }
        public void MovePrev() { if (FocusedRowHandle > 0) FocusedRowHandle = FocusedRowHandle - 1; }
        public void MoveBy(int n) { int t = Math.Max(0, Math.Min(RowCount - 1, FocusedRowHandle + n)); if (RowCount > 0) FocusedRowHandle = t; }
        int PageRows => Math.Max(1, Dgv?.DisplayedRowCount(false) ?? 1);
        public void MoveNextPage() => MoveBy(PageRows);
        public void MovePrevPage() => MoveBy(-PageRows);
        public bool IsFirstRow => FocusedRowHandle == 0;
        public bool IsLastRow => FocusedRowHandle == RowCount - 1;

        // ---- selection ----
        public void SelectRow(int h) { if (IsValidRowHandle(h)) Dgv.Rows[h].Selected = true; }
        public void UnselectRow(int h) { if (IsValidRowHandle(h)) Dgv.Rows[h].Selected = false; }
        public void SelectAll() => Dgv?.SelectAll();
        public void ClearSelection() => Dgv?.ClearSelection();
        public bool IsRowSelected(int h) => IsValidRowHandle(h) && Dgv.Rows[h].Selected;
        public int[] GetSelectedRows()
        {
            var l = new List<int>(); var d = Dgv; if (d == null) return l.ToArray();
            foreach (DataGridViewRow r in d.SelectedRows) l.Add(r.Index);
            if (l.Count == 0 && d.CurrentCell != null) l.Add(d.CurrentCell.RowIndex);
            l.Sort(); return l.ToArray();
        }
        public int SelectedRowsCount => GetSelectedRows().Length;

        // ---- edit ----
        public bool Editable => OptionsBehavior.Editable && !OptionsBehavior.ReadOnly;
        public bool IsEditing => Dgv?.IsCurrentCellInEditMode ?? false;
        public void ShowEditor() { var d = Dgv; if (d?.CurrentCell != null && !d.CurrentCell.ReadOnly) d.BeginEdit(true); }
        /// <summary>
        /// The key is ignored and only the editor is opened. DevExpress passes the key on to the
        /// editor it opens.
        /// </summary>
        public void ShowEditorByKey(KeyEventArgs e) => ShowEditor();
        public void HideEditor() => Dgv?.CancelEdit();
        // An editor whose value was not changed since it opened posts nothing: it is hidden (the DataGridView
        // would write its text back over a value set meanwhile).
        public void CloseEditor() { var d = Dgv; if (d != null && d.IsCurrentCellInEditMode) { if (EditingValueModified) d.EndEdit(); else d.CancelEdit(); } }
        public bool PostEditor() { var d = Dgv; if (d == null) return true; if (d.IsCurrentCellInEditMode && EditingValueModified) return d.EndEdit(); return true; }
        public bool UpdateCurrentRow()
        {
            PostEditor();
            if (GetFocusedRow() is DataRowView drv && (drv.IsEdit || drv.IsNew)) drv.EndEdit();
            // UpdateCurrentRow always returns true in this stub, even when posting the editor or
            // ending the row edit fails. DevExpress returns false when the row cannot be saved,
            // for instance when a ValidateRow handler marks it invalid.
            return true;
        }
        public void CancelUpdateCurrentRow() { Dgv?.CancelEdit(); if (GetFocusedRow() is DataRowView drv && (drv.IsEdit || drv.IsNew)) drv.CancelEdit(); }
        public BaseEdit ActiveEditor => IsEditing ? new GridActiveEditor(Dgv) : null;
        public object EditingValue
        {
            get => Dgv?.EditingControl is TextBox t ? t.Text : Dgv?.CurrentCell?.EditedFormattedValue;
            set { if (Dgv?.EditingControl is TextBox t) t.Text = Convert.ToString(value); else if (Dgv?.CurrentCell != null) Dgv.CurrentCell.Value = value; }
        }
        public bool EditingValueModified
        {
            get
            {
                var d = Dgv; if (d == null || !d.IsCurrentCellInEditMode) return false;
                return d.EditingControl == null ? d.IsCurrentCellDirty : d.EditingControl.Text != editorStartText;
            }
        }
        string editorStartText;

        /// <summary>A value set in code on the cell being edited shows in its (unchanged) editor.</summary>
        void RefreshEditor(int h, string fieldName)
        {
            var d = Dgv; var cell = d.CurrentCell;
            if (cell == null || cell.RowIndex != h || !d.IsCurrentCellInEditMode || d.EditingControl == null || EditingValueModified) return;
            if (!(d.Columns[cell.ColumnIndex].Tag is GridColumn c) || c.FieldName != fieldName) return;
            d.EditingControl.Text = Convert.ToString(cell.FormattedValue);
            editorStartText = d.EditingControl.Text;
        }

        static object EditedValueOf(DataGridView d, int column, int row)
        {
            try { return d[column, row].EditedFormattedValue; } catch (NullReferenceException) { return d[column, row].Value; }
        }

        public void DeleteRow(int h)
        {
            var row = GetRow(h);
            if (row is DataRowView drv) drv.Delete();
            else if (row != null && attached?.BoundList is IList l && !l.IsFixedSize) l.Remove(row);
            attached?.binding.ResetBindings(false);
            CheckFocus();
        }
        public void DeleteSelectedRows() { var rs = GetSelectedRows(); var items = new List<object>(); foreach (var h in rs) items.Add(GetRow(h)); foreach (var it in items) { if (it is DataRowView drv) drv.Delete(); else if (attached?.BoundList is IList l && !l.IsFixedSize) l.Remove(it); } CheckFocus(); }
        /// <summary>
        /// For a DataView, the new row is committed with EndEdit before InitNewRow is raised, so
        /// handlers set values on a row that is already in the table. For other lists, AddNew is
        /// called and the last row is focused. DevExpress instead opens the new row uncommitted and
        /// keeps it so until the row is posted.
        /// </summary>
        public void AddNewRow()
        {
            var list = attached?.BoundList;
            if (list is DataView dv)
            {
                var nr = dv.AddNew();
                var e = new DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs(RowCount - 1);
                nr.EndEdit();
                int h = RowCount - 1;
                for (int i = 0; i < RowCount; i++) if (GetRow(i) is DataRowView r && r.Row == nr.Row) h = i;
                FocusedRowHandle = h;
                InitNewRow?.Invoke(this, new DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs(h));
            }
            else if (list is IBindingList bl && bl.AllowNew) { bl.AddNew(); FocusedRowHandle = RowCount - 1; InitNewRow?.Invoke(this, new DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs(RowCount - 1)); }
        }

        // ---- filter / sort ----
        public string ActiveFilterString
        {
            // Only for a DataView is the string handed to DataView.RowFilter, so it is read in
            // that expression syntax rather than the DevExpress criteria syntax. For any other
            // list the getter gives an empty string and the setter does nothing, whereas
            // DevExpress filters any data source.
            get => attached?.BoundList is DataView dv ? dv.RowFilter : "";
            set { if (attached?.BoundList is DataView dv) { dv.RowFilter = value ?? ""; ColumnFilterChanged?.Invoke(this, EventArgs.Empty); } }
        }
        /// <summary>
        /// ActiveFilterEnabled is stored but not read anywhere in this stub, so setting it to false
        /// leaves the filter applied. In DevExpress it switches the active filter off.
        /// </summary>
        public bool ActiveFilterEnabled { get; set; } = true;
        public ViewFilter ActiveFilter => new ViewFilter(this);
        public void ClearColumnsFilter() => ActiveFilterString = "";
        /// <summary>
        /// ClearSorting here only empties DataView.Sort. SortInfo keeps its entries, and lists that
        /// are not a DataView are left as they were, while DevExpress resets the sort order of
        /// every column.
        /// </summary>
        public void ClearSorting() { if (attached?.BoundList is DataView dv) dv.Sort = ""; }
        /// <summary>
        /// ApplyFindFilter has an empty body in this stub; DevExpress filters the rows by the given
        /// find text.
        /// </summary>
        public void ApplyFindFilter(string s) { }
        public override void RefreshData() { attached?.binding.ResetBindings(false); ApplyCustomRowFilter(); Dgv?.Refresh(); CheckFocus(); }

        /// <summary>Hides the rows that CustomRowFilter handles as not visible.</summary>
        void ApplyCustomRowFilter()
        {
            var d = Dgv; var list = attached?.BoundList; if (d == null || list == null || CustomRowFilter == null) return;
            var cm = (CurrencyManager)d.BindingContext?[list];
            cm?.SuspendBinding();
            try
            {
                for (int i = 0; i < d.Rows.Count; i++)
                {
                    var e = new RowFilterEventArgs(list.IndexOf(d.Rows[i].DataBoundItem));
                    CustomRowFilter(this, e);
                    bool show = !e.Handled || e.Visible;
                    if (d.Rows[i].Visible != show) try { d.Rows[i].Visible = show; } catch (InvalidOperationException) { }
                }
            }
            finally { cm?.ResumeBinding(); }
        }
        public void RefreshRow(int h) { if (IsValidRowHandle(h)) Dgv.InvalidateRow(h); }
        public void RefreshRowCell(int h, GridColumn c) => RefreshRow(h);
        public void InvalidateRow(int h) => RefreshRow(h);
        public void InvalidateRows() => Dgv?.Invalidate();
        public void BestFitColumns() => Dgv?.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);
        /// <summary>
        /// Expanding and collapsing groups do nothing here, since the stub shows no group rows at
        /// all.
        /// </summary>
        public void ExpandAllGroups() { }
        public void CollapseAllGroups() { }

        // ---- formatting ----
        protected internal string DisplayTextOf(GridColumn c, object value, int h)
        {
            string text;
            if (c == null) return Convert.ToString(value);
            if (c.ColumnEdit != null && (!string.IsNullOrEmpty(c.ColumnEdit.DisplayFormat.FormatString) || c.ColumnEdit is RepositoryItemImageComboBox)) text = c.ColumnEdit.GetDisplayText(value);
            else if (value == null || value == DBNull.Value) text = "";
            else text = c.DisplayFormat.GetDisplayText(value);
            if (CustomColumnDisplayText != null)
            {
                var e = new CustomColumnDisplayTextEventArgs(c, value, text, GetDataSourceRowIndex(h));
                CustomColumnDisplayText(this, e); text = e.DisplayText;
            }
            return text;
        }

        protected virtual void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var c = ColumnOf(Dgv.Columns[e.ColumnIndex]); if (c == null) return;
            if (IsUnbound(c)) e.Value = UnboundValue(e.RowIndex, c);
            if (!(Dgv.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) && !(Dgv.Columns[e.ColumnIndex] is DataGridViewImageColumn))
            {
                e.Value = DisplayTextOf(c, e.Value, e.RowIndex); e.FormattingApplied = true;
            }
            // A null picture shows an empty cell.
            else if (e.Value is DBNull && Dgv.Columns[e.ColumnIndex] is DataGridViewImageColumn) { e.Value = null; e.FormattingApplied = true; }
            var app = new AppearanceObject();
            StyleCell(e.RowIndex, c, app);
            if (app.Options.UseBackColor && !app.BackColor.IsEmpty) e.CellStyle.BackColor = app.BackColor;
            if (app.Options.UseForeColor && !app.ForeColor.IsEmpty) e.CellStyle.ForeColor = app.ForeColor;
            if (app.Options.UseFont && app.Font != null) e.CellStyle.Font = app.Font;
        }
        protected virtual void StyleCell(int h, GridColumn c, AppearanceObject app) { }
        protected virtual void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e) { }
        protected internal GridColumn ColumnAt(int index) => index >= 0 && Dgv != null && index < Dgv.Columns.Count ? ColumnOf(Dgv.Columns[index]) : null;

        void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            if (!Editable) { e.Cancel = true; return; }
            var ce = new CancelEventArgs(); ShowingEditor?.Invoke(this, ce); if (ce.Cancel) e.Cancel = true;
        }
        void OnCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (rebuilding || ValidatingEditor == null || !Dgv.IsCurrentCellInEditMode) return;
            var c = ColumnOf(Dgv.Columns[e.ColumnIndex]);
            object v = e.FormattedValue;
            var t = c == null ? null : FieldType(c.FieldName);
            if (t != null && v is string s && t != typeof(string)) { try { v = s.Length == 0 ? null : Convert.ChangeType(s, t); } catch { } }
            var ve = new BaseContainerValidateEditorEventArgs(v); ValidatingEditor(this, ve);
            if (!ve.Valid) { e.Cancel = true; if (!string.IsNullOrEmpty(ve.ErrorText)) MessageBox.Show(ve.ErrorText); }
        }
    }

    public partial class ViewFilter
    {
        readonly ColumnView view;
        internal ViewFilter(ColumnView v) { view = v; }
        public void Clear() => view.ActiveFilterString = "";
        public bool IsEmpty => string.IsNullOrEmpty(view.ActiveFilterString);
        public string Expression => view.ActiveFilterString;
    }

    /// <summary>The grid's open cell editor seen as an editor: its value and selection are the cell's.</summary>
    internal sealed partial class GridActiveEditor : BaseEdit
    {
        readonly DataGridView d;
        internal GridActiveEditor(DataGridView d) { this.d = d; }
        TextBox Box => d.EditingControl as TextBox;
        public override object EditValue { get => Box != null ? Box.Text : d.CurrentCell?.EditedFormattedValue; set { if (Box != null) Box.Text = Convert.ToString(value); else if (d.CurrentCell != null) d.CurrentCell.Value = value; } }
        public override string Text { get => Box?.Text ?? ""; set { if (Box != null) Box.Text = value; } }
        public override void SelectAll() => Box?.SelectAll();
        public override void DeselectAll() => Box?.DeselectAll();
        public override bool Focused => d.EditingControl?.Focused ?? false;
    }
}
