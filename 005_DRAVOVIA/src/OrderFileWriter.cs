/*
 * Writes an optical order, its information document and rendered HTML and PDF documents into one
 * output folder, but only when saving is enabled. Settings come from one of the constructors or
 * from the Get/Set pairs, and SetFilePath splits the path into the base name and extension that
 * fixed-name mode reuses. Each write method branches on _bCheckSaveResult: true names files after
 * that base name, false names them after an order identifier taken from the data. Names are joined
 * to the output folder by plain concatenation, so the folder string must end with a directory
 * separator. WriteAllOrderOutputs writes the documents first and then the information file.
 */
using System;
using System.IO;
using DRAVOVIA.Assistant;
using DRAVOVIA.Logon.Data;

sealed internal class OrderFileWriter
{
    #region Constructeurs

    /// <summary>
    /// Default settings: saving off, fixed-name mode on, no path or folder, and no information
    /// display.
    /// </summary>
    internal OrderFileWriter()
    {
        _bCheckSaveResult = true;
        _bSave = false;
        _Path = string.Empty;
        _Directory = string.Empty;
        _bShowInformation = false;
        _ResultInformationType = string.Empty;
    }

    /// <summary>
    /// No path is given here, so _FileName and _Extension stay empty, and in fixed-name mode files
    /// are named by their suffix alone, for example "-b2bOptic".
    /// </summary>
    internal OrderFileWriter(bool TmpbSave, bool TmpbCheckResult, string TmpDirectory, bool TmpbCheckSaveRawXML)
    {
        _bCheckSaveRawXML = TmpbCheckSaveRawXML;
        _bCheckSaveResult = TmpbCheckResult;
        _bSave = TmpbSave;
        _Path = string.Empty;
        _Directory = TmpDirectory;
        _bShowInformation = false;
        _ResultInformationType = string.Empty;
    }

    internal OrderFileWriter(bool TmpbSave, bool TmpbCheckResult, string TmpDirectory)
    {
        _bCheckSaveRawXML = false;
        _bCheckSaveResult = TmpbCheckResult;
        _bSave = TmpbSave;
        _Path = string.Empty;
        _Directory = TmpDirectory;
        _bShowInformation = false;
        _ResultInformationType = string.Empty;
    }

    internal OrderFileWriter(bool TmpbSave, bool TmpbCheckResult, string TmpPath, string TmpDirectory)
    {
        _bCheckSaveRawXML = false;
        _bCheckSaveResult = TmpbCheckResult;
        _bSave = TmpbSave;
        // UpdatePath also fills _FileName and _Extension, which the fixed-name branches need.
        UpdatePath(TmpPath);
        _Directory = TmpDirectory;
        _bShowInformation = false;
        _ResultInformationType = string.Empty;
    }

    internal OrderFileWriter(bool TmpbSave, bool TmpbCheckResult, string TmpPath, string TmpDirectory, bool TmpbCheckSaveRawXML)
    {
        _bCheckSaveRawXML = TmpbCheckSaveRawXML;
        _bCheckSaveResult = TmpbCheckResult;
        _bSave = TmpbSave;
        UpdatePath(TmpPath);
        _Directory = TmpDirectory;
        _bShowInformation = false;
        _ResultInformationType = string.Empty;
    }

    internal OrderFileWriter(bool TmpbSave, bool TmpbCheckResult, string TmpPath, string TmpDirectory, bool TmpbShowInformation, string TmpResultInformationType)
    {
        _bCheckSaveRawXML = false;
        _bCheckSaveResult = TmpbCheckResult;
        _bSave = TmpbSave;
        UpdatePath(TmpPath);
        _Directory = TmpDirectory;
        _bShowInformation = TmpbShowInformation;
        // The value is upper-cased so that the Contains("R") test in WriteOrderInfo also matches a
        // lower-case "r".
        _ResultInformationType = TmpResultInformationType.ToUpper();
    }

    internal OrderFileWriter(bool TmpbSave, bool TmpbCheckResult, string TmpPath, string TmpDirectory, bool TmpbCheckSaveRawXML, bool TmpbShowInformation, string TmpResultInformationType)
    {
        _bCheckSaveRawXML = TmpbCheckSaveRawXML;
        _bCheckSaveResult = TmpbCheckResult;
        _bSave = TmpbSave;
        UpdatePath(TmpPath);
        _Directory = TmpDirectory;
        _bShowInformation = TmpbShowInformation;
        _ResultInformationType = TmpResultInformationType.ToUpper();
    }
    #endregion

    #region Props

    internal bool GetEnabled()
    {
        return _bSave;
    }

    internal void SetEnabled(bool value)
    {
        _bSave = value;
    }

    internal bool GetCompact()
    {
        return _bCheckSaveRawXML;
    }

    internal void SetCompact(bool value)
    {
        _bCheckSaveRawXML = value;
    }

    /// <summary>
    /// Fixed-name mode: true names files after the base name from SetFilePath, false names them
    /// after the order identifier.
    /// </summary>
    internal bool GetUseFixedNames()
    {
        return _bCheckSaveResult;
    }

    internal void SetUseFixedNames(bool value)
    {
        _bCheckSaveResult = value;
    }

    internal bool GetShowDialog()
    {
        return _bShowInformation;
    }

    internal void SetShowDialog(bool value)
    {
        _bShowInformation = value;
    }

    internal string GetFilePath()
    {
        return _Path;
    }

    /// <summary>
    /// Goes through UpdatePath so the base name and extension stay in step with the path.
    /// </summary>
    internal void SetFilePath(string value)
    {
        UpdatePath(value);
    }

    internal string GetOutputFolder()
    {
        return _Directory;
    }

    internal void SetOutputFolder(string value)
    {
        _Directory = value;
    }

    internal string GetEyeSide()
    {
        return _ResultInformationType;
    }

    internal void SetEyeSide(string value)
    {
        // Upper-cased for the same reason as in the constructors; a null value throws from
        // ToUpper.
        _ResultInformationType = value.ToUpper();
    }

    #endregion

    #region Méthode internal

    /// <summary>
    /// Writes the order XML and, when OpticHelper.ExtractTracerText returns non-empty text, a .frm
    /// file beside it; nothing is written when saving is off or the order is null.
    /// </summary>
    internal void WriteOrderFiles(b2bOptic objOb2bOptic)
    {
        if (_bSave)
        {
            FrmShowInformation.ShowStatus("Écriture du fichier de commande.");
            if (objOb2bOptic != null)
            {

                string strFormated = OpticHelper.ExtractTracerText(objOb2bOptic);

                if (_bCheckSaveResult)
                {
                    // Example: path D:\out\cmd.xml and folder C:\data\ give
                    // C:\data\cmd-b2bOptic.xml.
                    XmlSerializationHelper.SaveToFile<b2bOptic>(objOb2bOptic, _Directory + _FileName + "-b2bOptic" + _Extension);

                    if (strFormated.Length != 0)
                    {
                        // The false argument makes the .frm file be overwritten rather than
                        // appended to.
                        StreamWriter sr = new StreamWriter(_Directory + _FileName + "-Form.frm", false);
                        try
                        {
                            sr.Write(strFormated);
                            sr.Flush();
                            sr.Close();
                        }
                        finally
                        {
                            sr.Dispose();
                        }


                    }
                }
                else
                {
                    string strIdentity = string.Empty; ;
                    if (objOb2bOptic != null)
                    {
                        if (objOb2bOptic.header != null)
                        {
                            // The portal order id is used first; with no header, or an id that is
                            // empty after trimming, the reference number is used only when the
                            // order has exactly one item.
                            strIdentity = objOb2bOptic.header.portalOrderId.Trim();
                        }

                        if (string.IsNullOrEmpty(strIdentity))
                        {

                            if (objOb2bOptic.items.Length.Equals(1))
                            {
                                strIdentity = objOb2bOptic.items[0].referenceNo.Trim();
                            }

                        }

                    }

                    // If no identifier was found, the name stays empty and the file is saved as
                    // just "-b2bOptic.xml" in the folder.
                    strIdentity = ToFileName(strIdentity);

                    // This branch always uses .xml, whatever extension the configured path has.
                    XmlSerializationHelper.SaveToFile<b2bOptic>(objOb2bOptic, _Directory + strIdentity + "-b2bOptic.xml");

                    if (strFormated.Length != 0)
                    {
                        StreamWriter sr = new StreamWriter(_Directory + strIdentity + "-Form.frm", false);
                        try
                        {
                            sr.Write(strFormated);
                            sr.Flush();
                            sr.Close();
                        }
                        finally
                        {
                            sr.Dispose();
                        }
                    }

                }

            }
        }
    }

    /// <summary>
    /// Saves the information document when saving is enabled, and then, whether or not it saved,
    /// shows the document when display is enabled.
    /// </summary>
    internal void WriteOrderInfo(b2bOpticInfo objOb2bOpticInfo)
    {
        if (_bSave)
        {

            FrmShowInformation.ShowStatus("Écriture du fichier d'informations.");

            if (_bCheckSaveResult)
            {

                XmlSerializationHelper.SaveToFile<b2bOpticInfo>(objOb2bOpticInfo, _Directory + _FileName + "-b2bOpticInfo" + _Extension);

            }
            else
            {
                string strIdentity = string.Empty;
                // With a null information object nothing is written in this mode, but the display
                // step below still runs.
                if (objOb2bOpticInfo != null)
                {

                    if (objOb2bOpticInfo.items.Length.Equals(1))
                    {
                        // Scans the choice elements of the single item; if confirmedOrderId
                        // appears more than once, the last match wins.
                        for (int i = 0; i < objOb2bOpticInfo.items[0].ItemsElementName.Length; i++)
                        {
                            if (objOb2bOpticInfo.items[0].ItemsElementName[i].Equals(ItemsChoiceType2.confirmedOrderId))
                            {
                                strIdentity = objOb2bOpticInfo.items[0].Items[i].ToString();
                            }
                        }

                        if (string.IsNullOrEmpty(strIdentity))
                        {
                            // Used as the fallback when no confirmed order id was present or its
                            // text was empty.
                            strIdentity = objOb2bOpticInfo.items[0].referenceNo.Trim();
                        }

                    }

                    strIdentity = ToFileName(strIdentity);

                    XmlSerializationHelper.SaveToFile<b2bOpticInfo>(objOb2bOpticInfo, _Directory + strIdentity + "-b2bOpticInfo.xml");

                }
            }

        }

        if (_bShowInformation)
        {
            // The second argument is true when the eye-side text contains "R", as with "R" or
            // "RL"; the folder is passed only when files were saved there, and an empty string
            // otherwise.
            FrmShowInformation.ShowOpticInfo(objOb2bOpticInfo, _ResultInformationType.Contains("R"), _bSave ? _Directory : string.Empty);
        }
    }

    /// <summary>
    /// Each step checks _bSave itself, so the information display can still appear when saving is
    /// off.
    /// </summary>
    internal void WriteAllOrderOutputs(b2bOpticWrapper objOb2bOpticWrapper)
    {
        WriteOrderDocuments(objOb2bOpticWrapper);
        WriteOrderInfo(objOb2bOpticWrapper.b2bOpticInfo);
    }

    /// <summary>
    /// Splits the path once so every write can reuse it: D:\out\cmd.xml gives "cmd" and ".xml", and
    /// a path without an extension gives an empty _Extension.
    /// </summary>
    private void UpdatePath(string value)
    {
        _Path = value;
        _FileName = System.IO.Path.GetFileNameWithoutExtension(value);
        _Extension = System.IO.Path.GetExtension(value);
    }

    /// <summary>
    /// Replaces each character the platform forbids in file names with an underscore, so "A/12"
    /// becomes "A_12"; null or empty input is returned unchanged.
    /// </summary>
    private static string ToFileName(string value)
    {
        if (string.IsNullOrEmpty(value))
            return value;
        foreach (char c in System.IO.Path.GetInvalidFileNameChars())
        {
            value = value.Replace(c, '_');
        }
        return value;
    }

    /// <summary>
    /// Writes the order XML, an HTML page from OpticHelper.ApplyXPathPlaceholders, a PDF decoded
    /// from the base64 text of OpticHelper.RenderDocumentToPdf, and the lens names, all under the
    /// same base name.
    /// </summary>
    private void WriteOrderDocuments(b2bOpticWrapper objOb2bOpticWrapper)
    {
        if (_bSave)
        {

            FrmShowInformation.ShowStatus("Écriture des fichiers.");

            if (_bCheckSaveResult)
            {

                XmlSerializationHelper.SaveToFile<b2bOptic>(objOb2bOpticWrapper.b2bOptic, _Directory + _FileName + "-b2bOptic" + _Extension);

                string strDefautHtml = OpticHelper.ApplyXPathPlaceholders(objOb2bOpticWrapper, AppConstants.GetResolution());

                StreamWriter sr = new StreamWriter(_Directory + _FileName + ".html");

                try
                {
                    sr.Write(strDefautHtml);
                    sr.Flush();
                    sr.Close();
                }
                finally
                {
                    sr.Dispose();
                }

                // FileMode.Create truncates an existing PDF, and FileShare.None keeps other
                // openers out until the stream is disposed.
                FileStream fs = new FileStream(_Directory + _FileName + ".pdf", FileMode.Create, FileAccess.Write, FileShare.None);
                try
                {
                    // The renderer returns base64 text, and decoding it gives the raw PDF bytes
                    // that are written as they are; malformed text throws FormatException after
                    // the file has already been created empty.
                    byte[] decoded = Convert.FromBase64String(OpticHelper.RenderDocumentToPdf(objOb2bOpticWrapper, AppConstants.GetResolution()));

                    fs.Write(decoded, 0, decoded.Length);
                    fs.Flush();

                    fs.Close();
                }
                finally
                {
                    fs.Dispose();
                }

                // Lens names are optional; without them only the XML, HTML and PDF are written in
                // this mode.
                if (objOb2bOpticWrapper.b2bOpticLensDescription != null)
                {
                    XmlSerializationHelper.SaveToFile<LensNames[]>(objOb2bOpticWrapper.b2bOpticLensDescription, _Directory + _FileName + "-b2bOpticLensDescription" + _Extension);
                }
            }
            else
            {
                string strIdentity = string.Empty;
                if (objOb2bOpticWrapper != null)
                {
                    // The identifier is chosen the same way as in WriteOrderFiles: the portal
                    // order id first, then the reference number of a single item.
                    if (objOb2bOpticWrapper.b2bOptic.header != null)
                    {
                        strIdentity = objOb2bOpticWrapper.b2bOptic.header.portalOrderId.Trim();
                    }

                    if (string.IsNullOrEmpty(strIdentity))
                    {

                        if (objOb2bOpticWrapper.b2bOptic.items.Length.Equals(1))
                        {
                            strIdentity = objOb2bOpticWrapper.b2bOptic.items[0].referenceNo.Trim();
                        }

                    }

                }

                strIdentity = ToFileName(strIdentity);

                XmlSerializationHelper.SaveToFile<b2bOptic>(objOb2bOpticWrapper.b2bOptic, _Directory + strIdentity + "-b2bOptic.xml");

                // In identifier mode the HTML and PDF are produced only when lens names exist,
                // whereas the fixed-name branch writes them regardless.
                if (objOb2bOpticWrapper.b2bOpticLensDescription != null)
                {
                    XmlSerializationHelper.SaveToFile<LensNames[]>(objOb2bOpticWrapper.b2bOpticLensDescription, _Directory + strIdentity + "-b2bOpticLensDescription.xml");

                    string strDefautHtml = OpticHelper.ApplyXPathPlaceholders(objOb2bOpticWrapper, AppConstants.GetResolution());

                    StreamWriter sr = new StreamWriter(_Directory + strIdentity + ".html");

                    try
                    {
                        sr.Write(strDefautHtml);
                        sr.Flush();
                        sr.Close();
                    }
                    finally
                    {
                        sr.Dispose();
                    }

                    FileStream fs = new FileStream(_Directory + strIdentity + ".pdf", FileMode.Create, FileAccess.Write, FileShare.None);
                    try
                    {
                        byte[] decoded = Convert.FromBase64String(OpticHelper.RenderDocumentToPdf(objOb2bOpticWrapper, AppConstants.GetResolution()));

                        fs.Write(decoded, 0, decoded.Length);
                        fs.Flush();

                        fs.Close();
                    }
                    finally
                    {
                        fs.Dispose();
                    }
                }
            }

        }
    }

    /// <summary>
    /// Writes the result text to &lt;base name&gt;-result&lt;extension&gt; in the folder,
    /// overwriting any existing file; it does not check _bSave, and it relies on a path having been
    /// set to supply the base name.
    /// </summary>
    internal void WriteResultFile(string strResultat)
    {
        StreamWriter sr = new StreamWriter(_Directory + _FileName + "-result" + _Extension, false);
        try
        {
            sr.Write(strResultat);
            sr.Flush();
        }
        finally
        {
            sr.Dispose();
        }
    }
    #endregion

    #region Champs

    /// <summary>
    /// _bCheckSaveResult selects fixed-name mode; _FileName and _Extension are derived from _Path
    /// by UpdatePath rather than set directly.
    /// </summary>
    bool _bSave;
    bool _bCheckSaveRawXML;
    bool _bCheckSaveResult;
    bool _bShowInformation;
    string _Extension = string.Empty;
    string _FileName = string.Empty;
    string _Path = string.Empty;
    string _Directory = string.Empty;
    string _ResultInformationType = string.Empty;

    #endregion
}
