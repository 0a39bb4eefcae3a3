using System;

/// <summary>Entry nodes for Names Tree of PDF, eg Javascript</summary>
internal sealed class PdfEntry
{
    /// <summary>Constructor</summary>
    /// <param name="key">String type key written as /Javascript /EmbededFiles etc.</param>
    /// <param name="val">Type of reference string reference pr example "93 0 R"</param>
    internal PdfEntry(string key, string val)
    {
        // A null key throws NullReferenceException and an empty key throws
        // IndexOutOfRangeException before this check. val is not checked.
        if (key[0] != '/')
        {
            throw new System.ApplicationException("Dictionary key must start with /");
        }
        this.Name = key;
        this.Value = val;
    }

    /// <summary>Nodes of the tree key in a string type such as /Javascript /EmbededFiles etc.</summary>
    internal string Name;

    /// <summary>Reference node type string as "93 0 R"</summary>
    internal string Value;
}
