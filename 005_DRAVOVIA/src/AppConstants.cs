using System;
using System.Drawing;
using System.Resources;

/// <summary>
/// Constants of the assistant. The plainly named members read ordinary resources (AppResources);
/// pr, py, pq, ps and pt are values the original program keeps hidden, and they are not part of
/// these sources.
/// </summary>
internal static class AppConstants
{
    private const string HiddenValue = "This hidden value of the assistant is not part of these sources.";

    private static readonly ResourceManager resources = new ResourceManager("DRAVOVIA.Assistant.AppResources", typeof(AppConstants).Assembly);

    /// <summary>Hidden: source column of the product code mapping.</summary>
    internal static string pr()
    {
        throw new NotSupportedException(HiddenValue);
    }

    /// <summary>Hidden: target column of the product code mapping.</summary>
    internal static string py()
    {
        throw new NotSupportedException(HiddenValue);
    }

    /// <summary>Hidden: page template of the order document.</summary>
    internal static string pq()
    {
        throw new NotSupportedException(HiddenValue);
    }

    /// <summary>Hidden: first key of the settings and update payloads.</summary>
    internal static string ps()
    {
        throw new NotSupportedException(HiddenValue);
    }

    /// <summary>Hidden: second key of the settings and update payloads.</summary>
    internal static string pt()
    {
        throw new NotSupportedException(HiddenValue);
    }

    /// <summary>Help page (RTF) listing the command line switches.</summary>
    internal static string GetHelpRtf()
    {
        return resources.GetString("HelpRtf");
    }

    /// <summary>Order document template; "&amp;&amp;xpath&amp;&amp;" tokens are filled from the order.</summary>
    internal static string GetResolution()
    {
        return resources.GetString("Resolution");
    }

    /// <summary>Description of the ordering sites, as DataSet XML.</summary>
    internal static string GetSiteXml()
    {
        return resources.GetString("SiteXml");
    }

    internal static Image GetBackgroundImage()
    {
        return (Image)resources.GetObject("BackgroundImage");
    }

    internal static Image GetAssistantImage()
    {
        return (Image)resources.GetObject("AssistantImage");
    }
}
