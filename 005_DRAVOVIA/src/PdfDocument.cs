using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.IO.Compression;

/// <summary>
/// The PDF document the object fragments (PdfObject, PdfPattern, RadialShading) are written into:
/// the object list, the scale from drawing units to PDF points and the resource names.
/// </summary>
internal sealed class PdfDocument
{
    private readonly Dictionary<char, int> nameCounters = new Dictionary<char, int>();

    internal PdfDocument(double scale)
    {
        this.Scale = scale;
        this.Objects = new List<PdfObject>();
        this.ProcSet = new PdfObject(this, false);
        this.ProcSet.content = new System.Text.StringBuilder("[/PDF /Text /ImageB /ImageC]");
    }

    internal double Scale { get; private set; }

    internal List<PdfObject> Objects { get; private set; }

    internal PdfObject ProcSet { get; private set; }

    internal bool NoCompression { get; set; }

    /// <summary>Next resource name for a prefix, e.g. 'R' gives /R1, /R2 ...</summary>
    internal string GetNextName(char prefix)
    {
        int count;
        this.nameCounters.TryGetValue(prefix, out count);
        count++;
        this.nameCounters[prefix] = count;
        return "/" + prefix + count;
    }

    /// <summary>Identifier of a content stream, e.g. 'T' gives T1, T2 ...</summary>
    internal string CreateID(char prefix)
    {
        return this.GetNextName(prefix).Substring(1);
    }
}

/// <summary>An object with a content stream of drawing operators.</summary>
internal class PdfGraphics : PdfObject
{
    protected string patternStream;

    internal PdfGraphics(PdfDocument document, string type) : base(document, true, type)
    {
        this.name = document.GetNextName('P');
    }

    internal void SetDictionaryEntry(string key, string value)
    {
        this.SetEntry(key, value);
    }

    internal string FormatLength(double value)
    {
        return this.ScaleValue(value).ToString(InvariantNumberFormat.NumberFormat);
    }

    internal string FormatScale(double value)
    {
        return this.RoundValue(value).ToString(InvariantNumberFormat.NumberFormat);
    }

    internal void SaveState()
    {
        this.content.Append("q\n");
    }

    internal void RestoreState()
    {
        this.content.Append("Q\n");
    }

    internal void SetLineWidth(double width)
    {
        this.content.AppendFormat("{0} w\n", this.FormatLength(width));
    }

    internal void SetStrokeColor(Color color)
    {
        this.content.AppendFormat("{0} {1} {2} RG\n", this.FormatScale(color.R / 255.0), this.FormatScale(color.G / 255.0), this.FormatScale(color.B / 255.0));
    }

    internal void SetFillColor(Color color)
    {
        this.content.AppendFormat("{0} {1} {2} rg\n", this.FormatScale(color.R / 255.0), this.FormatScale(color.G / 255.0), this.FormatScale(color.B / 255.0));
    }

    /// <summary>Fills and strokes a shape in the box (x, y, width, height).</summary>
    internal void DrawShape(double x, double y, double width, double height, ShapeKind kind)
    {
        switch (kind)
        {
            case ShapeKind.Rectangle:
                this.content.AppendFormat("{0} {1} {2} {3} re B\n", this.FormatLength(x), this.FormatLength(y), this.FormatLength(width), this.FormatLength(height));
                break;
            case ShapeKind.ZoneCourbee:
                // A rounded zone: an ellipse inscribed in the box, drawn as four Bezier quadrants.
                double rx = width / 2.0, ry = height / 2.0, cx = x + rx, cy = y + ry;
                BezierSegment[] parts = new BezierSegment[]
                {
                    BezierSegment.ScaledQuadrantFirst(cx, cy, rx, ry), BezierSegment.ScaledQuadrantSecond(cx, cy, rx, ry),
                    BezierSegment.ScaledQuadrantThird(cx, cy, rx, ry), BezierSegment.ScaledQuadrantFourth(cx, cy, rx, ry)
                };
                this.content.AppendFormat("{0} {1} m\n", this.FormatLength(parts[0].start.X), this.FormatLength(parts[0].start.Y));
                foreach (BezierSegment part in parts)
                {
                    this.content.AppendFormat("{0} {1} {2} {3} {4} {5} c\n", this.FormatLength(part.control1.X), this.FormatLength(part.control1.Y), this.FormatLength(part.control2.X), this.FormatLength(part.control2.Y), this.FormatLength(part.end.X), this.FormatLength(part.end.Y));
                }
                this.content.Append("b\n");
                break;
        }
    }
}

internal sealed class PdfFont : PdfObject
{
    internal PdfFont(PdfDocument document) : base(document, false, "/Font")
    {
        this.name = document.GetNextName('F');
    }
}

internal sealed class PdfImage : PdfObject
{
    internal PdfImage(PdfDocument document) : base(document, true, "/XObject")
    {
        this.name = document.GetNextName('I');
    }
}

internal sealed class PdfFormXObject : PdfObject
{
    internal PdfFormXObject(PdfDocument document) : base(document, true, "/XObject")
    {
        this.name = document.GetNextName('X');
    }
}

internal sealed class AxialShading : PdfObject
{
    internal AxialShading(PdfDocument document) : base(document, false)
    {
        this.name = document.GetNextName('A');
        this.SetEntry("/ShadingType", "2");
    }
}

/// <summary>A type 0 (sampled) function giving the colours of a shading.</summary>
internal sealed class SampledShadingFunction : PdfObject
{
    internal SampledShadingFunction(PdfDocument document) : base(document, true)
    {
        this.SetEntry("/FunctionType", "0");
    }
}

/// <summary>PDF TilingType values of a tiling pattern.</summary>
internal enum TilingType
{
    ConstantSpacing = 1,
    NoDistortion = 2,
    FasterTiling = 3
}

internal enum ShapeKind
{
    Rectangle,
    ZoneCourbee
}

/// <summary>zlib (RFC 1950) compression of a stream, as /FlateDecode expects.</summary>
internal sealed class ZlibCompressor
{
    internal byte[] Compress(byte[] data)
    {
        using (MemoryStream output = new MemoryStream())
        {
            output.WriteByte(0x78);
            output.WriteByte(0x9C);
            using (DeflateStream deflate = new DeflateStream(output, CompressionMode.Compress, true))
            {
                deflate.Write(data, 0, data.Length);
            }
            uint a = 1, b = 0;
            foreach (byte value in data)
            {
                a = (a + value) % 65521;
                b = (b + a) % 65521;
            }
            uint adler = (b << 16) | a;
            output.WriteByte((byte)(adler >> 24));
            output.WriteByte((byte)(adler >> 16));
            output.WriteByte((byte)(adler >> 8));
            output.WriteByte((byte)adler);
            return output.ToArray();
        }
    }
}

internal sealed class Point2D
{
    internal Point2D(double x, double y)
    {
        this.X = x;
        this.Y = y;
    }

    /// <summary>The point at a distance and angle (radians) from an origin.</summary>
    internal Point2D(Point2D origin, double length, double angle)
    {
        this.X = origin.X + length * Math.Cos(angle);
        this.Y = origin.Y + length * Math.Sin(angle);
    }

    internal double X;

    internal double Y;
}

/// <summary>Length and direction of the chord between two points.</summary>
internal sealed class SegmentMetrics
{
    private readonly Point2D from;
    private readonly Point2D to;

    internal SegmentMetrics(Point2D from, Point2D to)
    {
        this.from = from;
        this.to = to;
    }

    internal double GetLength()
    {
        return Math.Sqrt(Math.Pow(this.to.X - this.from.X, 2) + Math.Pow(this.to.Y - this.from.Y, 2));
    }

    /// <summary>Angle of the chord in radians.</summary>
    internal double GetAngle()
    {
        return Math.Atan2(this.to.Y - this.from.Y, this.to.X - this.from.X);
    }
}
