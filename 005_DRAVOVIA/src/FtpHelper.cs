using System;
using System.IO;
using System.Net;

/// <summary>Downloads a file of the update server (FTP or HTTP) into a memory stream.</summary>
internal static class FtpHelper
{
    /// <summary>True when the whole file was read into the stream, which is left at position 0.</summary>
    internal static bool DownloadToStream(string url, string user, string password, ref MemoryStream stream)
    {
        Log.TraceEntry("FtpHelper.DownloadToStream");
        try
        {
            WebRequest request = WebRequest.Create(url);
            if (!string.IsNullOrEmpty(user))
            {
                request.Credentials = new NetworkCredential(user, password);
            }
            if (request is FtpWebRequest)
            {
                request.Method = WebRequestMethods.Ftp.DownloadFile;
            }
            using (WebResponse response = request.GetResponse())
            using (Stream input = response.GetResponseStream())
            {
                stream.SetLength(0);
                input.CopyTo(stream);
            }
            stream.Position = 0;
            return true;
        }
        catch (Exception ex)
        {
            Log.LogInfo("Download " + url + " => " + ex.Message);
            return false;
        }
    }
}
