// Stand-in of the Crystal Reports renderer: the viewer control. It shows the report's title, comments and text
// objects above a grid of its rows.
namespace CrystalDecisions.Windows.Forms
{
    using System;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;
    using CrystalDecisions.CrystalReports.Engine;

    public class CrystalReportViewer : UserControl
    {
        private readonly Label heading = new Label { Dock = DockStyle.Top, AutoSize = true };
        private readonly Button refresh = new Button { Dock = DockStyle.Top, Text = "Refresh", Visible = false };
        private readonly DataGridView rows = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false };
        private object reportSource;
        private bool showRefreshButton;

        public CrystalReportViewer()
        {
            Controls.Add(rows);
            Controls.Add(heading);
            Controls.Add(refresh);
            refresh.Click += (sender, e) => ShowReport();
        }

        /// <summary>The ReportDocument to show.</summary>
        public object ReportSource
        {
            get => reportSource;
            set
            {
                reportSource = value;
                ShowReport();
            }
        }

        /// <summary>Shows a button that reads the report's data again.</summary>
        public bool ShowRefreshButton
        {
            get => showRefreshButton;
            set => refresh.Visible = showRefreshButton = value;
        }

        /// <summary>The stand-in draws no group tree.</summary>
        public bool DisplayGroupTree { get; set; }

        /// <summary>The viewer keeps the size it is given and scrolls its rows in it, sized to fit or not.</summary>
        public override Size GetPreferredSize(Size proposedSize) => Size;

        private void ShowReport()
        {
            ReportDocument report = (ReportDocument)reportSource;
            heading.Text = string.Join(Environment.NewLine, new[] { report.SummaryInfo.ReportTitle, report.SummaryInfo.ReportComments }
                .Concat(report.ReportDefinition.ReportObjects.Cast<ReportObject>().OfType<TextObject>().Select(t => t.Text))
                .Where(s => s.Length > 0));
            rows.DataSource = report.SelectedRows();
        }
    }
}
