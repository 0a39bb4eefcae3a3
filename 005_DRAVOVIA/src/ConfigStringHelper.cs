using System;

/// <summary>
/// Reads and writes the "KEY=value" lines of an OMA record (lines ended by CR LF). A value that
/// holds a right and a left part separates them with ';'.
/// </summary>
internal static class ConfigStringHelper
{
    /// <summary>
    /// Value of the line KEY=... as a string (empty when the key is missing) or, for string[], its
    /// ';'-separated parts (two empty parts, right and left, when the key is missing).
    /// </summary>
    internal static T GetValue<T>(string key, string oma)
    {
        string value = ReadValue(key, oma);
        if (typeof(T) == typeof(string[]))
        {
            object parts = value == null ? new string[] { string.Empty, string.Empty } : value.Split(';');
            return (T)parts;
        }
        return (T)(object)(value ?? string.Empty);
    }

    /// <summary>Replaces the value of the line KEY=..., when the record holds that key.</summary>
    internal static void ReplaceValue(ref string oma, string key, string value)
    {
        int start = FindLine(key, oma);
        if (start >= 0)
        {
            oma = ReplaceLine(oma, start, key, value);
        }
    }

    /// <summary>Sets the line KEY=value: replaced when the key is there, else appended.</summary>
    internal static void SetValue(ref string oma, string key, string value)
    {
        if (oma == null)
        {
            oma = string.Empty;
        }
        int start = FindLine(key, oma);
        if (start >= 0)
        {
            oma = ReplaceLine(oma, start, key, value);
        }
        else
        {
            if (oma.Length > 0 && !oma.EndsWith("\n"))
            {
                oma += "\r\n";
            }
            oma = oma + key + "=" + value + "\r\n";
        }
    }

    private static string ReadValue(string key, string oma)
    {
        int start = FindLine(key, oma);
        if (start < 0)
        {
            return null;
        }
        start += key.Length + 1;
        int end = LineEnd(oma, start);
        return oma.Substring(start, end - start);
    }

    /// <summary>Position of the line that starts with KEY=, or -1.</summary>
    internal static int FindLine(string key, string oma)
    {
        if (string.IsNullOrEmpty(oma))
        {
            return -1;
        }
        string token = key + "=";
        int position = 0;
        while (position < oma.Length)
        {
            if (string.CompareOrdinal(oma, position, token, 0, token.Length) == 0)
            {
                return position;
            }
            int next = oma.IndexOf('\n', position);
            if (next < 0)
            {
                break;
            }
            position = next + 1;
        }
        return -1;
    }

    private static int LineEnd(string oma, int start)
    {
        int end = oma.IndexOf('\n', start);
        if (end < 0)
        {
            end = oma.Length;
        }
        if (end > start && oma[end - 1] == '\r')
        {
            end--;
        }
        return end;
    }

    private static string ReplaceLine(string oma, int start, string key, string value)
    {
        int end = LineEnd(oma, start + key.Length + 1);
        return oma.Substring(0, start) + key + "=" + value + oma.Substring(end);
    }
}
