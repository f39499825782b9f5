// A stand-in for the Crystal Reports viewer (CrystalDecisions.Windows.Forms): shows its report
// source as plain text, and raises ReportRefresh from its Refresh button.
using System;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public delegate void RefreshEventHandler(object source, ViewerEventArgs e);

    public class ViewerEventArgs : EventArgs
    {
    }

    public class CrystalReportViewer : UserControl
    {
        readonly TextBox page = new TextBox();
        object reportSource;

        public event RefreshEventHandler ReportRefresh;

        public CrystalReportViewer()
        {
            page.Multiline = true;
            page.ReadOnly = true;
            page.WordWrap = false;
            page.ScrollBars = ScrollBars.Both;
            page.BackColor = Color.White;
            page.Font = new Font(FontFamily.GenericMonospace, 9f);
            page.Dock = DockStyle.Fill;
            var tools = new ToolStrip();
            tools.Items.Add("Refresh", null, (s, e) => ReportRefresh?.Invoke(this, new ViewerEventArgs()));
            Controls.Add(page);
            Controls.Add(tools);
        }

        public int ActiveViewIndex { get; set; }
        public bool DisplayGroupTree { get; set; }
        public string SelectionFormula { get; set; }
        public string ViewTimeSelectionFormula { get; set; }

        public object ReportSource
        {
            get { return reportSource; }
            set
            {
                reportSource = value;
                page.Text = value is ReportDocument report ? report.Render() : "";
            }
        }
    }
}
