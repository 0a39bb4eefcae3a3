using System;
using System.IO;

/// <summary>Build date of an assembly, taken from its file's last write time.</summary>
internal static class BuildInfo
{
    internal static DateTime GetBuildDateAndTime(string path)
    {
        return File.GetLastWriteTime(path);
    }

    internal static DateTime GetBuildDate(string path)
    {
        return GetBuildDateAndTime(path).Date;
    }
}
