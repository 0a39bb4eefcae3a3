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

    /// <summary>
    /// Loads a font from bytes into a new private collection and returns its first family, or null
    /// on any failure, including empty data.
    /// </summary>
    internal static FontFamily LoadFontFamily(byte[] fontdata)
    {
        try
        {
            PrivateFontCollection pfc = new PrivateFontCollection();
            nint buffer = Marshal.AllocCoTaskMem(fontdata.Length);
            Marshal.Copy(fontdata, 0, buffer, fontdata.Length);
            pfc.AddMemoryFont(buffer, fontdata.Length);
            // The memory is freed right after AddMemoryFont. The collection is neither kept nor
            // disposed by this method.
            Marshal.FreeCoTaskMem(buffer);
            return pfc.Families[0];
        }
        catch
        {
            return null;
        }
    }
}
