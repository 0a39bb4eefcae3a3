// Stand-in for Microsoft.Reporting.WinForms (the ReportViewer control and its LocalReport).
// The RDLC renderer is not rebuilt: the viewer lists the report's declared parameters
// (read from the embedded .rdlc) with the values set through SetParameters. When the environment variable
// REPORTVIEWER_OUTPUT names a file, each refresh also writes the shown "name=value" lines there (for tests).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;

namespace Microsoft.Reporting.WinForms
{
    public enum DisplayMode { Normal, PrintLayout }

    public class ReportParameter
    {
        public string Name { get; set; }
        public List<string> Values { get; } = new List<string>();
        public ReportParameter() { }
        public ReportParameter(string name) { Name = name; }
        public ReportParameter(string name, string value) { Name = name; Values.Add(value); }
        public ReportParameter(string name, string[] values) { Name = name; Values.AddRange(values); }
    }

    public class LocalReport
    {
        internal readonly Dictionary<string, string> Values = new Dictionary<string, string>();
        internal event EventHandler Changed;
        public string ReportEmbeddedResource { get; set; }
        public string ReportPath { get; set; }

        public void SetParameters(ReportParameter parameter) { SetParameters(new[] { parameter }); }

        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            var declared = DeclaredParameters();
            foreach (var p in parameters)
            {
                if (declared != null && !declared.Contains(p.Name))
                    throw new InvalidOperationException("Le paramètre '" + p.Name + "' n'est pas déclaré dans le rapport.");
                Values[p.Name] = string.Join(", ", p.Values);
            }
            Changed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Names of the ReportParameter elements of the report definition; null when none is found.</summary>
        public List<string> DeclaredParameters()
        {
            Stream s = null;
            if (!string.IsNullOrEmpty(ReportEmbeddedResource))
            {
                var asm = Assembly.GetEntryAssembly();
                if (asm != null) s = asm.GetManifestResourceStream(ReportEmbeddedResource);
            }
            else if (!string.IsNullOrEmpty(ReportPath) && File.Exists(ReportPath))
                s = File.OpenRead(ReportPath);
            if (s == null) return null;
            using (s)
                return XDocument.Load(s).Descendants().Where(e => e.Name.LocalName == "ReportParameter")
                    .Select(e => (string)e.Attribute("Name")).ToList();
        }
    }

    public class ReportViewer : UserControl
    {
        private readonly ListView list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
        public LocalReport LocalReport { get; } = new LocalReport();
        public DisplayMode DisplayMode { get; private set; }

        public ReportViewer()
        {
            list.Columns.Add("Paramètre", 180);
            list.Columns.Add("Valeur", 400);
            Controls.Add(list);
            LocalReport.Changed += (s, e) => RefreshReport();
        }

        public void SetDisplayMode(DisplayMode mode) { DisplayMode = mode; RefreshReport(); }

        public void RefreshReport()
        {
            list.BeginUpdate();
            list.Items.Clear();
            foreach (var name in LocalReport.DeclaredParameters() ?? LocalReport.Values.Keys.ToList())
            {
                string v;
                LocalReport.Values.TryGetValue(name, out v);
                list.Items.Add(new ListViewItem(new[] { name, v ?? "" }) { Name = name });
            }
            list.EndUpdate();
            string output = Environment.GetEnvironmentVariable("REPORTVIEWER_OUTPUT");
            if (!string.IsNullOrEmpty(output))
                File.WriteAllLines(output, list.Items.Cast<ListViewItem>().Select(i => i.SubItems[0].Text + "=" + i.SubItems[1].Text));
        }
    }
}
