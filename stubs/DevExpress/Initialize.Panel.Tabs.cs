// Stands in for the ISupportInitialize side of DevExpress.XtraEditors.PanelControl (so GroupControl)
// and DevExpress.XtraTab.XtraTabControl, which the designers of 009, 012 and 015 call
// (BeginInit/EndInit around InitializeComponent): nothing to do on WinForms controls.
using System.ComponentModel;

namespace DevExpress.XtraEditors
{
    public partial class PanelControl : ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace DevExpress.XtraTab
{
    public partial class XtraTabControl : ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
