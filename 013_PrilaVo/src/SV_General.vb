' Manages the server session through the AreaFse web service. Each request POSTs an empty body to
' a URL built from the host in Accueil.ZtUrl, shows the HTTP outcome in Accueil's ZtCode,
' ZtLibelle and ZtDescription, and overwrites Ws_response.xml in the application folder with the
' reply. The R_ functions read that file back, so each must run after the request whose reply it
' parses and before another request replaces it. InitSession first checks the id in ZT_IDSession
' and keeps it when the reply's codeRetour is 0. Otherwise it opens a new session and leaves
' cb_newsession checked, so R_InitSession stores the new idSession into ZT_IDSession, which
' checking and closing then send.
Imports System.Net
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports System.Data.OleDb

Module SV_General

    ' cette fonction permet d'ouvrir sesions au serveur, à travers le  WS Sv AreaFse
    Function InitSession()

        ' CodeRetour starts at 0 and is filled in by R_Verifier_Session through its ByRef
        ' parameter.
        Dim CodeRetour As Integer
        Dim Url1 As String = ""
        Dim details As String = ""
        Dim Data As Byte()
        Dim rsession As Boolean
        ' Verifier_Session returns True only when the verifierSession request got a reply, which
        ' it has saved to Ws_response.xml; only then does R_Verifier_Session read that file, and
        ' an XML load error there is not caught and leaves InitSession.
        rsession = Verifier_Session()
        If rsession = True Then
            rsession = R_Verifier_Session(CodeRetour)
            If rsession = True Then
                ' Clearing the flag makes R_InitSession return without parsing, so the still-valid
                ' ZT_IDSession is kept.
                Accueil.cb_newsession.Checked = False
                Return True
            Else
                ' The session has expired, so flag that the coming ouvrirSession reply must be
                ' parsed by R_InitSession. The flag is also set below when the check request itself
                ' fails.
                Accueil.cb_newsession.Checked = True
            End If

        End If
        Accueil.cb_newsession.Checked = True

        Dim noFact As String = ""
        Dim login As String = ""
        Dim bOK As Boolean = False
        Dim telAppelant As String = ""
        Dim idIntervenant As String = ""
        Dim idSysteme As String = ""

        ' Get_noFacturation fills these variables through its arguments; only noFact is used here,
        ' as the numIdentFact query value.
        Call Get_noFacturation(noFact, login, bOK, telAppelant, idIntervenant, idSysteme)

        Url1 = "http://" & Accueil.ZtUrl.Text & "/areafse/ouvrirSession?numIdentFact=" & noFact

        logs_prilavo("InitSession - " & Url1)

        details = ""

        Dim requete As System.Net.HttpWebRequest
        requete = DirectCast(System.Net.WebRequest.Create(Url1),  _
         System.Net.HttpWebRequest)

        requete.Method = "POST"

        ' details is empty, so Data has zero bytes and ContentLength is 0; all input travels in
        ' the query string.
        Data = System.Text.Encoding.UTF8.GetBytes(details)

        requete.UserAgent = _
         "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        ' With Expect100Continue off, the POST is sent at once instead of first waiting for a
        ' 100-Continue answer.
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = Data.Length

        Dim Header As WebHeaderCollection = requete.Headers
        Header.Add("Pragma", "no-cache")

        Try

            ' A failure to connect surfaces here, before any reply, and falls to the outer Catch,
            ' which reports the service as not started.
            Dim Flux As System.IO.Stream = requete.GetRequestStream()

            Flux.Write(Data, 0, Data.Length)
            Flux.Close()

            Dim ReponseWS As System.Net.WebResponse = Nothing
            Dim LectureFlux As StreamReader = Nothing
            Dim objWriter As StreamWriter = Nothing
            Try

                ' HttpWebRequest raises WebException for error statuses such as 404 or 500, so
                ' those reach the inner Catch rather than the Else branch below; the Else only
                ' sees other non-error codes.
                ReponseWS = requete.GetResponse
                Flux = ReponseWS.GetResponseStream
                LectureFlux = New StreamReader(Flux)

                Dim ResfluxWS As String
                ResfluxWS = LectureFlux.ReadToEnd
                If CType(ReponseWS, System.Net.HttpWebResponse).StatusCode = _
                    System.Net.HttpStatusCode.OK Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                Else
                    Accueil.ZtCode.Text = CType(ReponseWS, System.Net.HttpWebResponse).StatusCode
                    Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service OuvrirSession"
                End If

                Accueil.ZtDescription.Text = ResfluxWS

                'permet d'enregistrer la réponse xml dans le fichier Ws_response.xml de l'application
                objWriter = New StreamWriter(Application.StartupPath & "\Ws_response.xml")
                ' The file is overwritten on every call; R_InitSession later reads this
                ' ouvrirSession reply from it.
                objWriter.WriteLine(ResfluxWS)
                objWriter.Close()

                LectureFlux.Close()
                Flux.Close()
                ReponseWS.Close()

                Accueil.TopMost = True
                Accueil.Refresh()
                ' True means only that a reply arrived and was saved; the new session id is not
                ' read here but by R_InitSession.
                Return True

            Catch e As Exception
                Accueil.ZtCode.Text = "100"
                Accueil.ZtLibelle.Text = "ErreurInitSession"
                MsgBox(e.Message, MsgBoxStyle.Critical, "InitSession")
                Accueil.ZtDescription.Text = e.Message
                Return False
            Finally
                ' On the success path these objects were already closed above; Close can be called
                ' again without error.
                If objWriter IsNot Nothing Then objWriter.Close()
                If LectureFlux IsNot Nothing Then LectureFlux.Close()
                If ReponseWS IsNot Nothing Then ReponseWS.Close()
            End Try

        Catch e As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "ErreurInitSession - AreaFse non démarré"

            Accueil.ZtDescription.Text = e.Message
            Return False
        End Try


    End Function

    ' cette fonction permet de fermer sesions au serveur, à travers le  WS Sv AreaFse
    Function fermeture_Session()

        Dim Url1 As String = ""
        Dim details As String = ""


        ' ZT_IDSession holds the id stored by R_InitSession; if the field is empty the request is
        ' still sent with an empty idSession.
        Url1 = "http://" & Accueil.ZtUrl.Text & "/areafse/fermerSession?idSession=" & Accueil.ZT_IDSession.Text


        details = ""

        Dim requete As System.Net.HttpWebRequest
        requete = DirectCast(System.Net.WebRequest.Create(Url1),  _
         System.Net.HttpWebRequest)

        requete.Method = "POST"
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(details)

        requete.UserAgent = _
         "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = data.Length

        Dim Header As WebHeaderCollection = requete.Headers
        Header.Add("Pragma", "no-cache")

        Try

            Dim Flux As System.IO.Stream = requete.GetRequestStream()

            Flux.Write(data, 0, data.Length)
            Flux.Close()

            Try

                Dim ReponseWS As System.Net.WebResponse
                ReponseWS = requete.GetResponse
                Flux = ReponseWS.GetResponseStream
                Dim LectureFlux As New StreamReader(Flux)

                Dim ResfluxWS As String
                ResfluxWS = LectureFlux.ReadToEnd

                If CType(ReponseWS, System.Net.HttpWebResponse).StatusCode = _
                    System.Net.HttpStatusCode.OK Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                Else
                    Accueil.ZtCode.Text = CType(ReponseWS, System.Net.HttpWebResponse).StatusCode
                    Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service Suppression RDV"
                End If

                Accueil.ZtDescription.Text = ResfluxWS
                ' permet d'enregistrer la reponse xml dans le fichier Ws_response.xml

                Dim objWriter As New StreamWriter(Application.StartupPath & "\Ws_response.xml")
                ' Overwrites the reply file, so a later R_ function reads this close reply, not
                ' the last open or check reply.
                objWriter.WriteLine(ResfluxWS)
                objWriter.Close()

                LectureFlux.Close()
                Flux.Close()
                ReponseWS.Close()
                ' Returns True whenever a reply arrives; the body's codeRetour is not examined
                ' here.
                Return True

            Catch e As Exception
                Accueil.ZtCode.Text = "100"
                Accueil.ZtLibelle.Text = "FermetureSession"
                MsgBox(e.Message, MsgBoxStyle.Critical, "InitSession")

                Accueil.ZtDescription.Text = e.Message
                Return False
            End Try


        Catch e As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "ErreurInitSession - AreaFse non démarré"

            Accueil.ZtDescription.Text = e.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sends verifierSession for the id in ZT_IDSession and reports only whether a reply came back;
    ''' whether the session is still valid is decided afterwards by R_Verifier_Session from the
    ''' saved file.
    ''' </summary>
    Function Verifier_Session()

        Dim Url1 As String = ""
        Dim details As String = ""


        Url1 = "http://" & Accueil.ZtUrl.Text & "/areafse/verifierSession?idSession=" & Accueil.ZT_IDSession.Text

        logs_prilavo("Verifier_Session - " & Url1)

        details = ""

        Dim requete As System.Net.HttpWebRequest
        requete = DirectCast(System.Net.WebRequest.Create(Url1),  _
         System.Net.HttpWebRequest)

        requete.Method = "POST"
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(details)


        requete.UserAgent = _
         "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = data.Length

        Dim Header As WebHeaderCollection = requete.Headers
        Header.Add("Pragma", "no-cache")

        Try

            Dim Flux As System.IO.Stream = requete.GetRequestStream()

            Flux.Write(data, 0, data.Length)
            Flux.Close()

            Try

                Dim ReponseWS As System.Net.WebResponse
                ReponseWS = requete.GetResponse
                Flux = ReponseWS.GetResponseStream
                Dim LectureFlux As New StreamReader(Flux)

                Dim ResfluxWS As String
                ResfluxWS = LectureFlux.ReadToEnd

                If CType(ReponseWS, System.Net.HttpWebResponse).StatusCode = _
                    System.Net.HttpStatusCode.OK Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                Else
                    Accueil.ZtCode.Text = CType(ReponseWS, System.Net.HttpWebResponse).StatusCode
                    Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service Suppression RDV"
                End If

                Accueil.ZtDescription.Text = ResfluxWS
                ' permet d'enregistrer la reponse xml dans le fichier Ws_response.xml

                Dim objWriter As New StreamWriter(Application.StartupPath & "\Ws_response.xml")
                objWriter.WriteLine(ResfluxWS)
                objWriter.Close()

                LectureFlux.Close()
                Flux.Close()
                ReponseWS.Close()
                logs_prilavo("Verifier_Session - OK")
                ' True says nothing about the reply's codeRetour, only that it was written to
                ' Ws_response.xml.
                Return True

            Catch e As Exception
                ' On this path the file keeps its earlier content, which is why InitSession skips
                ' R_Verifier_Session when this returns False.
                Accueil.ZtCode.Text = "100"
                Accueil.ZtLibelle.Text = "ErreurInitSession"
                MsgBox(e.Message, MsgBoxStyle.Critical, "InitSession")
                logs_prilavo("Verifier_Session - " & e.Message)
                Accueil.ZtDescription.Text = e.Message
                Return False
            End Try


        Catch e As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "ErreurInitSession - AreaFse non démarré"
            logs_prilavo("Verifier_Session - " & e.Message)
            Accueil.ZtDescription.Text = e.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Reads codeRetour from the reply saved by Verifier_Session and returns True only when it
    ''' equals 0; the parameter is untyped and ByRef, so the caller's variable receives the value
    ''' found.
    ''' </summary>
    Function R_Verifier_Session(ByRef codeRetour)

        Dim xmlDoc As New XmlDocument
        ' Clearing XmlResolver stops the parser from fetching external DTDs or entities named in
        ' the reply.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(Application.StartupPath() & "\Ws_response.xml")

        Dim laList As XmlNodeList
        ' récupère la liste de tous les noeuds
        laList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        ' The absolute path /HTTPResponse matches only a root element of that name, so the loop
        ' runs at most once; if the root has another name, codeRetour keeps the value passed in (0
        ' from InitSession) and the Select below decides on it.
        For Each nod As XmlNode In laList

            Try
                codeRetour = nod.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                ' A missing codeRetour child makes SelectSingleNode return Nothing and InnerText
                ' throw, so -4 marks the absence and leads to False.
                codeRetour = -4
            End Try

        Next

        ' The value is compared with 0 by late binding: text "0" gives True, while "12" or -4
        ' gives False.
        Select Case codeRetour
            Case 0 : Return True
            Case Else
                Return False
        End Select

    End Function

    ' récupère les informations du fichier xml envoyer par le ws et mettre à jour le formulaire config
    Function R_InitSession(ByVal codeRetour, ByVal libRetour, ByRef idSession)

        ' Parses the ouvrirSession reply only when InitSession left cb_newsession checked; when
        ' the existing session was kept, the file holds the verifierSession reply and nothing is
        ' read.
        If Accueil.cb_newsession.Checked = False Then
            Return Nothing
        End If


        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(Application.StartupPath() & "\Ws_response.xml")

        Dim laList As XmlNodeList
        ' récupère la liste de tous les noeuds
        laList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nod As XmlNode In laList

            Try
                ' codeRetour and libRetour are ByVal, so these assignments reach only the form
                ' fields below; idSession is ByRef and also goes back to the caller.
                codeRetour = nod.SelectSingleNode("codeRetour").InnerText
            Catch e As Exception
            End Try

            ' Each child is read on its own: a missing one leaves its variable at the incoming
            ' value while the others are still read.
            Try
                libRetour = nod.SelectSingleNode("libRetour").InnerText
            Catch e As Exception
            End Try

            Try
                idSession = nod.SelectSingleNode("idSession").InnerText
            Catch e As Exception
            End Try

            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
            ' This is the id that Verifier_Session and fermeture_Session put in their URLs from
            ' now on.
            Accueil.ZT_IDSession.Text = idSession

        Next

        ' Reaching this point means the flag was already checked by the test at the top, so it
        ' stays set.
        Accueil.cb_newsession.Checked = True
        Return Nothing

    End Function

End Module
