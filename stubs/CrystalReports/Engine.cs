// Stand-in for CrystalDecisions.CrystalReports.Engine (SAP Crystal Reports for .NET, not served by NuGet).
// The report layouts (.rpt) and the Crystal engine are not rebuilt: a report holds the data it was given;
// ExportToDisk writes a plain PDF naming the report and listing that data; printing (a device) writes the
// same PDF into the print folder (CRYSTAL_PRINT_DIR, else "impressions" in the current directory) and
// says where on standard output.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class Section
    {
        public Section(int index) { Index = index; }
        public int Index { get; }
    }

    public class Sections
    {
        private readonly Dictionary<int, Section> sections = new Dictionary<int, Section>();
        public Section this[int index]
        {
            get
            {
                if (!sections.TryGetValue(index, out var s)) sections[index] = s = new Section(index);
                return s;
            }
        }
    }

    public class ReportDefinition
    {
        public Sections Sections { get; } = new Sections();
    }

    public class PrintOptions
    {
        public string PrinterName { get; set; } = "";
    }

    public class ReportDocument : Component
    {
        private DataSet data;

        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        public PrintOptions PrintOptions { get; } = new PrintOptions();

        /// <summary>The data handed to the report (null before SetDataSource or after Close).</summary>
        public DataSet DataSource => data;

        /// <summary>Name shown on the output: the layout's resource name, else the class name.</summary>
        public virtual string ReportName => GetType().Name;

        public virtual void Load() { }

        public virtual void SetDataSource(DataSet dataSet)
        {
            data = dataSet;
        }

        public virtual void Close()
        {
            data = null;
        }

        public virtual void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            if (formatType != ExportFormatType.PortableDocFormat)
                throw new NotSupportedException("stand-in exports PDF only");
            PdfWriterStandIn.Write(fileName, ReportName, data);
        }

        public virtual void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            PdfWriterStandIn.Print(ReportName, data, PrintOptions.PrinterName);
        }
    }

    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }
        public virtual string FullResourceName { get; set; }

        public override string ReportName => string.IsNullOrEmpty(ResourceName) ? base.ReportName : ResourceName;
    }

    public static class PdfWriterStandIn
    {
        /// <summary>Folder the print device writes to.</summary>
        public static string PrintFolder =>
            Environment.GetEnvironmentVariable("CRYSTAL_PRINT_DIR") is string d && d != ""
                ? d : Path.Combine(Directory.GetCurrentDirectory(), "impressions");

        public static string Print(string reportName, DataSet data, string printer)
        {
            Directory.CreateDirectory(PrintFolder);
            string file = Path.Combine(PrintFolder,
                Path.GetFileNameWithoutExtension(reportName) + "_" + DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") + ".pdf");
            Write(file, reportName, data);
            Console.WriteLine("Crystal stand-in: printed " + reportName + (string.IsNullOrEmpty(printer) ? "" : " on " + printer) + " to " + file);
            return file;
        }

        public static void Write(string fileName, string reportName, DataSet data)
        {
            var doc = new iTextSharp.text.Document(iTextSharp.text.PageSize.A4.Rotate(), 20, 20, 20, 20);
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write))
            {
                iTextSharp.text.pdf.PdfWriter.GetInstance(doc, fs);
                doc.Open();
                var title = new iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 14, iTextSharp.text.Font.BOLD);
                var bold = new iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 9, iTextSharp.text.Font.BOLD);
                var plain = new iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 9);
                doc.Add(new iTextSharp.text.Paragraph("Report " + reportName, title));
                if (data == null || data.Tables.Count == 0)
                {
                    doc.Add(new iTextSharp.text.Paragraph("No data given.", plain));
                }
                else
                {
                    foreach (DataTable t in data.Tables)
                    {
                        if (t.Columns.Count == 0) continue;
                        doc.Add(new iTextSharp.text.Paragraph(t.TableName + " (" + t.Rows.Count + ")", bold));
                        var table = new iTextSharp.text.pdf.PdfPTable(t.Columns.Count) { WidthPercentage = 100, SpacingBefore = 4, SpacingAfter = 8 };
                        foreach (DataColumn c in t.Columns)
                            table.AddCell(new iTextSharp.text.Phrase(c.ColumnName, bold));
                        foreach (DataRow r in t.Rows)
                            foreach (DataColumn c in t.Columns)
                                table.AddCell(new iTextSharp.text.Phrase(Convert.ToString(r[c]), plain));
                        doc.Add(table);
                    }
                }
                doc.Close();
            }
        }
    }
}
