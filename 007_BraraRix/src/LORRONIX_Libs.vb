' Stores the application's settings in an XML file in the startup folder, and reads back the reply
' file of an exchange. Each shared function of Parametre reloads the whole file from disk.
' f_getParam returns one value by enum name, f_getParams lists every entry tagged with a group,
' and f_setParam updates or appends one entry and saves. When the file is absent, both readers
' first call pf_creeFichierParam, which writes the defaults and creates the working folders.
' Reponse.f_getObject fills its own fields from a reply file and returns itself, so callers read
' Titre, Status and the error fields from that instance.
Imports System.IO
Imports System.Xml

''' <summary>
''' One setting read from LORRONIX_params.xml in the startup folder. Nom is the element name, Valeur
''' its text, and Concerne the group derived from the name.
''' </summary>
Public Class Parametre
    Public Nom As String = ""
    Public Valeur As String = ""
    ''' <summary>
    ''' Nothing sets this outside f_getParams, so any other instance keeps obnovik, the enum's first
    ''' value.
    ''' </summary>
    Public Concerne As eConcerne
    Enum eConcerne
        obnovik
        logon
        acep
        lorronix
        divers
    End Enum
    ''' <summary>
    ''' Member names are compared as text with element names through ToString, so renaming a member
    ''' changes which element is read or written. The default file has no installAuto element, so
    ''' that value reads as empty until f_setParam appends it.
    ''' </summary>
    Enum eParam
        logonDirectory
        logonURI
        logonSchema
        logonFileRequest
        logonFileResponse
        LORRONIX_SchemaFile
        LORRONIX_Exchange
        LORRONIX_Response
        afficheInfoBulles
        feuilleStyleCSS
        acepDirectory
        acepOMA2PMS
        acepPMS2OMA
        acepSmartCenter
        installAuto
        obnovikURL
        obnovikAppelWeb
        obnovikDirectory
        obnovikFileRequest
        obnovikFileResponse
        obnovikSecurityKey
        hoyaiLinkDirectory
        obnovikSessionFile
    End Enum

    ''' <summary>
    ''' Returns the text of the first root child whose name equals the member name exactly, with
    ''' case counted. It returns an empty string when nothing matches or loading fails; a failure is
    ''' shown in a message box and not raised.
    ''' </summary>
    Public Shared Function f_getParam(ByVal param As eParam) As String
        Dim rValeur As String = ""
        Dim n As XmlNode = Nothing
        Dim nc As XmlNode = Nothing
        Dim xmlDoc As New XmlDocument

        ' Writing the defaults first means a read on a fresh install finds the default elements
        ' instead of failing to load.
        If File.Exists(Application.StartupPath & "\LORRONIX_params.xml") = False Then
            pf_creeFichierParam()
        End If

        Try
            xmlDoc.Load(Application.StartupPath & "\LORRONIX_params.xml")
            ' ChildNodes(0) is the XML declaration that the writer puts first, so the root is at
            ' index 1; a file starting directly with its root element would not match this.
            n = xmlDoc.ChildNodes(1) ' rootNode xml
            For Each nc In n.ChildNodes
                If nc.Name = param.ToString Then
                    rValeur = nc.InnerText
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        xmlDoc = Nothing
        Return rValeur
    End Function
    ''' <summary>
    ''' Returns one Parametre per root child, in file order. If loading or parsing fails part way,
    ''' the entries added so far are still returned, possibly none.
    ''' </summary>
    Public Shared Function f_getParams() As List(Of Parametre)
        Dim rValeur As New List(Of Parametre)
        Dim sValeur As String = ""
        Dim p As Parametre
        Dim n As XmlNode = Nothing
        Dim nc As XmlNode = Nothing
        Dim xmlDoc As New XmlDocument

        If File.Exists(Application.StartupPath & "\LORRONIX_params.xml") = False Then
            pf_creeFichierParam()
        End If

        Try
            xmlDoc.Load(Application.StartupPath & "\LORRONIX_params.xml")
            n = xmlDoc.ChildNodes(1) ' rootNode xml
            For Each nc In n.ChildNodes
                ' pInterfaces is left out here; it is not an eParam member and the default file
                ' does not contain it.
                If nc.Name <> "pInterfaces" Then
                    p = New Parametre
                    p.Valeur = nc.InnerText
                    p.Nom = nc.Name
                    ' Examples: "logonURI" gives "logo" and maps to logon; "LORRONIX_Exchange"
                    ' gives "lorr" after ToLower and maps to lorronix; "feuilleStyleCSS" gives "feui" and falls
                    ' into divers. Names shorter than four characters are taken whole.
                    sValeur = Left(nc.Name, 4).ToLower
                    Select Case sValeur
                        ' The prefix is lowered before matching, so "OBNOVIK..." and "obnovik..."
                        ' both land in obnovik. The name hoyaiLinkDirectory starts with "hoya" and
                        ' lands in divers.
                        Case "obno" : p.Concerne = eConcerne.obnovik
                        Case "logo" : p.Concerne = eConcerne.logon
                        Case "acep" : p.Concerne = eConcerne.acep
                        Case "lorr" : p.Concerne = eConcerne.lorronix
                        Case Else : p.Concerne = eConcerne.divers
                    End Select
                    rValeur.Add(p)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        xmlDoc = Nothing
        Return rValeur
    End Function
    ''' <summary>
    ''' Load runs before the Try, so a missing or unreadable file raises to the caller instead of
    ''' returning False. An error inside the Try shows a message and returns False.
    ''' </summary>
    Public Shared Function f_setParam(ByVal param As eParam, ByVal valeur As String) As Boolean
        Dim existe As Boolean
        Dim n As XmlNode = Nothing
        Dim nc As XmlNode = Nothing
        Dim xmlDoc As New XmlDocument

        xmlDoc.Load(Application.StartupPath & "\LORRONIX_params.xml")

        Try
            n = xmlDoc.ChildNodes(1) ' rootNode xml

            For Each nc In n.ChildNodes
                If nc.Name = param.ToString Then
                    existe = True
                    nc.InnerText = valeur.ToString
                    Exit For
                End If
            Next

            If Not existe Then
                Dim newNode As XmlElement
                ' A new element is appended after all the others, so it also comes last in
                ' f_getParams.
                newNode = xmlDoc.CreateElement(param.ToString)
                newNode.InnerText = valeur.ToString
                n.AppendChild(newNode)
            End If

            xmlDoc.Save(Application.StartupPath & "\LORRONIX_params.xml")
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        xmlDoc = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Deletes any existing file first, so every edited value is lost. Returns False only when that
    ''' delete fails; errors from the writer are not caught.
    ''' </summary>
    Public Shared Function pf_creeFichierParam() As Boolean
        Dim XsWri As New XmlWriterSettings()
        Dim FileName As String
        Dim Rep As String = Application.StartupPath

        FileName = Rep & "\LORRONIX_params.xml"
        XsWri.Indent = True ' affichage indente
        XsWri.NewLineOnAttributes = False ' pas de retour ligne sur attributs
        XsWri.Encoding = System.Text.Encoding.UTF8 'encodage

        If File.Exists(FileName) Then
            Try
                File.Delete(FileName)
            Catch ex As Exception
                Return False
            End Try
        End If

        ' A folder that cannot be created only produces a message, and the file is written anyway.
        ' Windows paths ignore case, so "\Logon", "\ACEP" and "\OBNOVIK" in the values below name
        ' these same folders.
        s_creeRepertoire("LOGON")
        s_creeRepertoire("ACEP")
        s_creeRepertoire("SEIKO")
        s_creeRepertoire("ICOM")
        s_creeRepertoire("OBNOVIK")

        ' With the default conformance level, the writer emits an XML declaration before params;
        ' the readers depend on this when they take ChildNodes(1).
        Using writer As XmlWriter = XmlWriter.Create(FileName, XsWri)
            writer.WriteStartElement("params")
            writer.WriteElementString("logonDirectory", Rep & "\Logon")                                   ' gestion logon
            writer.WriteElementString("logonURI", "http://logon.zenlelio.com/webservices/ws")                ' url logonWebService
            writer.WriteElementString("logonSchema", Rep & "\Logon\b2bOpticInfo.xsd")                     ' fichier de schema validation exchange
            writer.WriteElementString("logonFileRequest", "logonRequest.xml")                             ' fichier d'échange logon
            writer.WriteElementString("logonFileResponse", "logonResponse.xml")                           ' fichier d'échange logon
            writer.WriteElementString("LORRONIX_Exchange", "C:\Optimum_Classic\LORRONIX_Request.xml")               ' fichier de reception Obnovik Optimum Acces
            writer.WriteElementString("LORRONIX_Response", "C:\Optimum_Classic\LORRONIX_Response.xml")             ' fichier de sortie Obnovik Optimum Acces
            writer.WriteElementString("LORRONIX_SchemaFile", "C:\Optimum_Classic\LORRONIX_Request.xsd")            ' fichier de schema validation exchange
            ' The integer 1 is converted to the text "1".
            writer.WriteElementString("afficheInfoBulles", 1)                                              ' affiche ou non les infos comp
            writer.WriteElementString("feuilleStyleCSS", Rep & "\LORRONIX.css")                               ' style CSS
            ' returnFile has no eParam member, so only f_getParams sees it, in the divers group.
            writer.WriteElementString("returnFile", "LORRONIX_Response.xml")
            writer.WriteElementString("acepDirectory", Rep & "\ACEP")                                     ' gestion acep
            writer.WriteElementString("acepOMA2PMS", "oma2pms.txt")                                       ' fichier d'échange de Optimum à Smart Center
            writer.WriteElementString("acepPMS2OMA", "pms2oma.txt")                                       ' fichier d'échange de Smart Center à Optimum
            writer.WriteElementString("acepSmartCenter", "C:\ACEP\SmartCenter\centerer4.exe")             ' Smartcenter en autonome
            writer.WriteElementString("obnovikURL", "http://www.hoyailog.com/soap/convert")                  ' url obnovikWebService
            writer.WriteElementString("obnovikAppelWeb", "http://www.hoyailog.fr/import/busimportsso/")      ' appel de eProGlass en direct
            writer.WriteElementString("obnovikDirectory", Rep & "\OBNOVIK")                                     ' gestion hoyailog
            writer.WriteElementString("obnovikFileRequest", "obnovikRequest.xml")                               ' fichier d'échange hoyailog
            writer.WriteElementString("obnovikFileResponse", "obnovikResponse.xml")                             ' fichier d'échange hoyailog
            writer.WriteElementString("obnovikSecurityKey", "YOUR_OBNOVIK_SECURITY_KEY")                        ' identifiant securitaire
            writer.WriteElementString("hoyaiLinkDirectory", "C:\hoyaiLink")                               ' hoyaiLink
            writer.WriteElementString("obnovikSessionFile", "session.meta")
            writer.WriteEndElement()
        End Using
        Return True
    End Function
    ''' <summary>
    ''' Reports the failure and swallows it, so pf_creeFichierParam continues with the next folder.
    ''' </summary>
    Private Shared Sub s_creeRepertoire(ByVal Rep As String)
        Dim RepertoireApp As String = Application.StartupPath

        If Not Directory.Exists(RepertoireApp & "\" & Rep) Then
            Try
                Directory.CreateDirectory(RepertoireApp & "\" & Rep)
            Catch ex As Exception
                MsgBox("Erreur lors de la création du répertoire -->" & Rep & "<--" & vbLf & ex.Message)
            End Try
        End If
    End Sub

End Class

Public Class Reponse
    ''' <summary>
    ''' OTHER is value 0, so a new instance reports OTHER until a reply sets another status.
    ''' </summary>
    Enum eStatus
        OTHER
        UPDATED
        ORDERED
        DELETED
        INCOMPLETE
        OPEN
    End Enum
    Friend Titre As String = ""
    Friend idTransaction As String = ""
    Friend Status As eStatus
    Friend errorCode As String = ""
    Friend errorText As String = ""

    ''' <summary>
    ''' Sets fields on this same instance and only overwrites those present in the reply. Reusing an
    ''' instance can therefore carry over earlier values; for example, a reply without errorText
    ''' keeps the previous text.
    ''' </summary>
    Friend Function f_getObject(ByVal xmlFile As String, ByVal typeInterface As iInterface.eTypeInterface) As Reponse
        Dim xmlDoc = New XmlDocument

        ' CONTROLE EXISTANCE FICHIER ECHANGE
        If File.Exists(xmlFile) = False Then
            ' This check comes before the switch on the interface, so it applies to every
            ' interface type.
            errorCode = "INTERNALERROR"
            errorText = "Transaction en erreur. Impossible de trouver le fichier b2bOpticInfo.xml"
            Status = eStatus.OTHER
            Return Me
        End If

        ' SUIVANT TYPE D'INTERFACE
        Select Case typeInterface

            ' ///////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ' RESPONSE INTERFACE LOGON
            ' ///////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Case iInterface.eTypeInterface.LOGON

                Dim XmlNods As XmlNodeList
                Dim xmlNodesItem As XmlNode
                Dim itemNode As XmlNode
                Try
                    xmlDoc.Load(xmlFile)
                    ' rechercher b2bOpticInfo/items/item
                    XmlNods = xmlDoc.SelectNodes("/b2bOpticInfo/items/item")
                    ' Only the first item is read. If the path matches nothing, Item(0) is Nothing
                    ' and the For Each throws; the Catch then sets the format error.
                    xmlNodesItem = XmlNods.Item(0)
                    For Each itemNode In xmlNodesItem
                        ' Children with other names are ignored, and when a name appears twice the
                        ' later value wins.
                        Select Case itemNode.Name
                            Case "referenceNo" : Titre = itemNode.InnerText
                            Case "confirmedOrderId" : idTransaction = itemNode.InnerText ' pas signifiant
                            ' The text must match the upper-case names exactly; "ordered" maps to
                            ' OTHER.
                            Case "orderStatus" : Select Case itemNode.InnerText
                                    Case "ORDERED" : Status = eStatus.ORDERED
                                    Case "INCOMPLETE" : Status = eStatus.INCOMPLETE
                                    Case "UPDATED" : Status = eStatus.UPDATED
                                    Case "DELETED" : Status = eStatus.DELETED
                                    Case "OPEN" : Status = eStatus.OPEN
                                    Case Else : Status = eStatus.OTHER
                                End Select
                            Case "errorCode" : errorCode = itemNode.InnerText
                            Case "errorText" : errorText = itemNode.InnerText
                        End Select
                    Next
                Catch ex As Exception
                    errorCode = "INTERNALERROR"
                    errorText = "Le fichier d'échange n'est pas au bon format pour solliciter Logon"
                    Status = eStatus.OTHER
                    Return Me
                End Try

            ' These types leave every field as it was, once the file is found.
            Case iInterface.eTypeInterface.ICOM : Return Me
            Case iInterface.eTypeInterface.SEIKO : Return Me
        End Select

        Return Me
    End Function
End Class
