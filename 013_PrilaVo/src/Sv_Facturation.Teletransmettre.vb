' Builds and sends the HTTP calls that put invoices into files, teletransmit them and attach
' documents (PJ) to an invoice on the areafse web service, then reads back the XML replies. Each
' ws_ function posts to a URL made from the host in Accueil.ZtUrl and the session in
' Accueil.ZT_IDSession, shows the outcome in Accueil.ZtCode, ZtLibelle and ZtDescription, and
' saves the raw reply to a fixed file under Application.StartupPath. That file is passed to
' Archivage_Request_Response. The matching R_ or r_ function later reloads the same file, so it
' must run after its ws_ call. f_ajouterPJ builds the PJ request XML that ws_AjouterPJ later sends
' from Accueil.ZT_XML.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Xml
Partial Module Sv_Facturation
#Region "ws_Emettre_Fichiers"
    ''' <summary>
    ''' Calls the mettreEnFichier service. It returns True once a reply has been read and saved,
    ''' whatever the HTTP status. It returns False when any step throws, including the call itself.
    ''' </summary>
    Function ws_Emettre_Fichiers()
        Dim reqData As String = ""
        Dim sr As StreamReader
        Dim xmlInput As String
        Dim HTTPRequest As HttpWebRequest
        Dim response As WebResponse
        Dim responseStream As Stream
        Dim data() As Byte
        Dim headers As System.Net.WebHeaderCollection
        Dim IdSession, No_Facture, numroIdentFact, zoneMsg As String
        Dim pj As String
        IdSession = ""
        numroIdentFact = ""
        Dim ArchiveSession As String = "", LastFunction As String = "", identAssureValide As String = ""
        No_Facture = ""
        ' Only numroIdentFact is used after this call, as the numIdentFact query parameter. The
        ' other arguments are not read again in this function.
        Get_noFacturation(numroIdentFact, IdSession, False, ArchiveSession, LastFunction, identAssureValide)
        pj = ""
        No_Facture = Accueil.Zt_noFacturation.Text
        zoneMsg = envoyerLots.Tb_ZoneMsg.Text
        ' The message typed in Tb_ZoneMsg is URL-encoded, so an "&", "#" or space in it reaches
        ' the service as typed.
        reqData = "http://" & Accueil.ZtUrl.Text & "/areafse/mettreEnFichier?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numroIdentFact & "&zoneMsg=" & HttpUtility.UrlEncode(zoneMsg)
        ' Logs the full URL, including the session id and the encoded message, before the request
        ' is sent.
        Dim str As Object = "ws_Emettre_Fichiers - " & reqData
        logs_prilavo(str)

        xmlInput = ""
        HTTPRequest = HttpWebRequest.Create(reqData)
        HTTPRequest.Method = "POST"
        ' The body is empty, so data has length 0 and ContentLength is 0. Every parameter travels
        ' in the query string.
        data = Encoding.UTF8.GetBytes(xmlInput)
        HTTPRequest.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        HTTPRequest.Accept = "*/*"
        ' Turning off Expect100Continue makes the client send the request without first waiting
        ' for a 100-Continue reply from the server.
        HTTPRequest.ServicePoint.Expect100Continue = False
        HTTPRequest.ContentType = "application/json"
        HTTPRequest.ContentLength = data.Length
        headers = HTTPRequest.Headers
        headers.Add("Pragma", "no-cache")
        Try
            Dim requestStream As Stream = HTTPRequest.GetRequestStream()

            requestStream.Write(data, 0, data.Length)
            requestStream.Close()
            ' HttpWebRequest.GetResponse throws a WebException for 4xx and 5xx statuses. Those
            ' cases end in the Catch block with code 100, not in the Else branch below.
            response = HTTPRequest.GetResponse()
            responseStream = response.GetResponseStream()
            sr = New StreamReader(responseStream)
            Dim reponsedata As [String] = sr.ReadToEnd()
            ' A status of OK becomes code "0". Any other status that reaches here is written as
            ' its numeric value.
            If CType(response, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(response, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If
            Accueil.ZtDescription.Text = reponsedata
            ' The reply overwrites Ws_response_mettreenFichiers.xml on each call.
            ' R_ws_Emettre_Fichiers loads this file, so it sees only the latest reply.
            Dim sw As New StreamWriter(Application.StartupPath & "\Ws_response_mettreenFichiers.xml")
            Dim x As Boolean


            sw.WriteLine(reponsedata)
            sw.Close()
            sr.Close()
            responseStream.Close()
            response.Close()
            ' The saved reply is archived as a response ("RSP") under the name MettreenFichiers.
            x = Archivage_Request_Response("RSP", "MettreenFichiers", Application.StartupPath & "\Ws_response_mettreenFichiers.xml")

            Return True
        Catch ex As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_Emettre_Fichiers"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ws_Emettre_Fichiers")
            Accueil.ZtDescription.Text = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads codeRetour, libRetour and idSession from the saved mettreEnFichier reply and shows
    ''' them on Accueil. It returns False only when codeRetour parses to a negative number.
    ''' </summary>
    Function R_ws_Emettre_Fichiers(ByVal codeRetour, ByVal libRetour, ByVal idSession)
        Dim Nodexml As XmlNode
        Dim xDoc As New XmlDocument
        xDoc.Load(Application.StartupPath & "\Ws_response_mettreenFichiers.xml")

        ' The absolute path "/HTTPResponse" matches only a root element with that name, so the
        ' loop runs at most once. If the root has another name, nothing is read and the function
        ' returns True.
        Dim RspInfo As XmlNodeList = xDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each Nodexml In RspInfo
            Try
                codeRetour = Nodexml.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                ' A missing codeRetour node makes SelectSingleNode return Nothing, and .InnerText
                ' then throws. The fallback "101" is positive, so it alone never triggers the
                ' False return.
                codeRetour = "101"

            End Try
            Try
                libRetour = Nodexml.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"

            End Try
            Try
                idSession = Nodexml.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                ' A missing idSession leaves ZtDescription set to Nothing, which shows as an empty
                ' box.
                idSession = Nothing

            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession

            ' Val reads the leading number: "-3" gives -3 and returns False after a message box. A
            ' non-numeric text such as "abc" gives 0 and counts as success.
            If Val(codeRetour) < 0 Then
                MsgBox(libRetour, MsgBoxStyle.Critical, "R_ws_Emettre_Fichiers")
                Return False
            End If
        Next
        Return True
    End Function
#End Region
#Region "ws_Teletransmettre"
    ''' <summary>
    ''' Calls the teletransmettre service with the same empty POST body, headers, status handling
    ''' and reply saving as ws_Emettre_Fichiers. Here the reply file is
    ''' Ws_response_teletransmettre.xml.
    ''' </summary>
    Function ws_Teletransmettre()
        Dim reqData As String = ""
        Dim sr As StreamReader
        Dim xmlInput As String
        Dim HTTPRequest As HttpWebRequest
        Dim response As WebResponse
        Dim responseStream As Stream
        Dim data() As Byte
        Dim headers As System.Net.WebHeaderCollection
        Dim IdSession, No_Facture, numroIdentFact As String
        Dim pj As String
        IdSession = ""
        numroIdentFact = ""
        Dim Archive As Boolean
        Dim iUH As Integer = 0
        Dim ArchiveSession As String = "", LastFunction As String = "", identAssureValide As String = ""
        No_Facture = ""
        Get_noFacturation(numroIdentFact, IdSession, Archive, ArchiveSession, LastFunction, identAssureValide)
        pj = ""
        No_Facture = Accueil.Zt_noFacturation.Text
        ' iUH becomes 1 when Archive is True or when LFunction is transmettrePJ or
        ' transmettrePJUnique. Otherwise it is 0.
        If Archive = True Then
            iUH = 1
        Else
            iUH = 0
        End If

        If Accueil.LFunction.Text = "transmettrePJ" Or Accueil.LFunction.Text = "transmettrePJUnique" Then
            iUH = 1
        End If
        Dim VidageBAL As Boolean = envoyerLots.Cb_VidageBAL.Checked
        ' A checked Cb_VidageBAL sends topEnvoyer=0. An unchecked box sends topEnvoyer=1. Apart
        ' from that, both URLs are the same.
        If VidageBAL Then
            reqData = "http://" & Accueil.ZtUrl.Text & "/areafse/teletransmettre?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numroIdentFact & "&topEnvoyer=0"
        Else
            reqData = "http://" & Accueil.ZtUrl.Text & "/areafse/teletransmettre?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numroIdentFact & "&topEnvoyer=1"
        End If


        Dim str As Object = "ws_Teletransmettre - " & reqData
        logs_prilavo(str)

        xmlInput = ""
        HTTPRequest = HttpWebRequest.Create(reqData)
        HTTPRequest.Method = "POST"
        data = Encoding.UTF8.GetBytes(xmlInput)
        HTTPRequest.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        HTTPRequest.Accept = "*/*"
        HTTPRequest.ServicePoint.Expect100Continue = False
        HTTPRequest.ContentType = "application/json"
        HTTPRequest.ContentLength = data.Length
        headers = HTTPRequest.Headers
        headers.Add("Pragma", "no-cache")
        Try
            Dim requestStream As Stream = HTTPRequest.GetRequestStream()

            requestStream.Write(data, 0, data.Length)
            requestStream.Close()
            response = HTTPRequest.GetResponse()
            responseStream = response.GetResponseStream()
            sr = New StreamReader(responseStream)
            Dim reponsedata As [String] = sr.ReadToEnd()
            If CType(response, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(response, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If
            Accueil.ZtDescription.Text = reponsedata
            ' R_ws_Teletransmettre reads this file, so each call replaces the reply that the
            ' previous call left there.
            Dim sw As New StreamWriter(Application.StartupPath & "\Ws_response_teletransmettre.xml")
            Dim x As Boolean


            sw.WriteLine(reponsedata)
            sw.Close()
            sr.Close()
            responseStream.Close()
            response.Close()
            x = Archivage_Request_Response("RSP", "teletransmettre", Application.StartupPath & "\Ws_response_teletransmettre.xml")

            Return True
        Catch ex As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_Emettre_Fichiers"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ws_Teletransmettre")
            Accueil.ZtDescription.Text = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same parsing rules as R_ws_Emettre_Fichiers, applied to the saved teletransmettre reply. It
    ''' returns False only on a negative codeRetour, and True when the root is not HTTPResponse.
    ''' </summary>
    Function R_ws_Teletransmettre(ByVal codeRetour, ByVal libRetour, ByVal idSession)
        Dim Nodexml As XmlNode
        Dim xDoc As New XmlDocument
        xDoc.Load(Application.StartupPath & "\Ws_response_teletransmettre.xml")

        Dim RspInfo As XmlNodeList = xDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each Nodexml In RspInfo
            Try
                codeRetour = Nodexml.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"

            End Try
            Try
                libRetour = Nodexml.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"

            End Try
            Try
                idSession = Nodexml.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing

            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
            If Val(codeRetour) < 0 Then
                MsgBox(libRetour, MsgBoxStyle.Critical, "R_ws_Teletransmettre")
                Return False
            End If
        Next
        Return True
    End Function
#End Region
#Region "ws_AjouterPJ"
    ''' <summary>
    ''' Posts a form-encoded request to ajouterPJ for the session in ZT_IDSession, then saves the
    ''' reply to Ws_response_ajouterPJ.xml for r_ws_AjouterPJ. It returns True once the reply is
    ''' saved, and False with code 127 if any step throws.
    ''' </summary>
    Function ws_AjouterPJ(ByRef no_facture, ByRef id_Dossier, ByRef D_Format, ByRef numIdentFact)
        Dim PostData As String = ""

        ' The invoice number is padded to nine digits, so 1234 becomes "000001234". Only the pj
        ' field, taken from ZT_XML, is URL-encoded; numIdentFact and D_Format are sent as given.
        PostData = "numIdentFact=" & numIdentFact & "&numFacture=" & Format(no_facture, "000000000") & "&dateFacture=" & D_Format & "&pj=" & HttpUtility.UrlEncode(Accueil.ZT_XML.Text)

        Dim HTTPRequest As HttpWebRequest
        ' Each call starts with a new cookie container. The cookies from the reply are added to it
        ' after the response arrives.
        Dim cookies As New CookieContainer
        Dim Post As Byte()
        Dim Encobj As New UTF8Encoding
        Post = Encobj.GetBytes(PostData)


        Dim Postingurl As String
        Postingurl = "http://" & Accueil.ZtUrl.Text & "/areafse/ajouterPJ?idSession=" & Accueil.ZT_IDSession.Text
        Dim str As Object = "ws_AjouterPJ - " & Postingurl
        logs_prilavo(str)

        HTTPRequest = HttpWebRequest.Create(Postingurl)
        HTTPRequest.Method = "POST"
        HTTPRequest.KeepAlive = True

        HTTPRequest.CookieContainer = cookies
        HTTPRequest.ContentType = "application/x-www-form-urlencoded"
        HTTPRequest.Referer = Postingurl
        HTTPRequest.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 6.1; ru; rv:1.9.2.3) Gecko/20100401 Firefox/4.0 (.NET CLR 3.5.30729)"
        HTTPRequest.ContentLength = Post.Length


        Dim requestStream As Stream
        Try

            requestStream = HTTPRequest.GetRequestStream()
            requestStream.Write(Post, 0, Post.Length)

            requestStream.Close()

            Dim responseStream As Stream
            Dim sr As StreamReader
            Dim response As HttpWebResponse
            response = CType(HTTPRequest.GetResponse(), HttpWebResponse)

            cookies.Add(response.Cookies)
            ' The container holding the reply cookies is stored in logincookie.
            logincookie = cookies
            sr = New StreamReader(response.GetResponseStream())

            ' The whole reply body is read here as reponsedata. That value is what gets written to
            ' the reply file.
            Dim reponsedata = sr.ReadToEnd.ToString


            responseStream = response.GetResponseStream()

            ' A status of OK becomes code "0". Other statuses that do not throw are shown as their
            ' numeric value.
            If response.StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = response.StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service fFacturer"
            End If
            Dim reader As StreamReader = New StreamReader(responseStream)
            Dim response1 As String = reader.ReadToEnd()

            ' reponsedata, read earlier, is written here. The file replaces any earlier ajouterPJ
            ' reply.
            Dim sw As New StreamWriter(Application.StartupPath & "\Ws_response_ajouterPJ.xml")
            Dim x As Boolean


            sw.WriteLine(reponsedata)
            sw.Close()
            reader.Close()
            responseStream.Close()
            response.Close()
            x = Archivage_Request_Response("RSP", "ajouterPJ", Application.StartupPath & "\Ws_response_ajouterPJ.xml")


            Return True

        Catch ex As Exception
            Accueil.ZtCode.Text = "127"
            Accueil.ZtLibelle.Text = "Erreur ajouterPJ"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ajouterPJ")
            Accueil.ZtDescription.Text = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a PJ XML document and saves it as ws_Request_fajouterPJ.xml. It archives the file as
    ''' a request ("REQ") and passes it to ReadXMLFromFile. It always returns Nothing.
    ''' </summary>
    Function f_ajouterPJ(ByRef Nature_Pj, ByRef Mode_Pj, ByRef dt_Pj, ByRef hr_PJ, ByRef numIdentFact, ByRef numIdentPresc, ByRef Src_File)
        Dim ls_Value As String
        Dim XmlDoc As XmlDocument
        Dim XmlElement As XmlNode
        Dim xmlWriter As XmlTextWriter
        Dim Archive As Boolean
        Dim x As Boolean
        Dim ls_DteHr As String
        Dim File_Base64 As String
        ls_DteHr = ""
        ' numIdentPresc is ByRef, so the caller's empty value is replaced with numIdentFact.
        If numIdentPresc = "" Then
            numIdentPresc = numIdentFact
        End If
        If IsDate(dt_Pj) Then
            ' The date is formatted as yyyyMMdd and the time is padded to six digits, so 93005
            ' becomes "093005". If dt_Pj is not a date, dateConstitution stays empty.
            ls_DteHr = Format(dt_Pj, "yyyyMMdd") & Format(hr_PJ, "000000")
        End If
        XmlDoc = New XmlDocument()
        ' Each later element is added through ParentNode, which makes nature, idFactResponsable,
        ' dateConstitution, type and, for PDF only, contenu all direct children of PJ, in that
        ' order.
        XmlElement = XmlDoc.AppendChild(XmlDoc.CreateElement("PJ"))

        XmlElement = XmlElement.AppendChild(XmlDoc.CreateElement("nature"))
        XmlElement.InnerText = Nature_Pj
        XmlElement = XmlElement.ParentNode.AppendChild(XmlDoc.CreateElement("idFactResponsable"))
        ' Only nature "ORDN" takes numIdentPresc. Every other nature takes numIdentFact.
        Select Case Nature_Pj
            Case "ORDN"
                XmlElement.InnerText = numIdentPresc
            Case Else
                XmlElement.InnerText = numIdentFact
        End Select

        XmlElement = XmlElement.ParentNode.AppendChild(XmlDoc.CreateElement("dateConstitution"))
        XmlElement.InnerText = ls_DteHr
        Select Case Mode_Pj
            Case "M" 'papier 
                XmlElement = XmlElement.ParentNode.AppendChild(XmlDoc.CreateElement("type"))
                XmlElement.InnerText = "PAPIER"
            Case Else
                XmlElement = XmlElement.ParentNode.AppendChild(XmlDoc.CreateElement("type"))
                XmlElement.InnerText = "PDF"

                ' encode pdf  file 
                File_Base64 = ""
                ' Src_File and File_Base64 are passed to Tools.EncodeFile. The value File_Base64
                ' holds afterwards becomes the contenu text.
                Archive = Tools.EncodeFile(Src_File, File_Base64)
                XmlElement = XmlElement.ParentNode.AppendChild(XmlDoc.CreateElement("contenu"))
                XmlElement.InnerText = File_Base64

        End Select
        'nom du fichier xml 

        ls_Value = ""
        ls_Value = "ws_Request_fajouterPJ.xml"

        ' The request file is written in UTF-8 with indentation under a fixed name, so each call
        ' overwrites the previous request.
        xmlWriter = New XmlTextWriter(Application.StartupPath & "\" & ls_Value, System.Text.UTF8Encoding.UTF8)

        xmlWriter.Formatting = Formatting.Indented
        XmlDoc.Save(xmlWriter)

        xmlWriter.Close()
        x = Archivage_Request_Response("REQ", "ajouterPJ", Application.StartupPath & "\" & ls_Value)
        ' The saved request path and the name "ajouterPJ" are passed to ReadXMLFromFile.
        ReadXMLFromFile((Application.StartupPath & "\" & ls_Value), "ajouterPJ")
        Return Nothing

    End Function
    ''' <summary>
    ''' Reads the saved ajouterPJ reply into the ByRef parameters codeRetour, libRetour and idPj. It
    ''' returns False when codeRetour is negative. If not, it goes on to take idPj from any PJ/idPJ
    ''' nodes.
    ''' </summary>
    Function r_ws_AjouterPJ(ByRef codeRetour, ByRef libRetour, ByRef idSession, ByRef idPj)
        Dim Nodexml As XmlNode
        Dim xDoc As New XmlDocument
        xDoc.Load(Application.StartupPath & "\Ws_response_ajouterPJ.xml")

        Dim RspInfo As XmlNodeList = xDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each Nodexml In RspInfo
            Try
                codeRetour = Nodexml.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"

            End Try
            Try
                libRetour = Nodexml.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_ajouterPJ"

            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            ' ZtDescription shows the idSession the caller passed in. This function does not read
            ' that parameter from the reply.
            Accueil.ZtDescription.Text = idSession

            Try
                ' idPj starts from the reply's idSession node, or "" if that node is missing. A
                ' later PJ/idPJ node replaces this value.
                idPj = Nodexml.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idPj = ""

            End Try

            ' A negative code returns False before the PJ loop, so idPj keeps the value taken from
            ' idSession.
            If Val(codeRetour) < 0 Then
                Return False
            End If
        Next
        ' When several PJ nodes are present, the last idPJ read wins. A PJ node without idPJ
        ' resets idPj to "".
        RspInfo = xDoc.DocumentElement.SelectNodes("/HTTPResponse/PJ")
        For Each Nodexml In RspInfo
            Try
                idPj = Nodexml.SelectSingleNode("idPJ").InnerText
            Catch ex As Exception
                idPj = ""

            End Try
        Next
        Return True
    End Function
#End Region

End Module
