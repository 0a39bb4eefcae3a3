namespace DRAVOVIA.Assistant
{
    /// <summary>The software the assistant works for; the lower-case names are the values of the -SW switch.</summary>
    public enum EnuSoft
    {
        None,
        Logon,
        EasyPlug,
        Icom,
        logon = Logon,
        icom = Icom,
        byconfig = None
    }

    /// <summary>The b2bOptic message kinds ValidateXmlText checks against their schemas.</summary>
    public enum EnuXml
    {
        B2bOptic,
        B2bOpticInfo,
        B2bOpticRequest,
        b2bOpticConsultTopoV110,
        b2bOpticConsultV110,
        b2bOpticLenientV151,
        b2bOpticLensDescriptionV130
    }

    /// <summary>What the OMA argument of IncompleteOma holds: the OMA text itself or a file path.</summary>
    public enum EnuOmaType
    {
        OmaString,
        PathOmaFile
    }
}
