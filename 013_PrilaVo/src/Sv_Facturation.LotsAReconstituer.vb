' Calls two HTTP endpoints of a billing service, one that rebuilds a batch and one that creates a
' cancellation request, each through a pair of functions. Each ws_ function builds a POST URL from
' form fields and from values filled by Sv_Database.Get_noFacturation, sends an empty body, shows
' the status on the Accueil form, saves the raw reply to an XML file beside the executable and
' archives it through Tools. The matching r_ function must run afterwards: it reloads that same
' file, reads codeRetour, libRetour and idSession from the root element, and writes them to its
' ByRef arguments and to the form. The fixed file name is the only link between the two halves of
' each pair, so each new call overwrites the reply left by the previous one.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Partial Module Sv_Facturation

#Region "TRAITEMENTS DE FACTURATION FACTURATION"

#Region "ws_traiterLotAReconstituer"
    ''' <summary>
    ''' Declared without a return type, so the result is an Object holding True when a reply was
    ''' received and saved, or False when any step in the Try block threw.
    ''' </summary>
    Public Function ws_traiterLotAReconstituer()

        Dim url As String = ""
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim requestStream As Stream
        Dim responseStream As Stream

        Dim Param As String = ""
        Dim outputString As String
        Dim numdossier As String = ""
        Dim idsession As String
        Dim postdata As Byte()
        Dim header As WebHeaderCollection
        Dim reader As StreamReader

        'Lecture à partir de facture

        Dim ID_Facture As Boolean
        Dim numFacture As String = ""

        Dim numIdentFact As String = ""
        Dim NumActe As Integer = 0

        Dim refLot As String
        Dim dateLot As String
        Dim topRefaireLot As String

        Dim lDate As String = ""
        Dim lHeure As String = ""
        Dim refFacture As String = ""

        ' Get_noFacturation fills its arguments by reference; only numIdentFact goes into this
        ' request, while the batch reference, date and redo flag come from the three option fields
        ' on the form.
        Call Sv_Database.Get_noFacturation(numIdentFact, numFacture, ID_Facture, refFacture, lDate, lHeure)

        idsession = ""

        lHeure = Format(lHeure, "000000")
        refLot = Accueil.Zt_Option1.Text
        dateLot = Accueil.Zt_Option2.Text
        topRefaireLot = Accueil.Zt_Option3.Text

        ' All parameters travel in the query string and are inserted exactly as typed on the form,
        ' while the POST body stays empty.
        url = "http://" + Accueil.ZtUrl.Text + "/areafse/traiterLotAReconstituer?idSession=" + Accueil.ZT_IDSession.Text + "&numIdentFact=" + numIdentFact + "&refLot=" + refLot + "&dateLot=" + dateLot + "&topRefaireLot=" + topRefaireLot

        Call Tools.logs_prilavo("ws_traiterLotAReconstituer - " & url)

        Param = ""

        'Creation de la requete POST
        request = WebRequest.Create(url)
        request.Method = "POST"
        ' Param is empty, so postdata has zero bytes and the Content-Length sent with the request
        ' is 0.
        postdata = Encoding.UTF8.GetBytes(Param)

        'ajout de parametres dans le header


        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"
        ' Turning off Expect100Continue makes the POST go out at once instead of first waiting for
        ' a 100 Continue reply from the server.
        request.ServicePoint.Expect100Continue = False
        request.ContentType = "application/json"
        request.ContentLength = postdata.Length
        header = request.Headers
        header.Add("Pragma", "no-cache")

        Try

            'Get Response
            requestStream = request.GetRequestStream()
            requestStream.Write(postdata, 0, postdata.Length)
            requestStream.Close()

            ' GetResponse throws a WebException for error statuses such as 404 or 500, so those go
            ' to the Catch block; the Else branch below only sees non-error statuses other than
            ' 200.
            response = request.GetResponse()
            responseStream = response.GetResponseStream()
            reader = New StreamReader(responseStream)
            outputString = reader.ReadToEnd()

            If response.StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"

            Else
                Accueil.ZtCode.Text = CStr(response.StatusCode)
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"


            End If

            ' The raw reply is shown as received; its fields are only parsed later, by
            ' r_ws_traiterLotAReconstituer.
            Accueil.ZtDescription.Text = outputString
            'Traitement de la Réponse
            Dim sw_response As StreamWriter = New StreamWriter(Application.StartupPath + "\Ws_response_traiterLotAReconstituer.xml")
            ' The file is overwritten on every call and must be closed here before it is archived
            ' and before the r_ function reloads it.
            sw_response.WriteLine(outputString)
            sw_response.Close()

            reader.Close()
            responseStream.Close()
            response.Close()


            Dim insert_request_response As Boolean
            ' Archiving reads back the file just written, so this call has to come after the
            ' writer is closed.
            insert_request_response = Tools.Archivage_Request_Response("RSP", "traiterLotAReconstituer", Application.StartupPath + "\Ws_response_traiterLotAReconstituer.xml")

            ' True only means that a reply was received and stored, not that the service accepted
            ' the batch; the business outcome is the codeRetour read afterwards.
            ws_traiterLotAReconstituer = True

        Catch exc As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_ExtraireRsps"
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Ws_traiterLotAReconstituer")
            Accueil.ZtDescription.Text = exc.Message
            ' A WebException raised for an error status carries its own response object, which is
            ' closed here so that the connection is released.
            If TypeOf exc Is WebException AndAlso DirectCast(exc, WebException).Response IsNot Nothing Then DirectCast(exc, WebException).Response.Close()
            ws_traiterLotAReconstituer = False
        Finally
            ' The Finally runs on both paths, so when an exception occurs after the response was
            ' obtained, the reader and response are still released.
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try


    End Function

    ''' <summary>
    ''' Reads back the reply saved by ws_traiterLotAReconstituer, so it must be called after that
    ''' function has returned True; Load throws here, uncaught, if the file is missing or is not
    ''' well-formed XML.
    ''' </summary>
    Public Function r_ws_traiterLotAReconstituer(ByRef codeRetour, ByRef libRetour, ByRef idSession)

        Dim objXML As New XmlDocument
        ' With no resolver set, Load does not fetch any external DTDs or entities that the file
        ' references.
        objXML.XmlResolver = Nothing

        objXML.Load(Application.StartupPath + "\Ws_response_traiterLotAReconstituer.xml")
        ' The absolute path matches only a root element named HTTPResponse, so the loop runs once
        ' or not at all; when nothing matches, the ByRef arguments and the form keep their
        ' previous values, yet the function still returns True.
        Dim nodelist As XmlNodeList = objXML.DocumentElement.SelectNodes("/HTTPResponse")

        For Each node As XmlNode In nodelist
            '--codeRetour
            Try
                ' A missing child makes SelectSingleNode return Nothing and InnerText throw, and
                ' that exception is turned into the fallback code 101.
                codeRetour = node.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try

            '--libRetour
            Try
                libRetour = node.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try

            Try
                idSession = node.SelectSingleNode("idSession").InnerText

            Catch ex As Exception
                ' A missing idSession leaves Nothing, which shows as an empty description field
                ' below.
                idSession = Nothing
            End Try


            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next

        Return True
    End Function

#End Region

#Region "ws_creerDREAnnulation"

    ''' <summary>
    ''' Follows the same request cycle as ws_traiterLotAReconstituer, but the invoice number and
    ''' date come from the form and a security mode is added to the query.
    ''' </summary>
    Public Function ws_creerDREAnnulation()

        Dim url As String = ""
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim requestStream As Stream
        Dim responseStream As Stream

        Dim Param As String = ""
        Dim outputString As String
        Dim idsession As String
        Dim postdata As Byte()
        Dim header As WebHeaderCollection
        Dim reader As StreamReader

        'Lecture à partir de facture

        Dim ID_Facture As Boolean
        Dim numFacture As String = ""

        Dim numIdentFact As String = ""
        Dim NumActe As Integer = 0

        Dim lDate As String = ""
        Dim lHeure As String = ""
        Dim refFacture As String = ""

        Call Sv_Database.Get_noFacturation(numIdentFact, numFacture, ID_Facture, refFacture, lDate, lHeure)

        idsession = ""

        ' The form value replaces the invoice number read from the database and is padded to nine
        ' digits: "1234" gives Val 1234 and then "000001234", while text that does not start with
        ' digits gives "000000000".
        numFacture = Format(Val(Accueil.Zt_Option1.Text), "000000000")

        Dim modeSecur As String
        modeSecur = ""
        'modeSecur must be set to the following value.
        '"SESAM_VITALE"" : TALNEVEX ou SESAM Vitale (si facture TALNEVEX dégradée, MODE doit être = à "TALNEVEX")
        '"DEGRADE"       : Cas dégradés
        Select Case (Accueil.zt_modeSecur.Text)
            ' Exact, case-sensitive match on the request's modeSecur. Any other text selects DEGRADE.
            Case "Sesam-Vitale"
                modeSecur = "SESAM_VITALE"
            Case Else
                modeSecur = "DEGRADE"
        End Select

        '************************************************************************************************************************
        '&idSession=78fe606b-502d-4d4d-9307-057b18cd766a *
        '&numIdentFact=20100091234567891*
        '&modeSecur= SESAM_VITALE/DEGRADE *
        '&numFacture=123456789*
        url = "http://" + Accueil.ZtUrl.Text + "/areafse/creerDREAnnulation?idSession=" + Accueil.ZT_IDSession.Text + "&numIdentFact=" + numIdentFact + "&numFacture=" + numFacture + "&dateFacture=" + Accueil.Zt_Option2.Text + "&modeSecur=" + modeSecur + "&nomRessLect=Log_SV"

        ' The logged URL shows the session id, the identifier from Get_noFacturation, the padded
        ' number, the date as typed in Zt_Option2, the chosen mode and the fixed nomRessLect
        ' value.
        Call Tools.logs_prilavo("ws_creerDREAnnulation - " & url)

        Param = ""

        'Creation de la requete POST
        request = WebRequest.Create(url)
        request.Method = "POST"
        postdata = Encoding.UTF8.GetBytes(Param)

        'ajout de parametres dans le header


        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"
        request.ServicePoint.Expect100Continue = False
        request.ContentType = "application/json"
        request.ContentLength = postdata.Length
        header = request.Headers
        header.Add("Pragma", "no-cache")

        Try

            'Get Response
            requestStream = request.GetRequestStream()
            requestStream.Write(postdata, 0, postdata.Length)
            requestStream.Close()

            response = request.GetResponse()
            responseStream = response.GetResponseStream()
            reader = New StreamReader(responseStream)
            outputString = reader.ReadToEnd()

            ' As in the first function, error statuses raise a WebException before this test, so
            ' only non-200 success codes reach the Else branch.
            If response.StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"

            Else
                Accueil.ZtCode.Text = CStr(response.StatusCode)
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service creerDREAnnulation"


            End If

            Accueil.ZtDescription.Text = outputString
            'Traitement de la Réponse
            Dim sw_response As StreamWriter = New StreamWriter(Application.StartupPath + "\Ws_response_creerDREAnnulation.xml")
            sw_response.WriteLine(outputString)
            sw_response.Close()

            reader.Close()
            responseStream.Close()
            response.Close()

            Dim insert_request_response As Boolean
            ' The reply file must already be closed at this point, because the archive reads it
            ' from disk.
            insert_request_response = Tools.Archivage_Request_Response("RSP", "creerDREAnnulation", Application.StartupPath + "\Ws_response_creerDREAnnulation.xml")

            ' As in the first function, True reports only that a reply was stored; the
            ' cancellation outcome comes from r_ws_creerDREAnnulation.
            ws_creerDREAnnulation = True

        Catch exc As Exception
            ' Code 100 marks a failure of the call itself, which keeps it apart from the codes the
            ' service returns in codeRetour.
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_ExtraireRsps"
            MsgBox(exc.Message, MsgBoxStyle.Critical, "ws_ExtraireRsps")
            Accueil.ZtDescription.Text = exc.Message
            ws_creerDREAnnulation = False
        End Try
    End Function

    ''' <summary>
    ''' Reads back the reply saved by ws_creerDREAnnulation, using the same parsing and fallback
    ''' rules as r_ws_traiterLotAReconstituer, and adds a success message.
    ''' </summary>
    Public Function r_ws_creerDREAnnulation(ByRef codeRetour, ByRef libRetour, ByRef idSession)

        Dim objXML As New XmlDocument
        objXML.XmlResolver = Nothing
        objXML.Load(Application.StartupPath + "\Ws_response_creerDREAnnulation.xml")

        Dim nodelist As XmlNodeList = objXML.DocumentElement.SelectNodes("/HTTPResponse")

        For Each node As XmlNode In nodelist
            '--codeRetour
            Try
                codeRetour = node.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try

            '--libRetour
            Try
                libRetour = node.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try

            Try
                idSession = node.SelectSingleNode("idSession").InnerText

            Catch ex As Exception
                idSession = Nothing
            End Try

            ' Affichage du résultat de la demande d'annulation
            If Val(codeRetour) = 0 Then MsgBox("La demande d'annulation s'est correctement déroulée", MsgBoxStyle.Information, "Annulation DRE")


            ' The message box just above appears only when Val(codeRetour) is 0, so the fallback
            ' 101 used for a missing code never shows it.
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next

        Return True
    End Function

#End Region

#End Region

End Module
