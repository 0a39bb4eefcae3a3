/*
 * Models one numbered object of a PDF being built. Each instance adds itself to its PdfDocument's
 * object list when constructed and keeps an ordered list of dictionary entries, plus an optional
 * text buffer for stream content. SetEntry and SetReference fill the dictionary, and
 * BuildResources assembles a resource dictionary by grouping referenced objects by their exact
 * runtime type. WriteObject then writes the object as an "N 0 obj ... endobj" block,
 * Flate-compressing stream content unless the document turns compression off.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

internal class PdfObject : IComparable<PdfObject>
{
    internal PdfDocument document;
    internal int objectNumber;

    internal string name;

    internal int generation;

    /// <summary>
    /// Holds stream text; WriteObject turns each char into one byte, so characters above 255 keep
    /// only their low eight bits.
    /// </summary>
    internal StringBuilder content;

    /// <summary>
    /// Copied from the document at construction, so a later change to document.Scale doesn't reach
    /// objects already created.
    /// </summary>
    protected double scale;

    internal PdfObject(PdfDocument oDoc, bool setStreamOnNeed)
        : this(oDoc, setStreamOnNeed, null)
    {
    }

    internal PdfObject(PdfDocument oDoc, bool setStreamOnNeed, string type)
    {
        document = oDoc;
        scale = oDoc.Scale;
        // With setStreamOnNeed, both the entry list and the content buffer exist from the start.
        // Otherwise SetEntry creates entries lazily and content stays null, so WriteObject writes
        // a plain dictionary.
        if (setStreamOnNeed)
        {
            entries = new List<PdfEntry>();
            content = new StringBuilder();
        }
        // The number comes from the list size before this object is added, giving 1, 2, 3 and so
        // on in creation order; reading it after Add would make every number one too high.
        objectNumber = oDoc.Objects.Count + 1;
        // A null or empty type adds no /Type entry.
        if (!String.IsNullOrEmpty(type))
        {
            SetEntry("/Type", type);
        }
        oDoc.Objects.Add(this);
    }

    public int CompareTo(PdfObject other)
    {
        // Orders by name using culture-sensitive String.Compare, which puts a null name before any
        // non-null one.
        return String.Compare(name, other.name);
    }

    internal float ScaleValue(double value)
    {
        // Multiplies by the captured scale and rounds to six decimals, with midpoints away from
        // zero, before narrowing to float; e.g. scale 2 and value 1.25 give 2.5.
        return (float)Math.Round(scale * value, 6, MidpointRounding.AwayFromZero);
    }
    internal float RoundValue(double value)
    {
        return (float)Math.Round(value, 6, MidpointRounding.AwayFromZero);
    }

    /// <summary>
    /// Dictionary entries in insertion order; a replaced value keeps its original position.
    /// </summary>
    List<PdfEntry> entries;

    internal int IndexOfEntry(string name)
    {
        if (entries != null)
        {
            // Linear search that returns the first entry whose name matches exactly, or -1 when
            // there is no match or the list was never created.
            for (int iLoop = 0; iLoop < entries.Count; iLoop++)
            {
                if (entries[iLoop].Name == name) return iLoop;
            }
        }
        return -1;
    }

    internal void SetEntry(string name, string value)
    {
        if (entries == null) entries = new List<PdfEntry>();
        // An existing name has its value overwritten where it stands, so repeated calls for one
        // name add no second entry.
        int oIndex = IndexOfEntry(name);
        if (oIndex < 0) entries.Add(new PdfEntry(name, value));
        else entries[oIndex].Value = value;
    }

    internal void SetReference(string name, PdfObject value)
    {
        // Writes a reference as "N 0 R" with the generation fixed at 0; e.g. an object numbered 12
        // gives "12 0 R".
        SetEntry(name, String.Format("{0} 0 R", value.objectNumber));
    }

    internal string GetEntry(string name)
    {
        int index = IndexOfEntry(name);
        // An absent name, including the case where no entries exist yet, gives null.
        if (index < 0) return null;

        return entries[index].Value;
    }

    internal string BuildResources(List<PdfObject> subs, bool hasProcSet)
    {
        // Example: a font named /F1 numbered 5 and an image named /I1 numbered 7, without ProcSet,
        // give "<</Font <</F1 5 0 R>>\n/XObject <</I1 7 0 R>>\n>>".
        StringBuilder builder = new StringBuilder("<<");
        if (hasProcSet) builder.AppendFormat("/ProcSet {0} 0 R\n", document.ProcSet.objectNumber);

        if (subs != null && subs.Count > 0)
        {
            bool first = true;
            foreach (PdfObject item in subs)
            {
                // GetType equality matches only the exact class, so an instance of a subclass
                // lands in no group.
                if (item.GetType() == typeof(PdfFont))
                {
                    if (first)
                    {
                        builder.Append("/Font <<");
                        first = false;
                    }
                    builder.Append(String.Format("{0} {1} 0 R", item.name, item.objectNumber));
                }
            }
            // The group is closed only if a matching object opened it, so groups with no members
            // don't appear.
            if (!first) builder.Append(">>\n");

            first = true;
            foreach (PdfObject item in subs)
            {
                if (item.GetType() == typeof(PdfImage) || item.GetType() == typeof(PdfFormXObject))
                {
                    if (first)
                    {
                        builder.Append("/XObject <<");
                        first = false;
                    }
                    builder.Append(String.Format("{0} {1} 0 R", item.name, item.objectNumber));
                }
            }
            if (!first) builder.Append(">>\n");

            first = true;
            foreach (PdfObject item in subs)
            {
                if (item.GetType() == typeof(PdfPattern))
                {
                    if (first)
                    {
                        builder.Append("/Pattern <<");
                        first = false;
                    }
                    builder.Append(String.Format("{0} {1} 0 R", item.name, item.objectNumber));
                }
            }
            if (!first) builder.Append(">>\n");

            first = true;
            foreach (PdfObject item in subs)
            {
                if (item.GetType() == typeof(AxialShading) || item.GetType() == typeof(RadialShading))
                {
                    if (first)
                    {
                        builder.Append("/Shading <<");
                        first = false;
                    }
                    builder.Append(String.Format("{0} {1} 0 R", item.name, item.objectNumber));
                }
            }
            if (!first) builder.Append(">>\n");
        }


        builder.Append(">>");
        return builder.ToString();
    }

    internal virtual void WriteObject(BinaryWriter bw)
    {
        bw.Write(Encoding.ASCII.GetBytes(String.Format("{0} 0 obj\n", objectNumber)));
        if (content != null && content.Length > 0)
        {
            // Each char is narrowed to one byte by its low eight bits.
            byte[] oStreamCodes = new byte[content.Length];
            for (int iLoop = 0; iLoop < content.Length; iLoop++)
            {
                oStreamCodes[iLoop] = (byte)content[iLoop];
            }
            if (entries != null)
            {
                // Only objects that have a dictionary are compressed; if the compressor returns
                // null, the raw bytes are kept and no /Filter is set.
                if (!document.NoCompression) 
                {
                    ZlibCompressor zip = new ZlibCompressor();
                    byte[] tmp = zip.Compress(oStreamCodes);
                    if (tmp != null) 
                    {
                        oStreamCodes = tmp;
                        SetEntry("/Filter", "/FlateDecode");
                    }
                }
                // /Length is added after compression, so it counts the bytes actually written
                // between stream and endstream.
                entries.Add(new PdfEntry("/Length", oStreamCodes != null ? oStreamCodes.Length.ToString() : "0"));
                WriteDictionary(bw);
                bw.Write(Encoding.ASCII.GetBytes("stream\n"));

                if (oStreamCodes != null) bw.Write(oStreamCodes);

                bw.Write(Encoding.ASCII.GetBytes("\nendstream\n"));
            }
            else
            {
                // Without a dictionary, the content is written raw between obj and endobj and
                // followed by a newline.
                bw.Write(oStreamCodes);
                bw.Write('\n');
            }
        }
        else if (entries != null)
        {
            WriteDictionary(bw);
        }
        else
        {
            // An object with neither content nor entries can't be written.
            throw new ApplicationException("Empty object");
        }

        bw.Write(Encoding.ASCII.GetBytes("endobj\n"));
    }

    internal void WriteDictionary(BinaryWriter bw)
    {
        int oBreakPos = 100;
        StringBuilder builder = new StringBuilder("<<");

        foreach (PdfEntry item in entries)
        {
            // Once the text passes the break position, a newline is added and the next break is
            // set 100 characters later; e.g. at length 105 the newline makes it 106 and the next
            // break 206.
            if (builder.Length > oBreakPos)
            {
                builder.Append('\n');
                oBreakPos = builder.Length + 100;
            }
            // Values that start with a PDF delimiter (name, array, dictionary or string) follow
            // the name directly; other values, such as numbers or references, need a separating
            // space.
            if (item.Value[0] == '/' || item.Value[0] == '[' || item.Value[0] == '<' || item.Value[0] == '(')
            {
                builder.AppendFormat("{0}{1}", item.Name, item.Value);
            }
            else
            {
                builder.AppendFormat("{0} {1}", item.Name, item.Value);
            }
        }
        builder.Append(">>\n");
        bw.Write(Encoding.ASCII.GetBytes(builder.ToString()));
    }
}
