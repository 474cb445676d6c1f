// Stands in for what 025_SolnoVik (peripherals set-up) needs of the DevExpress editors beyond the
// shared stand-in: editors whose Appearance.BackColor is Transparent (its designer code gives
// PictureEdits a transparent background), so the editor controls accept a transparent BackColor.
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    public partial class BaseEdit
    {
        // Runs from the Control constructor, before any designer code sets BackColor.
        protected override Control.ControlCollection CreateControlsInstance()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            return base.CreateControlsInstance();
        }
    }
}
