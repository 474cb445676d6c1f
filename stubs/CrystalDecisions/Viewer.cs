// Stands in for Crystal Reports' WinForms viewer (CrystalDecisions.Windows.Forms.CrystalReportViewer): shows the
// report's lines (see ReportRenderer.cs) in a read-only text box.
using System;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        private readonly TextBox text;
        private object reportSource;

        public CrystalReportViewer()
        {
            text = new TextBox();
            text.Multiline = true;
            text.ReadOnly = true;
            text.ScrollBars = ScrollBars.Both;
            text.WordWrap = false;
            text.Font = new System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9f);
            text.Dock = DockStyle.Fill;
            Controls.Add(text);
        }

        public object ReportSource
        {
            get { return reportSource; }
            set
            {
                reportSource = value;
                ReportDocument report = value as ReportDocument;
                text.Lines = report == null ? new string[0] : ReportRenderer.Lines(report);
                text.Select(0, 0);
            }
        }

        public int ActiveViewIndex { get; set; }
        public bool DisplayGroupTree { get; set; }
        public string SelectionFormula { get; set; }
        public string ViewTimeSelectionFormula { get; set; }
        public bool ShowCloseButton { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        public bool ShowPrintButton { get; set; }

        public event NavigateEventHandler Navigate;
        public event DrillSubreportEventHandler DrillDownSubreport;
    }

    public class NavigateEventArgs : EventArgs
    {
        public bool Handled { get; set; }
    }

    public delegate void NavigateEventHandler(object source, NavigateEventArgs e);

    public class DrillSubreportEventArgs : EventArgs
    {
        public bool Handled { get; set; }
    }

    public delegate void DrillSubreportEventHandler(object source, DrillSubreportEventArgs e);
}
