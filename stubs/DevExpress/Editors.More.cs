// Stands in for the DevExpress check editor (CheckEdit on a WinForms CheckBox) and its repository item.
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemCheckEdit : RepositoryItem
    {
        public override string EditorTypeName => "CheckEdit";
        public string Caption { get; set; } = "";
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }
        public bool AllowGrayed { get; set; }
        public DevExpress.XtraEditors.Controls.CheckStyles CheckStyle { get; set; }
        public int RadioGroupIndex { get; set; } = -1;
        public HorizontalAlignment GlyphAlignment2 { get; set; }
        public DevExpress.Utils.HorzAlignment GlyphAlignment { get; set; }
        protected override BaseEdit CreateDefaultEditor() => new CheckEdit();
        public override void Assign(RepositoryItem item)
        {
            BeginUpdate();
            try { base.Assign(item); if (item is RepositoryItemCheckEdit c) { Caption = c.Caption; ValueChecked = c.ValueChecked; ValueUnchecked = c.ValueUnchecked; ValueGrayed = c.ValueGrayed; AllowGrayed = c.AllowGrayed; CheckStyle = c.CheckStyle; } }
            finally { EndUpdate(); }
        }
    }
}

namespace DevExpress.XtraEditors
{
    /// <summary>A check box; EditValue is ValueChecked / ValueUnchecked, Checked the box state.</summary>
    public partial class CheckEdit : BaseEdit
    {
        readonly CheckBox box;
        int sync;
        public CheckEdit()
        {
            box = new CheckBox { Dock = DockStyle.Fill, AutoSize = false };
            box.CheckStateChanged += (s, e) =>
            {
                if (sync > 0) return;
                object nv = box.CheckState == CheckState.Checked ? Properties.ValueChecked : box.CheckState == CheckState.Unchecked ? Properties.ValueUnchecked : Properties.ValueGrayed;
                if (!ChangeEditValue(nv, true)) UpdateDisplayText();
                CheckedChanged?.Invoke(this, EventArgs.Empty);
                CheckStateChanged?.Invoke(this, EventArgs.Empty);
            };
            box.Click += (s, e) => OnClick(e);
            box.KeyDown += (s, e) => OnKeyDown(e);
            box.KeyPress += (s, e) => OnKeyPress(e);
            Controls.Add(box);
            Size = new Size(75, 19);
            EditValue = Properties.ValueUnchecked;
        }
        public event EventHandler CheckedChanged, CheckStateChanged;
        public override string EditorTypeName => "CheckEdit";
        protected override RepositoryItem CreateDefaultRepositoryItem() => new RepositoryItemCheckEdit();
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;
        public bool Checked { get => box.Checked; set => box.Checked = value; }
        public CheckState CheckState { get => box.CheckState; set => box.CheckState = value; }
        public override string Text { get => box == null ? base.Text : box.Text; set { if (box == null) base.Text = value; else box.Text = value; } }
        protected override void UpdateDisplayText()
        {
            if (box == null) return;
            sync++;
            try
            {
                var v = EditValue;
                box.CheckState = Same(v, Properties.ValueChecked) ? CheckState.Checked : Same(v, Properties.ValueUnchecked) || v == null || v == DBNull.Value && !Properties.AllowGrayed ? CheckState.Unchecked : CheckState.Indeterminate;
            }
            finally { sync--; }
        }
        static bool Same(object a, object b)
        {
            if (Equals(a, b)) return true;
            if (a == null || b == null || a == DBNull.Value || b == DBNull.Value) return false;
            try { return Equals(Convert.ChangeType(a, b.GetType()), b); } catch { return false; }
        }
        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (box == null) return;
            if (Properties.Caption.Length > 0 && box.Text.Length == 0) box.Text = Properties.Caption;
            box.ThreeState = Properties.AllowGrayed; box.Enabled = !Properties.ReadOnly; box.Font = Font; box.ForeColor = ForeColor;
            UpdateDisplayText();
        }
    }
}
