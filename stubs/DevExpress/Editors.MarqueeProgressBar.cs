// Stands in for DevExpress.XtraEditors.MarqueeProgressBarControl (used by 022_BriroVel): an editor that shows
// its EditValue as a title over a WinForms ProgressBar in marquee style.
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils.Drawing
{
    public enum ProgressAnimationMode { Default, Cycle, PingPong }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItemMarqueeProgressBar : RepositoryItem
    {
        int speed = 100;
        public override string EditorTypeName => "MarqueeProgressBarControl";
        /// <summary>
        /// ProgressAnimationMode and UseParentBackground are only stored in this stub and never
        /// change the marquee or its background, unlike DevExpress, where they select the animation
        /// style and parent-background painting.
        /// </summary>
        public DevExpress.Utils.Drawing.ProgressAnimationMode ProgressAnimationMode { get; set; }
        public bool ShowTitle { get; set; }
        public bool UseParentBackground { get; set; }
        public int MarqueeAnimationSpeed { get => speed; set { speed = value; OnPropertiesChanged(); } }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class MarqueeProgressBarControl : BaseEdit
    {
        readonly ProgressBar bar = new ProgressBar { Style = ProgressBarStyle.Marquee, Dock = DockStyle.Bottom, Height = 16 };
        public MarqueeProgressBarControl()
        {
            Controls.Add(bar);
            bar.MarqueeAnimationSpeed = Properties.MarqueeAnimationSpeed;
            Properties.PropertiesChanged += (s, e) => { bar.MarqueeAnimationSpeed = Properties.MarqueeAnimationSpeed; Invalidate(); };
        }
        public override string EditorTypeName => "MarqueeProgressBarControl";
        public new RepositoryItemMarqueeProgressBar Properties => (RepositoryItemMarqueeProgressBar)base.Properties;
        protected override RepositoryItem CreateDefaultRepositoryItem() => new RepositoryItemMarqueeProgressBar();
        protected override void OnTextChanged(System.EventArgs e) { base.OnTextChanged(e); Invalidate(); }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!Properties.ShowTitle) return;
            string t = string.IsNullOrEmpty(Text) ? System.Convert.ToString(EditValue) : Text;
            var r = new Rectangle(0, 0, Width, Height - bar.Height);
            TextRenderer.DrawText(e.Graphics, t, Font, r, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}
