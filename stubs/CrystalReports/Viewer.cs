// Stand-in for CrystalDecisions.Windows.Forms.CrystalReportViewer (SAP Crystal Reports for .NET, not served by NuGet).
// The layouts are not rendered: the viewer shows each table of the data its report was given in a grid, one
// "page" per table, and keeps its own copy so it still shows it after the report's Close(). PrintReport,
// a device, writes that data to a PDF in the print folder (see PdfWriterStandIn).
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType
    {
        None = 0,
        GroupTree = 1,
        ParameterPanel = 2,
    }

    public class CrystalReportViewer : UserControl
    {
        private object reportSource;
        private DataSet shown;
        private string shownName = "";
        private int page = 1;
        private readonly Label title = new Label { Dock = DockStyle.Top, Height = 22, Font = new Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold) };
        private readonly DataGridView grid = new DataGridView
        {
            Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false,
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells, BackgroundColor = Color.White
        };

        public CrystalReportViewer()
        {
            Controls.Add(grid);
            Controls.Add(title);
        }

        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; TakeData(); }
        }

        /// <summary>The data the viewer shows: a copy of its report's data set at the last bind or refresh.</summary>
        public DataSet ReportData => shown;

        public int ActiveViewIndex { get; set; }
        public bool DisplayStatusBar { get; set; }
        public bool DisplayToolbar { get; set; }
        public bool EnableDrillDown { get; set; }
        public bool EnableToolTips { get; set; }
        public ToolPanelViewType ToolPanelView { get; set; }

        public void RefreshReport()
        {
            TakeData();
        }

        public void ShowNthPage(int pageNumber) { page = pageNumber; Render(); }
        public void ShowNextPage() { page++; Render(); }
        public void ShowPreviousPage() { if (page > 1) page--; Render(); }

        public void PrintReport()
        {
            if (shown != null || reportSource is ReportDocument)
                PdfWriterStandIn.Print(shownName, shown, "");
        }

        private void TakeData()
        {
            if (reportSource is ReportDocument rpt)
            {
                shownName = rpt.ReportName;
                if (rpt.DataSource != null) shown = rpt.DataSource.Copy();
            }
            Render();
        }

        private void Render()
        {
            if (shown == null || shown.Tables.Count == 0)
            {
                title.Text = shownName;
                grid.DataSource = null;
                return;
            }
            if (page > shown.Tables.Count) page = shown.Tables.Count;
            if (page < 1) page = 1;
            DataTable t = shown.Tables[page - 1];
            title.Text = shownName + " - " + t.TableName + " (" + page + "/" + shown.Tables.Count + ")";
            grid.DataSource = t;
        }
    }
}
