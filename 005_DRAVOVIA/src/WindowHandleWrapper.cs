/*
 * Presents a raw native window handle through IWin32Window, returning it unchanged from the
 * explicitly implemented Handle property.
 */
using System;
using System.Windows.Forms;


sealed internal class WindowHandleWrapper : IWin32Window
{
    nint iWindowHandle;
    public WindowHandleWrapper(nint WindowsHandle)
    {
        iWindowHandle = WindowsHandle;
    }
    #region IWin32Window Members

    nint IWin32Window.Handle
    {
        get { return iWindowHandle; }
    }

    #endregion
}
