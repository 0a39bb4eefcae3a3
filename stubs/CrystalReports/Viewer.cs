// Stand-in for CrystalDecisions.Windows.Forms.CrystalReportViewer (SAP Crystal Reports for .NET, not served by NuGet).
// The layouts are not rendered: the viewer shows every table of the data its report was given, one grid under
// the other in a scrolling view, and keeps its own copy so it still shows it after the report's Close(). A
// "page" is a table: turning pages scrolls to it. PrintReport, a device, writes that data to a PDF in the
// print folder (see PdfWriterStandIn).
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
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
        private readonly Panel view = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = Color.White };
        private readonly List<int> tops = new List<int>();   // where each table starts in the view

        public CrystalReportViewer()
        {
            Controls.Add(view);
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
            title.Text = shownName;
            while (view.Controls.Count > 0) view.Controls[0].Dispose();
            view.AutoScrollPosition = Point.Empty;
            tops.Clear();
            int y = 4;
            foreach (DataTable t in shown?.Tables.Cast<DataTable>().Where(d => d.Columns.Count > 0) ?? Enumerable.Empty<DataTable>())
            {
                tops.Add(y);
                view.Controls.Add(new Label { Text = t.TableName + " (" + t.Rows.Count + ")",
                    Location = new Point(4, y), AutoSize = true, Font = title.Font });
                var grid = new DataGridView { Location = new Point(4, y + 20), ReadOnly = true, AllowUserToAddRows = false,
                    RowHeadersVisible = false, ScrollBars = ScrollBars.None, BackgroundColor = Color.White,
                    DefaultCellStyle = { SelectionBackColor = Color.White, SelectionForeColor = Color.Black } };
                // Each column as wide as its header or its widest value.
                foreach (DataColumn c in t.Columns)
                    grid.Columns[grid.Columns.Add(c.ColumnName, c.ColumnName)].Width = 16 + t.Rows.Cast<DataRow>()
                        .Select(r => Convert.ToString(r[c])).Append(c.ColumnName).Max(s => TextRenderer.MeasureText(s, grid.Font).Width);
                foreach (DataRow r in t.Rows) grid.Rows.Add(r.ItemArray);
                grid.Size = new Size(grid.Columns.Cast<DataGridViewColumn>().Sum(c => c.Width) + 3,
                    grid.ColumnHeadersHeight + grid.Rows.Cast<DataGridViewRow>().Sum(r => r.Height) + 3);
                view.Controls.Add(grid);
                y = grid.Bottom + 12;
            }
            page = Math.Max(1, Math.Min(page, tops.Count));
            if (tops.Count > 0) view.AutoScrollPosition = new Point(0, tops[page - 1] - 4);
        }
    }
}
