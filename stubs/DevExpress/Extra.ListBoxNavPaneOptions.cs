// Stands in for the ISupportInitialize side of DevExpress.XtraEditors.BaseListBoxControl (so
// CheckedListBoxControl), which 018's sales screen designer calls around InitializeComponent (nothing
// to do on the WinForms list), and for DevExpress.XtraNavBar.NavPaneOptions (OptionsNavPane).
using System.ComponentModel;

namespace DevExpress.XtraEditors
{
    public partial class ListBoxControl : ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace DevExpress.XtraNavBar
{
    /// <summary>The navigation pane's options that 018 sets: its width when expanded and its state.</summary>
    public class NavPaneOptions
    {
        public int ExpandedWidth { get; set; } = 200;
        public NavPaneState NavPaneState { get; set; }
    }
}
