// Stands in for DevExpress.Utils.Menu (DXMenuItem, DXSubMenuItem: the grid's column menu whose item
// captions 026 translates), DevExpress.XtraEditors.XtraMessageBox (on MessageBox) and
// DevExpress.Data.ColumnSortOrder, as used by 026_ZaldaNixNET.
using System.Collections.Generic;
using System.Windows.Forms;

namespace DevExpress.Utils.Menu
{
    public partial class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
    }

    public partial class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXSubMenuItem(string caption) : base(caption) { }
        public List<DXMenuItem> Items { get; } = new List<DXMenuItem>();
    }
}

namespace DevExpress.XtraEditors
{
    public static partial class XtraMessageBox
    {
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(text, caption, buttons, icon);
        }
    }
}

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum GridAnimationType { Default, AnimateAllContent, AnimateFocusedItem, NeverAnimate }

    public partial class ColumnView
    {
        int sortLocks;

        /// <summary>The value of a field in the row at the given index of the bound list.</summary>
        public object GetListSourceRowCellValue(int listSourceRowIndex, string fieldName)
        {
            return GetRowCellValue(GetRowHandle(listSourceRowIndex), fieldName);
        }

        public void BeginSort() { sortLocks++; }

        /// <summary>Ends a BeginSort block; the rows are shown again once the last block ends.</summary>
        public void EndSort() { if (sortLocks > 0 && --sortLocks == 0) RefreshData(); }

        /// <summary>Shows the rows again under the current filter.</summary>
        public void ApplyColumnsFilter() { RefreshData(); }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum FilterButtonShowMode { Default, Button, SmartTag }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class GridOptionsView
    {
        public DevExpress.XtraGrid.Views.Base.GridAnimationType AnimationType { get; set; }
        public DevExpress.XtraEditors.Controls.FilterButtonShowMode HeaderFilterButtonShowMode { get; set; }
    }
}
