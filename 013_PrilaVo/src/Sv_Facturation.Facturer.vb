' Sends the current invoice XML to a billing web service as a URL-encoded POST, then reads back
' the saved reply. fFacturer picks the endpoint and fields from the Accueil function label, writes
' the response body to a file under the startup folder, archives it and sets the form's code and
' label fields. R_fFacturer must run after it, because it parses that same file. The two functions
' share state only through the Accueil form fields and those reply files; fFacturer also stores
' the response cookies in logincookie.
Imports PrilaVo.Tools
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Xml

Partial Module Sv_Facturation

    ''' <summary>
    ''' Returns True once the call and the file write succeed, whatever the HTTP status. Any
    ''' exception sets code 102, shows the message and returns False.
    ''' </summary>
    Public Function fFacturer()
        Dim SendBytes As Byte()
        Dim Encoder As New System.Text.UTF8Encoding
        Dim mode_pcsc As Boolean
        Dim PostData As String
        Dim ent As String = ""
        Dim topsimulation As String = ""
        ' topSimulation is 0 only for the Facturer label, and Simuler gives 1. The assistance
        ' branch below does not send it.
        If Accueil.LFunction.Text = "Facturer" Then
            topsimulation = "0"
        Else
            topsimulation = "1"
        End If
        Get_modePCSC(mode_pcsc)
        PostData = ""
        Select Case Accueil.LFunction.Text
            Case "Facturer", "Simuler"
                ' The reader resource is PCSC when mode_pcsc is True and Log_SV otherwise. The
                ' invoice XML is URL-encoded so its markup survives inside the form body.
                If mode_pcsc = True Then
                    PostData = "nomRessLect=PCSC" & "&codePorteurPS=" & "&facture=" & HttpUtility.UrlEncode(Facturer.Rt_xml.Text) & "&topSimulation=" & topsimulation & "&topSilencieux=0&nomLogiciel=AREAFSE" & "&versionLogiciel=2.2" & "&numAutorisation="
                Else
                    PostData = "nomRessLect=Log_SV" & "&codePorteurPS=" & "&facture=" & HttpUtility.UrlEncode(Facturer.Rt_xml.Text) & "&topSimulation=" & topsimulation & "&topSilencieux=0&nomLogiciel=AREAFSE" & "&versionLogiciel=2.2" & "&numAutorisation="
                End If

            ' Any other label calls assistanceSTS with numPresta=0 and the same reader and invoice
            ' fields, but without the simulation or software fields.
            Case Else
                If mode_pcsc = True Then
                    PostData = "nomRessLect=PCSC" & "&codePorteurPS=" & "&numPresta=0" & "&facture=" & HttpUtility.UrlEncode(Facturer.Rt_xml.Text)
                Else
                    PostData = "nomRessLect=Log_SV" & "&codePorteurPS=" & "&numPresta=0" & "&facture=" & HttpUtility.UrlEncode(Facturer.Rt_xml.Text)
                End If
        End Select

        Dim Target As String
        Dim reqst As HttpWebRequest
        Dim myCookieJar As New CookieContainer

        SendBytes = Encoder.GetBytes(PostData)
        Select Case Accueil.LFunction.Text
            Case "Facturer", "Simuler"
                ent = "http://" & Accueil.ZtUrl.Text & "/areafse/facturer?idSession=" & Accueil.ZT_IDSession.Text
            Case Else
                ent = "http://" & Accueil.ZtUrl.Text & "/areafse/assistanceSTS?idSession=" & Accueil.ZT_IDSession.Text

        End Select

        Target = ent
        reqst = DirectCast(WebRequest.Create(Target), HttpWebRequest)

        reqst.Method = "POST"
        reqst.KeepAlive = True
        ' Each call starts with an empty cookie container, which receives the response cookies and
        ' is then stored in logincookie.
        reqst.CookieContainer = myCookieJar
        reqst.ContentType = "application/x-www-form-urlencoded"
        reqst.Referer = Target
        reqst.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 6.1; ru; rv:1.9.2.3)" + " Gecko/20100401 Firefox/4.0 (.NET CLR 3.5.30729)"

        ' ContentLength is the UTF-8 byte count rather than the string length, because accented
        ' characters take more than one byte.
        reqst.ContentLength = SendBytes.Length

        Dim Response As HttpWebResponse = Nothing
        Dim fichierLits As StreamWriter = Nothing
        Try

            Dim RequestStream As Stream = reqst.GetRequestStream()
            RequestStream.Write(SendBytes, 0, SendBytes.Length)
            RequestStream.Close()

            Response = DirectCast(reqst.GetResponse(), HttpWebResponse)
            myCookieJar.Add(Response.Cookies)

            logincookie = myCookieJar
            Dim erreur As String
            Dim reader As New StreamReader(Response.GetResponseStream)

            ' The whole body read here is what Tb_Response shows and what is written to the reply
            ' file.
            erreur = reader.ReadToEnd()

            Facturer.Tb_Response.Text = erreur

            Dim resStream As Stream
            resStream = Response.GetResponseStream()
            ' Status OK maps to code 0 with a success label, and any other status is shown as its
            ' number.
            If Response.StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = Response.StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service fFacturer"
            End If

            Dim reponse_ws As String

            Dim responseReader As New StreamReader(resStream)
            reponse_ws = responseReader.ReadToEnd()
            ' Facturer writes the facturer file, and every other label writes the simuler file,
            ' including the assistance call. R_fFacturer reads from the same two files.
            If Accueil.LFunction.Text = "Facturer" Then
                fichierLits = New StreamWriter(Application.StartupPath & "\Ws_response_facturer.xml")
            Else
                fichierLits = New StreamWriter(Application.StartupPath & "\Ws_response_simuler.xml")
            End If

            fichierLits.WriteLine(erreur)
            fichierLits.Close()

            responseReader.Close()
            resStream.Close()
            Response.Close()
            Dim result As Boolean
            If Accueil.LFunction.Text = "Facturer" Then
                result = Archivage_Request_Response("RSP", "Facturer", Application.StartupPath & "\Ws_response_facturer.xml")
            Else
                result = Archivage_Request_Response("RSP", "Simuler", Application.StartupPath & "\Ws_response_simuler.xml")

            End If

            Return True

        Catch ex As Exception
            ' Closes whatever was opened before the failure, then reports code 102 with the
            ' exception text in the description field.
            If fichierLits IsNot Nothing Then fichierLits.Close()
            If Response IsNot Nothing Then Response.Close()
            Accueil.ZtCode.Text = "102"
            Accueil.ZtLibelle.Text = "Erreur facturer"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "facturer")

            Accueil.ZtDescription.Text = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the return code, label and session id from the saved reply onto the Accueil form, and
    ''' returns False only for a negative code. Its parameters are overwritten, never read.
    ''' </summary>
    Public Function R_fFacturer(codeRetour, libRetour, idSession)
        Dim docxml_reponse As New XmlDocument
        ' This load is skipped if the lireCV file is absent, since the next load replaces its
        ' content.
        If File.Exists(Application.StartupPath & "\Ws_response_lireCV.xml") Then docxml_reponse.Load(Application.StartupPath & "\Ws_response_lireCV.xml")
        Dim Code_retour As String = ""
        Dim MyNodesList As XmlNodeList
        If Accueil.LFunction.Text = "Facturer" Then
            docxml_reponse.Load(Application.StartupPath & "\Ws_response_facturer.xml")
        Else
            docxml_reponse.Load(Application.StartupPath & "\Ws_response_simuler.xml")
        End If
        ' The absolute path matches only a root element named HTTPResponse, so the loop runs at
        ' most once. With any other root the form is left untouched and the function returns True.
        MyNodesList = docxml_reponse.DocumentElement.SelectNodes("/HTTPResponse")
        logs_prilavo("R_fFacturer - Etape 1")
        Dim retCod As String = ""
        Dim retLib, clesPub, idSess As String
        retLib = ""
        clesPub = ""
        idSess = ""
        For Each noeud As XmlNode In MyNodesList
            Try
                codeRetour = noeud.SelectSingleNode("codeRetour").InnerText
                ' A code of 1 is shown as 0, while a code of -2 stays as it is and fails below. A
                ' missing element makes InnerText throw, which gives 101.
                If Val(codeRetour) = 1 Then
                    codeRetour = 0
                End If

            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = noeud.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"

            End Try
            Try
                idSession = noeud.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing

            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
            logs_prilavo("R_fFacturer - Etape 2")
            ' Val reads the leading number, so 101 and non-numeric text, which gives 0, both pass.
            ' Only a negative code shows its label and returns False.
            If Val(codeRetour) < 0 Then
                MsgBox(libRetour, MsgBoxStyle.Critical, "Facturation")
                Return False
            End If
        Next
        Return True
    End Function


End Module
