''' <summary>
''' Loads update settings from an XML file into this object's properties. f_get reads each direct
''' child of the root element by name and copies its text into the matching property, then returns
''' the same instance. Properties whose elements are absent keep their initial values. The Boolean
''' flags are only ever set to True, so calling f_get twice on one instance keeps any flag a
''' previous file turned on. Missing files and read failures both surface as
''' InvalidOperationException with a French message.
''' </summary>
Public Class Exchange
    Public Property versionCurrent As String = String.Empty
    Public Property versionUpgrade As String = String.Empty
    Public Property versionInternal As String = String.Empty
    Public Property urlSetupFileToDownload As String = String.Empty
    Public Property urlSetupFileToDownloadLaunch As Boolean
    Public Property localNameSetupFile As String = String.Empty
    Public Property urlHelpWebSite As String = String.Empty
    Public Property urlHelpWebSiteLaunch As Boolean
    Public Property urlNews As String = String.Empty
    Public Property urlNewsTitle As String = "Nouveautés de la version"
    Public Property webSiteOptimum As String = "http://www.editeur.example"
    ''' <summary>
    ''' Computed from the application's startup folder when the object is created; a returnFile
    ''' element replaces it outright.
    ''' </summary>
    Public Property returnFile As String = Application.StartupPath & "\TelvoRix_Response.xml"
    Public Property autoExecDownload As Boolean

    Public Function f_get(ByVal fichier As String) As Exchange
        Dim message As String
        ' Checked before loading so a missing file gives a message naming the path rather than a
        ' load error.
        If Not System.IO.File.Exists(fichier) Then
            message = "Le fichier (" & fichier & ") est introuvable." & Environment.NewLine & "Le module de mise à jour va s'arrêter."
            Throw New InvalidOperationException(message)
        End If

        Dim childNodeDocument As System.Xml.XmlNode = Nothing
        Dim nodeDocument As System.Xml.XmlNode = Nothing
        Dim xmlDocument As New System.Xml.XmlDocument
        ' With no resolver, external DTDs or entities referenced by the file are not fetched
        ' during Load.
        xmlDocument.XmlResolver = Nothing
        ' The root element is taken directly, whatever declaration or comments come before it.
        Try
            ' 1) - Chargement du fichier XML
            xmlDocument.Load(fichier)
            ' 2) -  Recherche des balises racines de l'arbre du fichier XML
            childNodeDocument = xmlDocument.DocumentElement
            Dim yourNodeName As String
            ' Only direct children of the root are matched; deeper elements and nodes such as
            ' comments, whose names match no case, are skipped, and a repeated element overwrites
            ' the earlier value.
            For Each nodeDocument In childNodeDocument.ChildNodes
                yourNodeName = nodeDocument.Name
                Select Case yourNodeName
                    Case "versionCurrent"
                        versionCurrent = nodeDocument.InnerText
                    Case "versionUpgrade"
                        versionUpgrade = nodeDocument.InnerText
                    Case "versionInternal"
                        versionInternal = nodeDocument.InnerText
                    Case "urlSetupFileToDownload"
                        urlSetupFileToDownload = nodeDocument.InnerText
                        '--- accès aux attributs
                        For Each attribut As System.Xml.XmlAttribute In nodeDocument.Attributes
                            Select Case attribut.Name
                                Case "autoExec"
                                    ' "TRUE" or "True" enable the flag; "false" or any other text
                                    ' leaves it unchanged rather than setting False.
                                    If attribut.InnerText.ToLower = "true" Then urlSetupFileToDownloadLaunch = True
                            End Select
                        Next
                    Case "localNameSetupFile"
                        localNameSetupFile = nodeDocument.InnerText
                    Case "urlHelpWebSite"
                        urlHelpWebSite = nodeDocument.InnerText
                        '--- accès aux attributs
                        For Each attribut As System.Xml.XmlAttribute In nodeDocument.Attributes
                            Select Case attribut.Name
                                Case "autoExec"
                                    If attribut.InnerText.ToLower = "true" Then urlHelpWebSiteLaunch = True
                            End Select
                        Next
                    Case "urlNews"
                        urlNews = nodeDocument.InnerText
                    Case "urlNewsTitle"
                        urlNewsTitle = nodeDocument.InnerText
                    Case "webSiteOptimum"
                        webSiteOptimum = nodeDocument.InnerText
                    Case "returnFile"
                        returnFile = nodeDocument.InnerText
                    Case "autoExecDownload"
                        ' InnerText is compared whole, so " true " with surrounding spaces does
                        ' not match and the flag stays as it was.
                        If nodeDocument.InnerText.ToLower = "true" Then autoExecDownload = True
                End Select
            Next
        Catch ex As Exception
            ' Any failure inside the Try, including malformed XML, is rethrown with the original
            ' message embedded in the new text.
            message = "Une erreur est survenue dans la lecture du fichier d'entrée." & Environment.NewLine & ex.Message & Environment.NewLine & "Le module de mise à jour va s'arrêter."
            Throw New InvalidOperationException(message)
        End Try
        xmlDocument = Nothing
        ' Returning Me allows New Exchange().f_get(path) in a single expression.
        Return Me
    End Function
End Class
