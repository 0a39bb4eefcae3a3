sealed partial class ConfigForm
{
    /// <summary>The settings page the dialog opens on; Logon.Config(n) passes n.</summary>
    internal enum StartPage
    {
        All = 0,
        Software = 1,
        SoftwareOnly = 2,
        Proxy = 3,
        Logon = 4,
        LogonWebService = 5,
        Update = 6,
        Trace = 7,
        Special = 8
    }
}
