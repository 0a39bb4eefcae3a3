using System;
using System.Drawing;
using System.Drawing.Text;
using System.Runtime.InteropServices;

sealed internal class FontLoader
{
    #region Constructeurs

    public FontLoader()
    {
    }

    #endregion

    private static readonly System.Collections.Generic.List<PrivateFontCollection> s_collections = new System.Collections.Generic.List<PrivateFontCollection>();

    /// <summary>
    /// Loads a font from bytes into a new private collection and returns its first family, or null
    /// on any failure, including empty data.
    /// </summary>
    internal static FontFamily LoadFontFamily(byte[] fontdata)
    {
        nint buffer = 0;
        try
        {
            PrivateFontCollection pfc = new PrivateFontCollection();
            buffer = Marshal.AllocCoTaskMem(fontdata.Length);
            Marshal.Copy(fontdata, 0, buffer, fontdata.Length);
            pfc.AddMemoryFont(buffer, fontdata.Length);
            // The memory stays allocated and the collection is kept for as long as the returned
            // family may be used; the memory is freed only on failure.
            FontFamily family = pfc.Families[0];
            lock (s_collections)
            {
                s_collections.Add(pfc);
            }
            return family;
        }
        catch
        {
            if (buffer != 0)
            {
                Marshal.FreeCoTaskMem(buffer);
            }
            return null;
        }
    }
}
