using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

/// <summary>
/// Codec of the assistant's settings, update payloads and order data. blz, blw, bly and
/// DecryptString are the program's hidden encryption, which is not part of these sources; ComputeMd5 and
/// HasMd5 are the MD5 checks of the downloaded files.
/// </summary>
internal static class PayloadCodec
{
    private const string HiddenCodec = "The hidden encryption of the assistant is not part of these sources.";

    /// <summary>Hidden: decrypts a text.</summary>
    internal static string blz(string value, string key, string vector)
    {
        throw new NotSupportedException(HiddenCodec);
    }

    /// <summary>Hidden: encrypts a text.</summary>
    internal static string blw(string value, string key, string vector)
    {
        throw new NotSupportedException(HiddenCodec);
    }

    /// <summary>Hidden: decrypts a downloaded payload.</summary>
    internal static MemoryStream bly(MemoryStream stream, string key, string vector)
    {
        throw new NotSupportedException(HiddenCodec);
    }

    /// <summary>Hidden: decrypts a text with the built-in key.</summary>
    internal static string DecryptString(string value)
    {
        throw new NotSupportedException(HiddenCodec);
    }

    /// <summary>MD5 of the whole stream as lower-case hex; the position is left unchanged.</summary>
    internal static string ComputeMd5(MemoryStream stream)
    {
        using (MD5 md5 = MD5.Create())
        {
            byte[] hash = md5.ComputeHash(stream.ToArray());
            StringBuilder text = new StringBuilder();
            foreach (byte value in hash)
            {
                text.Append(value.ToString("x2"));
            }
            return text.ToString();
        }
    }

    /// <summary>True when the stream's MD5 is the expected one (case ignored).</summary>
    internal static bool HasMd5(MemoryStream stream, string expectedMd5)
    {
        return string.Equals(ComputeMd5(stream), (expectedMd5 ?? string.Empty).Trim(), StringComparison.OrdinalIgnoreCase);
    }
}
