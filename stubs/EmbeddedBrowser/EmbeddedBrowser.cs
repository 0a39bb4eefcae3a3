// Stand-in for the embedded Internet Explorer browser control of 005_DRAVOVIA (FrmWeb): a plain
// WinForms WebBrowser with the proxy settings and NavigateTo the form calls, and the OLE object
// the form hands its client site to. Mono's WebBrowser has no engine, so pages are not drawn here.
using System;
using System.Windows.Forms;

namespace DRAVOVIA.Assistant
{
    public class EmbeddedBrowser : WebBrowser, IOleObject
    {
        private readonly ProxySettings proxySettings = new ProxySettings();
        private IOleClientSite clientSite;

        /// <summary>The proxy the browser's requests go through.</summary>
        public ProxySettings GetProxySettings()
        {
            return this.proxySettings;
        }

        public void NavigateTo(string url)
        {
            this.Navigate(url);
        }

        /// <summary>The OLE object of the browser: the control itself.</summary>
        public new object ActiveXInstance
        {
            get { return this; }
        }

        public void SetClientSite(IOleClientSite pClientSite)
        {
            this.clientSite = pClientSite;
        }

        public IOleClientSite GetClientSite()
        {
            return this.clientSite;
        }
    }

    public class ProxySettings
    {
        public string Proxy { get; private set; }
        public string ProxyUser { get; private set; }
        public string ProxyPassword { get; private set; }

        public void SetProxy(string proxy)
        {
            this.Proxy = proxy;
        }

        public void SetProxyUser(string user)
        {
            this.ProxyUser = user;
        }

        public void SetProxyPassword(string password)
        {
            this.ProxyPassword = password;
        }
    }
}
