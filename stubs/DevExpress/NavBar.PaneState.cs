// Stands in for DevExpress.XtraNavBar.NavPaneState (DevExpress XtraNavBar), the pane states that
// 018_CynoRexTPVNet names when it collapses the navigation pane in design mode.
namespace DevExpress.XtraNavBar
{
    public enum NavPaneState { Expanded, Collapsed }
}
