using System.IO;
using System.Text;

/// <summary>A StringWriter that reports the encoding it is given, so the XML declaration names it.</summary>
internal sealed class XmlStringWriter : StringWriter
{
    private readonly Encoding encoding;

    internal XmlStringWriter(StringBuilder builder, Encoding encoding) : base(builder)
    {
        this.encoding = encoding;
    }

    public override Encoding Encoding
    {
        get { return this.encoding; }
    }
}
