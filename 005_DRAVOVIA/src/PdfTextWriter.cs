using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

/// <summary>Writes lines of text as a PDF through the PdfDocument objects (Helvetica, A4).</summary>
internal static class PdfTextWriter
{
    private const int LinesPerPage = 60;

    internal static byte[] Write(IList<string> lines)
    {
        PdfDocument document = new PdfDocument(1.0);
        PdfObject catalog = new PdfObject(document, false, "/Catalog");
        PdfObject pages = new PdfObject(document, false, "/Pages");
        catalog.SetReference("/Pages", pages);
        PdfFont font = new PdfFont(document);
        font.SetEntry("/Subtype", "/Type1");
        font.SetEntry("/BaseFont", "/Helvetica");
        font.SetEntry("/Encoding", "/WinAnsiEncoding");

        StringBuilder kids = new StringBuilder("[");
        int pageCount = 0;
        for (int first = 0; first < Math.Max(lines.Count, 1); first += LinesPerPage)
        {
            PdfObject page = new PdfObject(document, false, "/Page");
            PdfObject content = new PdfObject(document, true);
            StringBuilder stream = new StringBuilder("BT\n" + font.name + " 10 Tf\n12 TL\n40 800 Td\n");
            for (int i = first; i < Math.Min(first + LinesPerPage, lines.Count); i++)
            {
                stream.Append("(" + Escape(lines[i]) + ") Tj T*\n");
            }
            stream.Append("ET\n");
            content.content = stream;
            page.SetReference("/Parent", pages);
            page.SetEntry("/MediaBox", "[0 0 595 842]");
            page.SetEntry("/Resources", page.BuildResources(new List<PdfObject> { font }, true));
            page.SetReference("/Contents", content);
            kids.AppendFormat("{0}{1} 0 R", pageCount == 0 ? string.Empty : " ", page.objectNumber);
            pageCount++;
        }
        pages.SetEntry("/Kids", kids.Append("]").ToString());
        pages.SetEntry("/Count", pageCount.ToString());

        using (MemoryStream output = new MemoryStream())
        using (BinaryWriter writer = new BinaryWriter(output))
        {
            writer.Write(Encoding.ASCII.GetBytes("%PDF-1.4\n"));
            long[] offsets = new long[document.Objects.Count];
            for (int i = 0; i < document.Objects.Count; i++)
            {
                writer.Flush();
                offsets[i] = output.Position;
                document.Objects[i].WriteObject(writer);
            }
            writer.Flush();
            long xref = output.Position;
            StringBuilder table = new StringBuilder();
            table.AppendFormat("xref\n0 {0}\n0000000000 65535 f \n", document.Objects.Count + 1);
            foreach (long offset in offsets)
            {
                table.AppendFormat("{0:0000000000} 00000 n \n", offset);
            }
            table.AppendFormat("trailer\n<</Size {0}/Root {1} 0 R>>\nstartxref\n{2}\n%%EOF\n", document.Objects.Count + 1, catalog.objectNumber, xref);
            writer.Write(Encoding.ASCII.GetBytes(table.ToString()));
            writer.Flush();
            return output.ToArray();
        }
    }

    private static string Escape(string line)
    {
        StringBuilder text = new StringBuilder();
        foreach (char c in line)
        {
            if (c == '(' || c == ')' || c == '\\')
            {
                text.Append('\\').Append(c);
            }
            else
            {
                text.Append(c <= 0xFF ? c : '?');
            }
        }
        return text.ToString();
    }
}
