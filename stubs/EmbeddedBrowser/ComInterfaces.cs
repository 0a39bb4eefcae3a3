// Stand-in for the Internet Explorer COM interfaces 005_DRAVOVIA's FrmWeb implements or calls
// (IAuthenticate, IOleClientSite, IOleObject and the service provider the browser queries), as
// plain interfaces with the members the form uses.
using System;

namespace DRAVOVIA.Assistant
{
    public interface IAuthenticate
    {
        int Authenticate(ref IntPtr phwnd, ref IntPtr pszUsername, ref IntPtr pszPassword);
    }

    public interface IOleClientSite
    {
        void SaveObject();
        void GetMoniker(uint dwAssign, uint dwWhichMoniker, object ppmk);
        void GetContainer(object ppContainer);
        void ShowObject();
        void OnShowWindow(bool fShow);
        void RequestNewObjectLayout();
    }

    public interface IOleObject
    {
        void SetClientSite(IOleClientSite pClientSite);
        IOleClientSite GetClientSite();
    }

    public interface IServiceProvider
    {
        int QueryService(ref Guid guidService, ref Guid riid, out IntPtr ppvObject);
    }
}
