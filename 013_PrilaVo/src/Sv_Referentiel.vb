Imports System.Web.HttpUtility
Imports System.IO
Imports System.Net

Imports System.Xml
Imports System.Text

''' <summary>
''' Calls an HTTP service under /areafse on the host in Accueil.ZtUrl, passing the session id from
''' Accueil.ZT_IDSession. Most operations come in pairs. A sender POSTs an empty body with every
''' argument in the query string, saves the raw reply as a fixed XML file beside the executable and
''' archives it. A reader later reloads that file and turns HTTPResponse/codeRetour and libRetour
''' into a Boolean, the Accueil status fields and message boxes, so it is only meaningful after its
''' sender has succeeded. The f_ builders save a request document from a form, open a session, then
''' chain sender and reader; other functions reuse saved replies to fill controls and temporary
''' tables.
''' </summary>
Module Sv_Referentiel

    ''' <summary>
    ''' Asks the service for the stored parameters of the billing number typed in
    ''' creerParamPS.Tb_NoFacturation. It saves the reply as ws_response_recupererParamPS.xml, the
    ''' file that both r_getinfos_ParamPS and r_getinfos_ParamPS_Update load. Returns True once the
    ''' reply is written and archived, whatever codeRetour it contains; only a thrown exception
    ''' gives False. The return type is left as Object, so callers receive a boxed Boolean.
    ''' </summary>
    Public Function getinfos_ParamPS()

        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim req_url As String = ""

        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim numIdentFact As String = ""

        ' The number is appended to the query string as typed, without URL encoding, so it must
        ' hold only characters that are valid in a query value.
        numIdentFact = creerParamPS.Tb_NoFacturation.Text

        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/recupererParamPS?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numIdentFact

        ' The body is empty: GetBytes of an empty string gives a zero-length buffer, so
        ' ContentLength is 0 and the write below sends nothing. The JSON content type is only a
        ' header.
        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        ' The same fixed browser-style User-Agent string is sent by every request built in this
        ' module.
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        ' Turning off Expect100Continue makes the request go out without first waiting for an
        ' interim 100 Continue reply from the server.
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            ' GetRequestStream opens the connection. Writing the zero bytes and closing the stream
            ' completes the request before GetResponse waits for the reply.
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            ' HttpWebRequest.GetResponse throws a WebException for error statuses, and that
            ' exception lands in the Catch below. The Else branch therefore only sees non-error
            ' statuses other than 200, such as 204.
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                ' The HttpStatusCode value is converted implicitly to its number, so a 204 reply
                ' shows as "204" in ZtCode.
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If
            ' The whole body is shown in ZtDescription before it is saved, so the user sees the
            ' raw reply even if writing the file then throws.
            Accueil.ZtDescription.Text = reponse_text

            Dim swAccept As StreamWriter
            ' The file is overwritten on each call. StreamWriter writes UTF-8, and WriteLine adds
            ' a line break after the body, which XmlDocument.Load accepts as trailing whitespace.
            swAccept = New StreamWriter(Application.StartupPath & "\ws_response_recupererParamPS.xml")
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            ' Closing the reader, the response stream and the response releases the connection for
            ' later requests in this module.
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            ' The saved file is handed to Archivage_Request_Response with direction "RSP" and
            ' operation name "creerParamPS". Its Boolean result is kept in openErr and does not
            ' change what this function returns.
            openErr = Archivage_Request_Response("RSP", "creerParamPS", Application.StartupPath & "\ws_response_recupererParamPS.xml")
            Return (True)

        Catch exp As Exception
            ' On any exception ZtCode becomes "100", and the message is shown in a critical box
            ' and copied to ZtDescription. The reply file from an earlier call is left untouched,
            ' so a reader called afterwards still sees that earlier reply.
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur recupererParamPS"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "recupererParamPS")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Reads the reply saved by getinfos_ParamPS and reports it through the ByRef codeRetour and
    ''' libRetour arguments and the Accueil status fields; idSession is only displayed. Returns True
    ''' when codeRetour is numerically 0. Load errors, such as a missing or malformed file, are not
    ''' caught and reach the caller.
    ''' </summary>
    Public Function r_getinfos_ParamPS(ByRef codeRetour, ByRef libRetour, ByRef idSession)
        Dim nodeList As XmlNodeList : Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing : Dim nodeDestinataire As XmlNode : Dim RetnodeDestinataire As XmlNodeList = Nothing : Dim RetnodePJ As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim i As Byte : Dim j As Byte : Dim libelle As String : Dim cleTauxExoneration As String : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = ""
        Dim no_ident_fact As String = ""
        Dim cle_clt As String = ""
        Dim code_regime As String = ""
        Dim caisse_gest As String = ""
        Dim centre_gest As String = ""
        Dim code_interv As String = ""
        Dim numIdentFact As String = ""
        Dim codeSpec As String = ""
        Dim typeEmet As String = ""
        Dim mailFact As String = ""
        Dim urlSMTP As String = ""
        Dim portSMTP As String = ""
        Dim authSMTP As Byte = 0
        Dim loginSMTP As String = ""
        Dim passSMTP As String = ""
        Dim sslSMTP As Byte = 0
        Dim urlPOP3 As String = ""
        Dim portPOP3 As String = ""
        Dim loginPOP3 As String = ""
        Dim passPOP3 As String = ""
        Dim topCompression As Byte = 0
        Dim topChiffrement As Byte = 0
        Dim topAffichDiagSTS As Byte = 0
        Dim topDesactivSTS As Byte = 0
        Dim topSupprimerNonSV As Byte = 0
        Dim nbMaxFseParLot As String = ""
        Dim modeFonc As String = ""
        Dim numOCT As String = ""
        Dim typeDestOCT As String = ""
        Dim appliOCT As String = ""
        Dim balOCT As String = ""
        Dim topFSEEnrichieOCT As Byte = 0
        Dim modeTALNEVEX As String = ""
        Dim typeDestinaireARLSCOR As String = ""
        Dim codeRegionTALNEVEX As String = ""
        Dim tailleMaxPDFSCOR As String = ""
        Dim tailleMaxLotTALNEVEX As String = ""
        Dim topADR As Byte = 0
        Dim topMajSilencieuseConventions As Byte = 0

        ' With XmlResolver set to Nothing, the loader resolves no external DTD or entity
        ' references, so it reads nothing beyond the saved file.
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_recupererParamPS.xml")
        ' The absolute path /HTTPResponse can only match the document element. The loop runs once
        ' when the root is HTTPResponse and not at all otherwise, and in that case codeRetour
        ' keeps whatever value the caller passed in.
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        idx0 = 0 : idx1 = 0 : reponse = "" : Val_R2 = "" : idx = 0
        For Each nodedate In nodeList
            Try
                ' SelectSingleNode returns Nothing for a missing element, and reading InnerText on
                ' it throws. The Catch turns that into the fallback code "101", which the test
                ' below treats as a failure.
                codeRetour = nodedate.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nodedate.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture ws_response_recupererParamPS"
            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            ' ZtDescription now shows the idSession argument, replacing the raw reply that
            ' getinfos_ParamPS put there.
            Accueil.ZtDescription.Text = idSession
        Next
        ' Val reads the leading number of the text. "0" gives 0 and "-6" gives -6, while the
        ' fallback "101" gives 101. Text with no leading digits, such as an empty element, gives 0
        ' and therefore counts as success.
        If Val(codeRetour) = 0 Then


            Return True
        Else
            ' Code -6 is the only failure handled without a message box. The function still
            ' returns False for it, as for every other non-zero code.
            Select Case Val(codeRetour)
                Case -6
                    ' Le professionnel a déjà une création dans cette année en cours
                Case Else
                    MsgBox("Code N° : " & codeRetour & vbCrLf & libRetour, MsgBoxStyle.Critical)
            End Select
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the paramPS request document from the creerParamPS form, saves it under a name chosen
    ''' by TB_Statut, archives it and passes it to ReadXMLFromFile with the form name. It then opens
    ''' a session with InitSession and R_InitSession. When ws_creerParamPS succeeds,
    ''' R_ws_creerParamPS reads the reply. Results reach the user only through Accueil fields and
    ''' message boxes.
    ''' </summary>
    Public Function f_CreerModifierParamPS()

        Dim request_fichier As String = ""
        Dim newNode As XmlNode
        Dim xmlDoc As XmlDocument
        Dim xmlWriter As XmlTextWriter
        Dim openErr As Boolean
        Dim fichier_actes As String = ""
        Dim no_ident_patient_tiers As String = ""
        Dim cle_clt_1_patient As String = ""
        Dim cle_clt_2_patient As String = ""
        Dim cle_clt_3_patient As String = ""
        Dim nom_patient As String = ""
        Dim prenom_patient As String = ""
        Dim cle_clt_patient As String = ""
        Dim identifAMO As String = ""
        Dim regimeAMO = ""
        Dim caisseGest As String = ""
        Dim centreGest As String = ""
        Dim codeSpec As String = ""
        Dim typeEmet As String = ""
        Dim sitFamille As String = ""
        Dim sitProchePays As String = ""
        Dim topSignatProches As String = ""
        Dim dateNaissance As String = ""
        Dim isSexeM As String = ""
        Dim numSecuDefaut As String = ""
        Dim numFacture As String = ""
        Dim CODE_DEST_9543 As String = ""
        Dim IDENTIF_EMETTEUR As String = ""
        Dim COD_SITE_EMETTEUR As String = ""
        Dim TYPE_PAIMENT As String = ""
        Dim RAIS_SOC_STRUC_9553 As String = ""
        Dim total_PS As String = ""
        Dim total_tierspayeur As String = ""
        Dim Ident_prestation As String = ""
        Dim date_emission As String = ""
        Dim date_maj As String = ""
        Dim code_motif As String = ""
        Dim date_prothese As String = ""
        Dim type_prothese_a As String = ""
        Dim type_prothese_b As String = ""
        Dim type_prothese_c As String = ""
        Dim num_entente_appel As String = ""
        Dim num_prestation As String = ""
        Dim num_facture_externe As String = ""
        Dim tot_ops_base As String = ""
        Dim tot_ops_depass As String = ""
        Dim num_finess_ETS As String = ""
        Dim num_finess_PG As String = ""
        Dim cle_finess_ETS As String = ""
        Dim cle_finess_PG As String = ""

        ' SelectedValue.ToString throws a NullReferenceException when no specialty is selected.
        ' Nothing here catches it, so the operation stops before any file is written.
        codeSpec = creerParamPS.Cb_Specialite.SelectedValue.ToString
        ' The text of Tb_NoFacturation, held in dateNaissance, becomes the numIdentFact element,
        ' and the text of Tb_NoEmetteur, held in numFacture, becomes numEmet.
        dateNaissance = creerParamPS.Tb_NoFacturation.Text
        numFacture = creerParamPS.Tb_NoEmetteur.Text
        typeEmet = creerParamPS.Tb_TypeEmetteur.Text

        xmlDoc = New XmlDocument()
        ' Children are appended under the paramPS root in the order of these statements, and the
        ' saved document keeps that order.
        newNode = xmlDoc.AppendChild(xmlDoc.CreateElement("paramPS"))
        Dim newElem As XmlNode : newElem = newNode.AppendChild(xmlDoc.CreateElement("numIdentFact")) : newElem.InnerText = dateNaissance
        newElem = newNode.AppendChild(xmlDoc.CreateElement("codeSpec")) : newElem.InnerText = codeSpec
        newElem = newNode.AppendChild(xmlDoc.CreateElement("typeEmet")) : newElem.InnerText = typeEmet
        newElem = newNode.AppendChild(xmlDoc.CreateElement("numEmet")) : newElem.InnerText = numFacture
        newElem = newNode.AppendChild(xmlDoc.CreateElement("mailFact")) : newElem.InnerText = creerParamPS.Tb_AdresseMail.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("urlSMTP")) : newElem.InnerText = creerParamPS.Tb_UrlSmtp.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("portSMTP")) : newElem.InnerText = creerParamPS.Tb_PortSMTP.Text
        ' Each checkbox handled by an If block is written as "1" when ticked and "0" otherwise.
        newElem = newNode.AppendChild(xmlDoc.CreateElement("sslSMTP")) : If creerParamPS.Chb_SSL.Checked = True Then
            newElem.InnerText = "1"
        Else
            newElem.InnerText = "0"
        End If
        newElem = newNode.AppendChild(xmlDoc.CreateElement("authSMTP")) : If creerParamPS.Chb_AuthenSMTP.Checked = True Then
            newElem.InnerText = "1"
        Else
            newElem.InnerText = "0"
        End If
        ' loginSMTP and passSMTP are added only when SMTP authentication is ticked. Otherwise both
        ' elements are left out of the document rather than sent empty.
        If creerParamPS.Chb_AuthenSMTP.Checked = True Then
            newElem = newNode.AppendChild(xmlDoc.CreateElement("loginSMTP")) : newElem.InnerText = creerParamPS.Tb_IdentifiantSMTP.Text
            newElem = newNode.AppendChild(xmlDoc.CreateElement("passSMTP")) : newElem.InnerText = creerParamPS.Tb_MotPasseSMTP.Text
        End If
        newElem = newNode.AppendChild(xmlDoc.CreateElement("urlPOP3")) : newElem.InnerText = creerParamPS.Tb_UrlPop3.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("portPOP3")) : newElem.InnerText = creerParamPS.Tb_PortPOP3.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("loginPOP3")) : newElem.InnerText = creerParamPS.Tb_IdentifiantPOP3.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("passPOP3")) : newElem.InnerText = creerParamPS.Tb_MotPassePOP3.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topCompression")) : newElem.InnerText = Math.Abs(Val(creerParamPS.Chb_TopCompression.Checked))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topChiffrement")) : newElem.InnerText = Math.Abs(Val(creerParamPS.Chb_topChiffrement.Checked))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topAffichDiagSTS")) : newElem.InnerText = Math.Abs(Val(creerParamPS.Chb_topAffichDiagSTS.Checked))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topDesactivSTS")) : newElem.InnerText = Math.Abs(Val(creerParamPS.Chb_DesactiveSTS.Checked))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topSupprimerNonSV")) : newElem.InnerText = Math.Abs(Val(creerParamPS.Chb_SupprimeMAilNoSv.Checked))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("nbMaxFseParLot")) : newElem.InnerText = creerParamPS.Tb_NombreFSE_Lot.Text
        ' Here the integers 1 and 0 are assigned to InnerText and converted to the strings "1" and
        ' "0".
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topMajSilencieuseConventions")) : If creerParamPS.Chb_TopMajSilencieuse.Checked = True Then
            newElem.InnerText = 1
        Else
            newElem.InnerText = 0
        End If
        newElem = newNode.AppendChild(xmlDoc.CreateElement("modeFonc")) : newElem.InnerText = creerParamPS.Cb_ModeFonc.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("numOCT")) : newElem.InnerText = creerParamPS.Tb_NoOCT.Text
        ' typeDestOCT and appliOCT are sent trimmed and only when non-blank. A box holding only
        ' spaces leaves the element out entirely.
        If Len(Trim(creerParamPS.Tb_TypeDestinataireOCT.Text)) > 0 Then
            newElem = newNode.AppendChild(xmlDoc.CreateElement("typeDestOCT")) : newElem.InnerText = Trim(creerParamPS.Tb_TypeDestinataireOCT.Text)
        End If
        If Len(Trim(creerParamPS.Tb_ApplicationOCT.Text)) > 0 Then
            newElem = newNode.AppendChild(xmlDoc.CreateElement("appliOCT")) : newElem.InnerText = Trim(creerParamPS.Tb_ApplicationOCT.Text)
        End If
        newElem = newNode.AppendChild(xmlDoc.CreateElement("balOCT")) : newElem.InnerText = creerParamPS.Tb_MailOCT.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("topFSEEnrichieOCT")) : newElem.InnerText = Math.Abs(Val(creerParamPS.Chb_FSE_Enrichies.Checked))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("modeTALNEVEX")) : newElem.InnerText = creerParamPS.Cb_ModeTALNEVEX.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("typeDestinaireARLSCOR")) : newElem.InnerText = creerParamPS.Cb_DestinataireTALNEVEX.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("codeRegionTALNEVEX")) : newElem.InnerText = creerParamPS.Cb_CodeRegionTalnevex.SelectedValue
        newElem = newNode.AppendChild(xmlDoc.CreateElement("tailleMaxPDFSCOR")) : newElem.InnerText = creerParamPS.Tb_TailleMaxiDocument.Text
        newElem = newNode.AppendChild(xmlDoc.CreateElement("tailleMaxLotTALNEVEX")) : newElem.InnerText = creerParamPS.Tb_TailleMAxiLot.Text

        fichier_actes = ""
        ' TB_Statut "M" picks the modification file name and "C" picks the creation one. Any other
        ' status leaves the name empty, so the writer below is pointed at the application folder
        ' itself and throws an exception that is not caught here.
        Select Case creerParamPS.TB_Statut.Text
            Case "M"
                fichier_actes = "ws_Request_fModifierParamPS.xml"
            Case "C"
                fichier_actes = "ws_Request_fCreerParamPS.xml"
        End Select
        ' Indented formatting puts each element on its own line in the saved request file.
        xmlWriter = New XmlTextWriter(Application.StartupPath & "\" & fichier_actes, System.Text.Encoding.UTF8)
        xmlWriter.Formatting = Formatting.Indented
        xmlDoc.Save(xmlWriter)
        xmlWriter.Close()
        ' The request is archived with direction "REQ" under the name "CreerParamPS" for both
        ' creation and modification.
        openErr = Archivage_Request_Response("REQ", "CreerParamPS", Application.StartupPath & "\" & fichier_actes)
        ReadXMLFromFile(Application.StartupPath & "\" & fichier_actes, "creerParamPS")
        ' The web call runs only inside a session, so InitSession must return True first.
        ' R_InitSession is then given the three locals, which are passed on to R_ws_creerParamPS
        ' as its ByRef codeRetour, libRetour and idSession.
        If InitSession() = True Then

            Dim CP_ATTRIBUTAIRE As String = ""
            Dim CP_CODE_UTILISATION As String = ""
            Dim CODE_MODE_EXERCICE As String = ""
            Dim CODE_SPECIALITE As String = ""
            Dim CP_IDENTIFIANT_TECHNIQUE As String = ""
            Dim R_Session As String = ""

            R_InitSession(CP_ATTRIBUTAIRE, CP_CODE_UTILISATION, R_Session)
            If ws_creerParamPS() = True Then
                ' R_ws_creerParamPS runs only when ws_creerParamPS returned True, which means its
                ' reply file was freshly written by this call.
                R_ws_creerParamPS(CP_ATTRIBUTAIRE, CP_CODE_UTILISATION, R_Session)
            End If

        End If
        ' Nothing is returned on every path, so a caller cannot tell from the result whether the
        ' parameters were saved.
        Return Nothing
    End Function


    ''' <summary>
    ''' Sends the paramPS XML held in creerParamPS.Rt_xml to modifierParamPS or creerParamPS,
    ''' according to TB_Statut. It saves the reply under a matching name that R_ws_creerParamPS
    ''' reloads. The same "M"/"C" choice is repeated for the URL, the reply file and the archive
    ''' name, and it must stay in step with the choice made in R_ws_creerParamPS. Returns True once
    ''' the reply is stored and False on exceptions.
    ''' </summary>
    Public Function ws_creerParamPS()

        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim req_url As String = ""
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim ws_respo As String = ""

        ' A status other than "M" or "C" leaves req_url empty. HttpWebRequest.Create then throws
        ' before the Try block, so that error reaches the caller instead of the Accueil fields.
        Select Case creerParamPS.TB_Statut.Text
            Case "M" 'Modification
                ' The whole XML document is URL-encoded with HttpUtility.UrlEncode and carried in
                ' the paramPS query argument, so the URL grows with the size of the document.
                req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/modifierParamPS?idSession=" & Accueil.ZT_IDSession.Text & "&paramPS= " & UrlEncode(creerParamPS.Rt_xml.Text)
            Case "C" 'Creation
                req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/creerParamPS?idSession=" & Accueil.ZT_IDSession.Text & "&paramPS= " & UrlEncode(creerParamPS.Rt_xml.Text)
        End Select

        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If
            Accueil.ZtDescription.Text = reponse_text

            ' The reply file name is chosen from TB_Statut again. These names must match the ones
            ' R_ws_creerParamPS loads.
            ws_respo = ""
            Select Case creerParamPS.TB_Statut.Text
                Case "M" 'Modification
                    ws_respo = "ws_response_modifierParamPS.xml"
                Case "C" 'Creation
                    ws_respo = "ws_response_creerParamPS.xml"
            End Select
            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\" & ws_respo)
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            ' The archive label follows the operation actually called, whereas the request archive
            ' in f_CreerModifierParamPS always uses CreerParamPS.
            Select Case creerParamPS.TB_Statut.Text
                Case "M" 'Modification
                    openErr = Archivage_Request_Response("RSP", "modifierParamPS", Application.StartupPath & "\" & ws_respo)
                Case "C" 'Creation
                    openErr = Archivage_Request_Response("RSP", "creerParamPS", Application.StartupPath & "\" & ws_respo)
            End Select

            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "100"
            ' Exceptions set ZtCode to "100" and return False, so f_CreerModifierParamPS skips the
            ' reader.
            Accueil.ZtLibelle.Text = "Erreur creermodifierParamPS"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "creermodifierParamPS")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Reads the creation or modification reply chosen by TB_Statut and fills the ByRef codeRetour
    ''' and libRetour. Returns True when codeRetour is numerically 0. Success is announced in a
    ''' message box worded for the status, and only a creation goes on to mark the situation active
    ''' in the database.
    ''' </summary>
    Public Function R_ws_creerParamPS(ByRef codeRetour, ByRef libRetour, ByRef idSession)
        Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = "" : Dim rep As Boolean
        Dim no_ident_fact As String = ""
        Dim code_regime As String = ""
        Dim caisse_gest As String = ""
        Dim centre_gest As String = ""
        Dim code_interv As String = ""

        ' With a status other than "M" or "C", the path becomes the application folder, and
        ' doc.Load throws an exception that is not caught here.
        fichier_R2 = ""
        Select Case creerParamPS.TB_Statut.Text
            Case "M" 'Modification
                fichier_R2 = "ws_response_modifierParamPS.xml"
            Case "C" 'Creation
                fichier_R2 = "ws_response_creerParamPS.xml"
        End Select

        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\" & fichier_R2)
        RetnodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodedate In RetnodeList
            Try
                codeRetour = nodedate.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nodedate.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next
        ' As in the other readers, Val treats an empty or non-numeric code as 0, which counts as
        ' success.
        If Val(codeRetour) = 0 Then
            Select Case creerParamPS.TB_Statut.Text
                Case "M" 'Modification
                    MsgBox("Le PS a été modifié", MsgBoxStyle.Information)
                Case "C" 'Creation
                    MsgBox("Le PS a été créée", MsgBoxStyle.Information)
                    ' Sv_Database.Update_SituationActive(True) is called only after a successful
                    ' creation. Its result is stored in rep and does not affect the value
                    ' returned.
                    rep = Sv_Database.Update_SituationActive(True)
            End Select
            Return True
        Else
            MsgBox("Code N° : " & codeRetour & vbCrLf & libRetour, MsgBoxStyle.Critical)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the organisme request from the creerOrganisme form, saves it as
    ''' ws_Request_fCreerOrganisme.xml, archives it and passes it to ReadXMLFromFile with the form
    ''' name. It then follows the same session, send and read sequence as f_CreerModifierParamPS,
    ''' using ws_creerOrganisme and R_ws_creerOrganisme. It returns Nothing on every path.
    ''' </summary>
    Public Function f_CreerOrganisme()

        Dim request_fichier As String = ""
        Dim regime As String = ""
        Dim caisse As String = ""
        Dim centre As String = ""
        Dim newNode As XmlNode : Dim newElem As XmlNode
        Dim xmlDoc As XmlDocument
        Dim xmlWriter As XmlTextWriter
        Dim openErr As Boolean
        Dim fichier_actes As String = ""
        Dim no_ident_patient_tiers As String = ""
        Dim CODE_DEST_9543 As String = ""
        Dim IDENTIF_EMETTEUR As String = ""
        Dim COD_SITE_EMETTEUR As String = ""
        Dim TYPE_PAIMENT As String = ""
        Dim RAIS_SOC_STRUC_9553 As String = ""
        Dim code_interv As String = ""
        Dim libelle As String = ""
        Dim numOrgaDest As String = ""
        Dim centreInfo As String = ""

        regime = creerOrganisme.tb_regime.Text
        caisse = creerOrganisme.tb_Caisse.Text
        centre = creerOrganisme.tb_Centre.Text
        ' The libelle element takes the text of label6, while every other value comes from a text
        ' box.
        libelle = creerOrganisme.label6.Text
        numOrgaDest = creerOrganisme.tb_Destinataire.Text
        centreInfo = creerOrganisme.tb_CentreInformatique.Text

        xmlDoc = New XmlDocument()
        ' Child order under organisme is regime, caisseGest, centreGest, libelle, numOrgaDest,
        ' centreInfo, following the append statements.
        newNode = xmlDoc.AppendChild(xmlDoc.CreateElement("organisme"))
        newElem = newNode.AppendChild(xmlDoc.CreateElement("regime")) : newElem.InnerText = regime
        newElem = newNode.AppendChild(xmlDoc.CreateElement("caisseGest")) : newElem.InnerText = caisse
        newElem = newNode.AppendChild(xmlDoc.CreateElement("centreGest")) : newElem.InnerText = centre
        newElem = newNode.AppendChild(xmlDoc.CreateElement("libelle")) : newElem.InnerText = libelle
        newElem = newNode.AppendChild(xmlDoc.CreateElement("numOrgaDest")) : newElem.InnerText = numOrgaDest
        newElem = newNode.AppendChild(xmlDoc.CreateElement("centreInfo")) : newElem.InnerText = centreInfo

        fichier_actes = ""
        fichier_actes = "ws_Request_fCreerOrganisme.xml"
        xmlWriter = New XmlTextWriter(Application.StartupPath & "\" & fichier_actes, System.Text.Encoding.UTF8)
        xmlWriter.Formatting = Formatting.Indented
        xmlDoc.Save(xmlWriter)
        xmlWriter.Close()
        openErr = Archivage_Request_Response("REQ", "CreerOrganisme", Application.StartupPath & "\" & fichier_actes)
        ReadXMLFromFile(Application.StartupPath & "\" & fichier_actes, "creerOrganisme")
        ' R_ws_creerOrganisme receives CP_ATTRIBUTAIRE and CP_CODE_UTILISATION as its ByRef
        ' codeRetour and libRetour, so after it runs they hold the service's answer.
        If InitSession() = True Then

            Dim CP_ATTRIBUTAIRE As String = ""
            Dim CP_CODE_UTILISATION As String = ""
            Dim CODE_MODE_EXERCICE As String = ""
            Dim CODE_SPECIALITE As String = ""
            Dim CP_IDENTIFIANT_TECHNIQUE As String = ""
            Dim R_Session As String = ""

            R_InitSession(CP_ATTRIBUTAIRE, CP_CODE_UTILISATION, R_Session)
            If ws_creerOrganisme() = True Then
                R_ws_creerOrganisme(CP_ATTRIBUTAIRE, CP_CODE_UTILISATION, R_Session)
            End If

        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Sends the organisme XML held in creerOrganisme.Rt_xml to creerOrganisme, together with the
    ''' billing number obtained from Sv_Database.Get_noFacturation. It saves the reply as
    ''' ws_response_creerOrganisme.xml for R_ws_creerOrganisme. Returns True once the reply is
    ''' stored, and False on exceptions after writing "100" to ZtCode.
    ''' </summary>
    Public Function ws_creerOrganisme()

        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim req_url As String = ""
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim ws_respo As String = ""
        Dim no_facturation As String = ""
        Dim Nom_Prenom_Structure As String = ""
        Dim Actif_Prog As Boolean = False
        Dim date_naissance As String = ""
        Dim Civilite As String = ""
        Dim NTT As String = ""

        ' Only the first argument, no_facturation, is used afterwards: it is trimmed and placed in
        ' the numIdentFact query argument.
        Sv_Database.Get_noFacturation(no_facturation, Nom_Prenom_Structure, Actif_Prog, date_naissance, Civilite, NTT)
        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/creerOrganisme?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & Trim(no_facturation) & "&organisme= " & UrlEncode(creerOrganisme.Rt_xml.Text)


        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If
            Accueil.ZtDescription.Text = reponse_text

            ws_respo = ""
            ws_respo = "ws_response_creerOrganisme.xml"
            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\" & ws_respo)
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            ' The reply is archived with direction "RSP" under the name creerOrganisme.
            openErr = Archivage_Request_Response("RSP", "creerOrganisme", Application.StartupPath & "\" & ws_respo)

            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur creerOrganisme"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "creerOrganisme")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Reads ws_response_creerOrganisme.xml and fills the ByRef codeRetour and libRetour. When
    ''' codeRetour is numerically 0 it shows a confirmation box and returns True; otherwise it shows
    ''' the code and label and returns False.
    ''' </summary>
    Public Function R_ws_creerOrganisme(ByRef codeRetour, ByRef libRetour, ByRef idSession)
        Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = "" : Dim rep As Boolean

        fichier_R2 = ""
        fichier_R2 = "ws_response_creerOrganisme.xml"

        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\" & fichier_R2)
        RetnodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodedate In RetnodeList
            Try
                codeRetour = nodedate.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nodedate.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next

        If Val(codeRetour) = 0 Then
            MsgBox("La Caisse a été créée", MsgBoxStyle.Information)
            Return True
        Else
            MsgBox("Code N° : " & codeRetour & vbCrLf & libRetour, MsgBoxStyle.Critical)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Asks the service to delete the parameters of the billing number in
    ''' creerParamPS.Tb_NoFacturation. The reply is saved as ws_response_supprimerParamPS.xml for
    ''' r_ws_supprimerParamPS and archived under the name creerParamPS. Returns True once stored,
    ''' and False with ZtCode "100" on exceptions.
    ''' </summary>
    Public Function ws_supprimerParamPS()


        Dim data As String
        Dim stream As Stream

        Dim encoding As Encoding
        Dim reponse_code As String
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim req_url As String = ""

        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim numIdentFact As String = ""

        numIdentFact = creerParamPS.Tb_NoFacturation.Text

        ' As in getinfos_ParamPS, numIdentFact goes into the query without URL encoding.
        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/supprimerParamPS?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numIdentFact

        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service supprimerParamPS"
            End If
            Accueil.ZtDescription.Text = reponse_text

            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\ws_response_supprimerParamPS.xml")
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            openErr = Archivage_Request_Response("RSP", "creerParamPS", Application.StartupPath & "\ws_response_supprimerParamPS.xml")
            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur supprimerParamPS"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "supprimerParamPS")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function


    ''' <summary>
    ''' Reads the deletion reply and fills the ByRef codeRetour and libRetour. When codeRetour is
    ''' numerically 0 it confirms the deletion in a message box; any other code is shown as an error
    ''' and gives False.
    ''' </summary>
    Public Function r_ws_supprimerParamPS(ByRef codeRetour, ByRef libRetour, ByRef idSession)

        Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = "" : Dim rep As Boolean
        Dim no_ident_fact As String = ""
        Dim cle_clt As String = ""
        Dim code_regime As String = ""
        Dim caisse_gest As String = ""
        Dim centre_gest As String = ""
        Dim code_interv As String = ""
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_supprimerParamPS.xml")
        RetnodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodedate In RetnodeList
            Try
                codeRetour = nodedate.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nodedate.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture ws_response_supprimerParamPS"
            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next

        If Val(codeRetour) = 0 Then
            MsgBox("Le PS a été supprimé", MsgBoxStyle.Information)
            Return True
        Else
            MsgBox("Code N° : " & codeRetour & vbCrLf & libRetour, MsgBoxStyle.Critical)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Copies the parameters from ws_response_recupererParamPS.xml into the creerParamPS controls,
    ''' so the form can be edited and sent back through f_CreerModifierParamPS. Each element is read
    ''' in its own Try, so one absent element never stops the others; a missing one gives "" for
    ''' text and 0 for flags. It does not look at codeRetour, and returns True unless loading the
    ''' file throws.
    ''' </summary>
    Public Function r_getinfos_ParamPS_Update()
        Dim nodeList As XmlNodeList : Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing : Dim nodeDestinataire As XmlNode : Dim RetnodeDestinataire As XmlNodeList = Nothing : Dim RetnodePJ As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim i As Byte : Dim j As Byte : Dim libelle As String : Dim cleTauxExoneration As String : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = ""
        Dim no_ident_fact As String = ""
        Dim cle_clt As String = ""
        Dim code_regime As String = ""
        Dim caisse_gest As String = ""
        Dim centre_gest As String = ""
        Dim code_interv As String = ""
        Dim numIdentFact As String = ""
        Dim codeSpec As String = ""
        Dim typeEmet As String = ""
        Dim mailFact As String = ""
        Dim urlSMTP As String = ""
        Dim portSMTP As String = ""
        Dim authSMTP As Byte = 0
        Dim loginSMTP As String = ""
        Dim passSMTP As String = ""
        Dim sslSMTP As Byte = 0
        Dim urlPOP3 As String = ""
        Dim portPOP3 As String = ""
        Dim loginPOP3 As String = ""
        Dim passPOP3 As String = ""
        Dim topCompression As Byte = 0
        Dim topChiffrement As Byte = 0
        Dim topAffichDiagSTS As Byte = 0
        Dim topDesactivSTS As Byte = 0
        Dim topSupprimerNonSV As Byte = 0
        Dim nbMaxFseParLot As String = ""
        Dim modeFonc As String = ""
        Dim numOCT As String = ""
        Dim typeDestOCT As String = ""
        Dim appliOCT As String = ""
        Dim balOCT As String = ""
        Dim topFSEEnrichieOCT As Byte = 0
        Dim modeTALNEVEX As String = ""
        Dim typeDestinaireARLSCOR As String = ""
        Dim codeRegionTALNEVEX As String = ""
        Dim tailleMaxPDFSCOR As String = ""
        Dim tailleMaxLotTALNEVEX As String = ""
        Dim topADR As Byte = 0
        Dim topMajSilencieuseConventions As Byte = 0
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_recupererParamPS.xml")

        ' All values are reset before the loop, so an element missing from the reply ends up as a
        ' blank text box or an unticked checkbox.
        numIdentFact = ""
        codeSpec = ""
        typeEmet = ""
        numOCT = ""
        typeDestOCT = ""
        appliOCT = ""
        balOCT = ""
        codeRegionTALNEVEX = ""
        tailleMaxPDFSCOR = ""
        tailleMaxLotTALNEVEX = ""
        mailFact = ""
        urlSMTP = ""
        portSMTP = ""
        loginSMTP = ""
        passSMTP = ""
        urlPOP3 = ""
        portPOP3 = ""
        loginPOP3 = ""
        passPOP3 = ""
        nbMaxFseParLot = ""
        modeFonc = ""
        modeTALNEVEX = ""
        typeDestinaireARLSCOR = ""
        urlPOP3 = ""
        portPOP3 = ""
        loginPOP3 = ""
        passPOP3 = ""
        authSMTP = 0
        sslSMTP = 0
        topCompression = 0
        topChiffrement = 0
        topAffichDiagSTS = 0
        topDesactivSTS = 0
        topSupprimerNonSV = 0
        topFSEEnrichieOCT = 0
        topADR = 0
        topMajSilencieuseConventions = 0

        ' Every /HTTPResponse/paramPS node rewrites the whole form, so with several nodes the last
        ' one wins; with none, no control is touched.
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse/paramPS")
        For Each nodedate In nodeList
            Try
                numIdentFact = nodedate.SelectSingleNode("numIdentFact").InnerText
            Catch ex As Exception
                numIdentFact = ""
            End Try
            Try
                codeSpec = nodedate.SelectSingleNode("codeSpec").InnerText
            Catch ex As Exception
                codeSpec = ""
            End Try
            Try
                typeEmet = nodedate.SelectSingleNode("typeEmet").InnerText
            Catch ex As Exception
                typeEmet = ""
            End Try
            Try
                mailFact = nodedate.SelectSingleNode("mailFact").InnerText
            Catch ex As Exception
                mailFact = ""
            End Try
            Try
                urlSMTP = nodedate.SelectSingleNode("urlSMTP").InnerText
            Catch ex As Exception
                urlSMTP = ""
            End Try
            Try
                portSMTP = nodedate.SelectSingleNode("portSMTP").InnerText
            Catch ex As Exception
                portSMTP = ""
            End Try
            Try
                ' authSMTP and sslSMTP go through Val before being stored in a Byte. "1" gives 1
                ' and "abc" gives 0. "300" is outside the Byte range of 0 to 255, throws
                ' OverflowException and falls back to 0.
                authSMTP = Val(nodedate.SelectSingleNode("authSMTP").InnerText)
            Catch ex As Exception
                authSMTP = 0
            End Try
            Try
                loginSMTP = nodedate.SelectSingleNode("loginSMTP").InnerText
            Catch ex As Exception
                loginSMTP = ""
            End Try
            Try
                passSMTP = nodedate.SelectSingleNode("passSMTP").InnerText
            Catch ex As Exception
                passSMTP = ""
            End Try
            Try
                sslSMTP = Val(nodedate.SelectSingleNode("sslSMTP").InnerText)
            Catch ex As Exception
                sslSMTP = 0
            End Try
            Try
                urlPOP3 = nodedate.SelectSingleNode("urlPOP3").InnerText
            Catch ex As Exception
                urlPOP3 = ""
            End Try
            Try
                portPOP3 = nodedate.SelectSingleNode("portPOP3").InnerText
            Catch ex As Exception
                portPOP3 = ""
            End Try
            Try
                loginPOP3 = nodedate.SelectSingleNode("loginPOP3").InnerText
            Catch ex As Exception
                loginPOP3 = ""
            End Try
            Try
                passPOP3 = nodedate.SelectSingleNode("passPOP3").InnerText
            Catch ex As Exception
                passPOP3 = ""
            End Try
            Try
                ' Here the text is converted to Byte directly. "1" gives 1, while an empty or
                ' non-numeric element throws InvalidCastException and the Catch sets 0. The result
                ' is the same unticked checkbox that Val would give.
                topCompression = nodedate.SelectSingleNode("topCompression").InnerText
            Catch ex As Exception
                topCompression = 0
            End Try
            Try
                topChiffrement = nodedate.SelectSingleNode("topChiffrement").InnerText
            Catch ex As Exception
                topChiffrement = 0
            End Try
            Try
                topAffichDiagSTS = nodedate.SelectSingleNode("topAffichDiagSTS").InnerText
            Catch ex As Exception
                topAffichDiagSTS = 0
            End Try
            Try
                topDesactivSTS = nodedate.SelectSingleNode("topDesactivSTS").InnerText
            Catch ex As Exception
                topDesactivSTS = 0
            End Try
            Try
                topSupprimerNonSV = nodedate.SelectSingleNode("topSupprimerNonSV").InnerText
            Catch ex As Exception
                topSupprimerNonSV = 0
            End Try
            Try
                nbMaxFseParLot = nodedate.SelectSingleNode("nbMaxFseParLot").InnerText
            Catch ex As Exception
                nbMaxFseParLot = ""
            End Try
            Try
                modeFonc = nodedate.SelectSingleNode("modeFonc").InnerText
            Catch ex As Exception
                modeFonc = ""
            End Try
            Try
                numOCT = nodedate.SelectSingleNode("numOCT").InnerText
            Catch ex As Exception
                numOCT = ""
            End Try
            Try
                typeDestOCT = nodedate.SelectSingleNode("typeDestOCT").InnerText
            Catch ex As Exception
                typeDestOCT = ""
            End Try
            Try
                appliOCT = nodedate.SelectSingleNode("appliOCT").InnerText
            Catch ex As Exception
                appliOCT = ""
            End Try
            Try
                balOCT = nodedate.SelectSingleNode("balOCT").InnerText
            Catch ex As Exception
                balOCT = ""
            End Try
            Try
                topFSEEnrichieOCT = nodedate.SelectSingleNode("topFSEEnrichieOCT").InnerText
            Catch ex As Exception
                topFSEEnrichieOCT = 0
            End Try
            Try
                topADR = nodedate.SelectSingleNode("topADR").InnerText
            Catch ex As Exception
                topADR = 0
            End Try
            Try
                topMajSilencieuseConventions = nodedate.SelectSingleNode("topMajSilencieuseConventions").InnerText
            Catch ex As Exception
                topMajSilencieuseConventions = 0
            End Try
            Try
                modeTALNEVEX = nodedate.SelectSingleNode("modeTALNEVEX").InnerText
            Catch ex As Exception
                modeTALNEVEX = ""
            End Try
            Try
                typeDestinaireARLSCOR = nodedate.SelectSingleNode("typeDestinaireARLSCOR").InnerText
            Catch ex As Exception
                typeDestinaireARLSCOR = ""
            End Try
            Try
                codeRegionTALNEVEX = nodedate.SelectSingleNode("codeRegionTALNEVEX").InnerText
            Catch ex As Exception
                codeRegionTALNEVEX = ""
            End Try
            Try
                tailleMaxPDFSCOR = nodedate.SelectSingleNode("tailleMaxPDFSCOR").InnerText
            Catch ex As Exception
                tailleMaxPDFSCOR = ""
            End Try
            Try
                tailleMaxLotTALNEVEX = nodedate.SelectSingleNode("tailleMaxLotTALNEVEX").InnerText
            Catch ex As Exception
                tailleMaxLotTALNEVEX = ""
            End Try

            'Assignation  ====>  Fenêtre creerParamPS
            creerParamPS.Cb_Specialite.SelectedValue = codeSpec
            creerParamPS.Tb_TypeEmetteur.Text = typeEmet
            creerParamPS.Tb_AdresseMail.Text = mailFact
            creerParamPS.Tb_UrlSmtp.Text = urlSMTP
            creerParamPS.Tb_PortSMTP.Text = portSMTP

            ' Any non-zero flag ticks its checkbox: "1" and "2" both tick it, and only 0 leaves it
            ' unticked.
            If authSMTP <> 0 Then
                creerParamPS.Chb_AuthenSMTP.Checked = True
            Else
                creerParamPS.Chb_AuthenSMTP.Checked = False
            End If

            If sslSMTP <> 0 Then
                creerParamPS.Chb_SSL.Checked = True
            Else
                creerParamPS.Chb_SSL.Checked = False
            End If

            creerParamPS.Tb_IdentifiantSMTP.Text = loginSMTP
            creerParamPS.Tb_MotPasseSMTP.Text = passSMTP
            creerParamPS.Tb_UrlPop3.Text = urlPOP3
            creerParamPS.Tb_PortPOP3.Text = portPOP3
            creerParamPS.Tb_IdentifiantPOP3.Text = loginPOP3
            creerParamPS.Tb_MotPassePOP3.Text = passPOP3
            If topCompression <> 0 Then
                creerParamPS.Chb_TopCompression.Checked = True
            Else
                creerParamPS.Chb_TopCompression.Checked = False
            End If
            If topChiffrement <> 0 Then
                creerParamPS.Chb_topChiffrement.Checked = True
            Else
                creerParamPS.Chb_topChiffrement.Checked = False
            End If
            If topAffichDiagSTS <> 0 Then
                creerParamPS.Chb_topAffichDiagSTS.Checked = True
            Else
                creerParamPS.Chb_topAffichDiagSTS.Checked = False
            End If
            If topDesactivSTS <> 0 Then
                creerParamPS.Chb_DesactiveSTS.Checked = True
            Else
                creerParamPS.Chb_DesactiveSTS.Checked = False
            End If
            If topSupprimerNonSV <> 0 Then
                creerParamPS.Chb_SupprimeMAilNoSv.Checked = True
            Else
                creerParamPS.Chb_SupprimeMAilNoSv.Checked = False
            End If
            creerParamPS.Tb_NombreFSE_Lot.Text = nbMaxFseParLot
            creerParamPS.Tb_NombreFSE_Lot.Text = nbMaxFseParLot
            creerParamPS.Cb_ModeFonc.Text = modeFonc
            creerParamPS.Tb_NombreFSE_Lot.Text = nbMaxFseParLot
            creerParamPS.Tb_NoOCT.Text = numOCT
            creerParamPS.Tb_TypeDestinataireOCT.Text = typeDestOCT
            creerParamPS.Tb_ApplicationOCT.Text = appliOCT
            creerParamPS.Tb_MailOCT.Text = balOCT
            If topFSEEnrichieOCT <> 0 Then
                creerParamPS.Chb_FSE_Enrichies.Checked = True
            Else
                creerParamPS.Chb_FSE_Enrichies.Checked = False
            End If
            creerParamPS.Cb_ModeTALNEVEX.Text = modeTALNEVEX
            creerParamPS.Cb_DestinataireTALNEVEX.Text = typeDestinaireARLSCOR
            creerParamPS.Cb_CodeRegionTalnevex.SelectedValue = codeRegionTALNEVEX
            creerParamPS.Tb_TailleMaxiDocument.Text = tailleMaxPDFSCOR
            creerParamPS.Tb_TailleMAxiLot.Text = tailleMaxLotTALNEVEX
            If topADR <> 0 Then
                creerParamPS.Chb_TopADR.Checked = True
            Else
                creerParamPS.Chb_TopADR.Checked = False
            End If
            If topMajSilencieuseConventions <> 0 Then
                creerParamPS.Chb_TopMajSilencieuse.Checked = True
            Else
                creerParamPS.Chb_TopMajSilencieuse.Checked = False
            End If
        Next

        ' True is returned even when the file held no paramPS node or a failure code; the outcome
        ' of the call itself is reported by r_getinfos_ParamPS.
        Return True

    End Function

    ''' <summary>
    ''' Requests the date and time held by the reader resource named Log_SV through lireDateLecteur.
    ''' The reply is saved as ws_response_lireDateLecteur.xml for r_Get_Date_Lecteur. Returns True
    ''' once the reply is stored, and False on exceptions, which set ZtCode to "222".
    ''' </summary>
    Public Function Get_Date_Lecteur()

        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim req_url As String = ""

        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim numIdentFact As String = ""

        numIdentFact = creerParamPS.Tb_NoFacturation.Text

        ' The resource name Log_SV is fixed in the query and is the same one Update_DateLecteur
        ' writes to.
        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/lireDateLecteur?idSession=" & Accueil.ZT_IDSession.Text & "&nomRessLect=Log_SV"

        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireDateLecteur"
            End If
            Accueil.ZtDescription.Text = reponse_text

            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\ws_response_lireDateLecteur.xml")
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            openErr = Archivage_Request_Response("RSP", "lireDateLecteur", Application.StartupPath & "\ws_response_lireDateLecteur.xml")
            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "222"
            Accueil.ZtLibelle.Text = "Erreur lireDateLecteur"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "lireDateLecteur")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Reads ws_response_lireDateLecteur.xml and shows the reader date and time in the DateLecteur
    ''' form. It reports codeRetour and libRetour through the ByRef arguments and Accueil, and
    ''' returns True when codeRetour is numerically 0. Other codes are shown in a critical box.
    ''' </summary>
    Public Function r_Get_Date_Lecteur(ByRef codeRetour, ByRef libRetour, ByRef idSession)

        Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim Dt_DateLecteur As DateTime : Dim Dt_TimeLecteur As DateTime : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = "" : Dim rep As Boolean
        Dim str_Dt_DateLecteur As String = ""
        Dim str_Dt_TimeLecteur As String = ""


        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_lireDateLecteur.xml")
        RetnodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodedate In RetnodeList
            Try
                codeRetour = nodedate.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nodedate.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture ws_response_supprimerParamPS"
            End Try

            Try
                ' The timestamp sits under lireDateLecteur/dateHeureLect, relative to the
                ' HTTPResponse node. If it is absent, the string stays empty.
                str_Dt_DateLecteur = nodedate.SelectSingleNode("lireDateLecteur/dateHeureLect").InnerText
            Catch ex As Exception
                str_Dt_DateLecteur = ""
            End Try
            ' The value is 14 digits laid out as year (0-3), month (4-5), day (6-7), hour (8-9),
            ' minute (10-11) and second (12-13). It is rebuilt as day/month/year plus
            ' hour:minute:second. Shorter text is left as it is, and the time string stays empty.
            If str_Dt_DateLecteur.Length >= 14 Then
                str_Dt_TimeLecteur = str_Dt_DateLecteur.Substring(8, 2) & ":" & str_Dt_DateLecteur.Substring(10, 2) & ":" & str_Dt_DateLecteur.Substring(12, 2)
                str_Dt_DateLecteur = str_Dt_DateLecteur.Substring(6, 2) & "/" & str_Dt_DateLecteur.Substring(4, 2) & "/" & str_Dt_DateLecteur.Substring(0, 4)
            End If

            Try
                ' Convert.ToDateTime parses with the current culture, so the day/month/year string
                ' is read correctly only where the culture puts the day first. Any parse failure,
                ' including the empty time string, is swallowed, and the DateLecteur controls are
                ' left unchanged from the failing step on.
                Dt_DateLecteur = Convert.ToDateTime(str_Dt_DateLecteur)
                DateLecteur.Dt_DateLecteur.Text = Dt_DateLecteur
                Dt_TimeLecteur = Convert.ToDateTime(str_Dt_TimeLecteur)
                ' Parsing a bare time gives today's date combined with that time.
                DateLecteur.Dt_HeureLecteur.Value = Dt_TimeLecteur
            Catch ex As Exception
            End Try

            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next
        If Val(codeRetour) = 0 Then
            Return True
        Else
            MsgBox("Code N° : " & codeRetour & vbCrLf & libRetour, MsgBoxStyle.Critical)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads the date and time entered in the DateLecteur form and turns them into one 14-digit
    ''' string of year, month, day, hour, minute and second. It sends that string to
    ''' modifierDateLecteur for the Log_SV resource and saves the reply as
    ''' ws_response_updateDateLecteur.xml for R_Update_DateLecteur. Returns True once stored, and
    ''' False on exceptions, which set ZtCode to "223".
    ''' </summary>
    Public Function Update_DateLecteur()

        Dim request_fichier As String = "" : Dim newNode As XmlNode : Dim xmlDoc As XmlDocument : Dim xmlWriter As XmlTextWriter : Dim openErr As Boolean : Dim fichier_actes As String = ""

        Dim no_ident_patient_tiers As String = ""
        Dim str_DateTime As String = "" : Dim Dt_DateLecteur As DateTime : Dim Dt_TimeLecteur As DateTime

        ' Both conversions run before the Try, so text that cannot be parsed as a date or time
        ' throws to the caller without touching the Accueil fields.
        Dt_DateLecteur = Convert.ToDateTime(DateLecteur.Dt_DateLecteur.Text)
        ' Each part is zero-padded to a fixed width: year 7 becomes "0007", month 3 becomes "03"
        ' and day 9 becomes "09", so this part always has 8 characters.
        str_DateTime = Format(Dt_DateLecteur.Year, "0000") & Format(Dt_DateLecteur.Month, "00") & Format(Dt_DateLecteur.Day, "00")
        Dt_TimeLecteur = Convert.ToDateTime(DateLecteur.Dt_HeureLecteur.Text)
        ' Adding the two-digit hour, minute and second, with second 5 becoming "05", gives the 14
        ' characters that r_Get_Date_Lecteur slices.
        str_DateTime = str_DateTime & Format(Dt_TimeLecteur.Hour, "00") & Format(Dt_TimeLecteur.Minute, "00") & Format(Dt_TimeLecteur.Second, "00")


        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim req_url As String = ""
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim ws_respo As String = ""

        ' The timestamp contains only digits, so it is placed in the query without encoding.
        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/modifierDateLecteur?idSession=" & Accueil.ZT_IDSession.Text & "&nomRessLect=Log_SV&dateHeureLect=" & str_DateTime
        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireDateLecteur"
            End If
            Accueil.ZtDescription.Text = reponse_text

            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\ws_response_updateDateLecteur.xml")
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            openErr = Archivage_Request_Response("RSP", "updateDateLecteur", Application.StartupPath & "\ws_response_updateDateLecteur.xml")
            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "223"
            Accueil.ZtLibelle.Text = "Erreur updateDateLecteur"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "updateDateLecteur")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Reads ws_response_updateDateLecteur.xml and fills the ByRef codeRetour and libRetour and the
    ''' Accueil fields. Returns True when codeRetour is numerically 0. Unlike the other readers, it
    ''' shows no message box on failure.
    ''' </summary>
    Public Function R_Update_DateLecteur(ByRef codeRetour, ByRef libRetour, ByRef idSession)

        Dim nodedate As XmlNode : Dim RetnodeList As XmlNodeList = Nothing
        Dim doc As New XmlDocument : Dim Dt_DateLecteur As DateTime : Dim Dt_TimeLecteur As DateTime : Dim code As String = ""
        Dim idx0, idx1, idx As Integer : Dim reponse As String = "" : Dim Val_R2 As String = "" : Dim openErr As Boolean
        Dim fichier_R2 As String = "" : Dim rep As Boolean
        Dim str_Dt_DateLecteur As String = ""
        Dim str_Dt_TimeLecteur As String = ""


        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_updateDateLecteur.xml")
        RetnodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodedate In RetnodeList
            Try
                codeRetour = nodedate.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nodedate.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture ws_response_supprimerParamPS"
            End Try


            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
        Next
        If Val(codeRetour) = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Makes sure Accueil holds both a billing number and a situation number. If both fields are
    ''' already filled it returns True at once; otherwise it runs Sv_Facturation.flireCPS and
    ''' searches Ws_response_lireCPS.xml. A situation matches on the billing number from
    ''' Sv_Database.Get_noFacturation and, when noSituation is positive, on that situation number.
    ''' The first match fills the fields and sets zt_modeSecur to "1"; no match sets "4" and returns
    ''' False.
    ''' </summary>
    Public Function R_Controle_Situation_Facturation(noSituation)

        ' A string compared with > "" is true for any non-empty text, so "0" counts as filled.
        ' Both operands are always evaluated, because And does not short-circuit.
        If Accueil.Zt_noSituation.Text > "" And Accueil.Zt_noFacturation.Text > "" Then
            Return True
        End If
        ' flireCPS must return True before the lireCPS reply file is loaded below.
        If Sv_Facturation.flireCPS() = False Then
            Return False
        End If

        Dim nodeList As XmlNodeList
        Dim node As XmlNode
        Dim xmlDoc As New XmlDocument
        Dim no_ident_fact As String = ""
        Dim nom_PS As String = ""
        Dim no_situation As String = ""
        Dim openErr As Boolean
        Dim fic_R3 As String = ""
        Dim NomPatient As String = ""
        Dim PrenomPatient As String = ""

        Dim cle_Clt As String = ""
        Dim Ret As Boolean = False
        Dim Nom_Prenom_Structure As String = ""
        Dim Actif_Prog As Boolean = False
        Dim date_naissance As String = ""
        Dim Civilite As String = ""
        Dim NTT As String = ""

        ' The billing number is placed between single quotes inside the XPath predicate, so it
        ' must not contain a single quote.
        Ret = Sv_Database.Get_noFacturation(no_ident_fact, Nom_Prenom_Structure, Actif_Prog, date_naissance, Civilite, NTT)
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(Application.StartupPath & "\Ws_response_lireCPS.xml")
        nodeList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        ' A positive situation number narrows the search to that numLogSituation. "0", empty or
        ' non-numeric text gives Val 0, which accepts any situation for the billing number, and
        ' the first one in document order is taken.
        If Val(noSituation) > 0 Then
            nodeList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/empreinteCPS/situation[numIdentFact='" & no_ident_fact & "'][numLogSituation='" & noSituation & "']")
        Else
            nodeList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/empreinteCPS/situation[numIdentFact='" & no_ident_fact & "']")
        End If
        For Each node In nodeList
            Try
                no_ident_fact = node.SelectSingleNode("numIdentFact").InnerText
                ' noSituation is a ByVal parameter by default, so the value read here reaches
                ' Accueil.Zt_noSituation but not the caller.
                noSituation = node.SelectSingleNode("numLogSituation").InnerText
                Accueil.Zt_noFacturation.Text = no_ident_fact
                Accueil.Zt_noSituation.Text = noSituation
                Accueil.zt_modeSecur.Text = "1"
                ' The loop returns on its first node, so at most one situation is examined. A node
                ' missing either child clears the fields and returns False.
                Return True
            Catch ex As Exception
                Accueil.Zt_noFacturation.Text = ""
                Accueil.Zt_noSituation.Text = ""
                Accueil.zt_modeSecur.Text = "4"
                Return False
            End Try
        Next
        Accueil.zt_modeSecur.Text = "4"
        Return False

    End Function

    ''' <summary>
    ''' Lists the situations found in Ws_response_lireCPS.xml in
    ''' listeSituationsActives.Lb_ListSituations. The reply's codeRetour is checked first, and a
    ''' negative code is shown in a message box and ends with False. Otherwise the Accueil billing
    ''' and situation numbers are cleared and one row is added per situation.
    ''' </summary>
    Public Function Get_ListeSituationsActives()

        Dim i As Integer
        Dim libRetour As String = ""
        Dim codeRetour As Integer
        Dim idSession As String
        Dim nodeList As XmlNodeList = Nothing
        Dim nodeClient As XmlNode
        Dim xmlDoc As New XmlDocument
        Dim dt_DateReleve As DateTime
        Dim No_Rss As String = ""
        Dim no_ident_pres As String = ""
        Dim cle_clt As String = ""
        Dim Nom_Prenom_Structure As String = ""
        Dim type_dest_fact As String = ""
        Dim indic_dispensateur As String = ""
        Dim regime As String = ""
        Dim caisse As String = ""
        Dim centre As String = ""
        Dim libelle_structure As String = ""
        Dim cle As String = ""
        Dim openErr As Boolean
        Dim no_ident_fact As String = ""
        Dim Ret As Boolean = False


        Dim no_facturation As String = ""
        Dim Actif_Prog As Boolean = False
        Dim date_naissance As String = ""
        Dim Civilite As String = ""
        Dim NTT As String = ""
        Ret = Sv_Database.Get_noFacturation(no_ident_fact, no_facturation, Actif_Prog, date_naissance, Civilite, NTT)
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(Application.StartupPath & "\Ws_response_lireCPS.xml")


        nodeList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodeClient In nodeList
            Try
                ' A missing codeRetour, libRetour or idSession sets the code to -1000, so the
                ' check below rejects the reply. If the root is not HTTPResponse, the loop never
                ' runs and codeRetour stays 0.
                codeRetour = Val(nodeClient.SelectSingleNode("codeRetour").InnerText)
                libRetour = nodeClient.SelectSingleNode("libRetour").InnerText
                idSession = nodeClient.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try

        Next
        ' Only negative codes stop here; zero and positive codes go on to list the situations.
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "Get_ListeSituationsActives")
            Return False
        End If
        ' Both Accueil fields are emptied before listing, so R_Controle_Situation_Facturation
        ' skips its early return until they are filled again.
        Accueil.Zt_noFacturation.Text = ""
        Accueil.Zt_noSituation.Text = ""
        nodeList = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/empreinteCPS/situation")
        For Each nodeClient In nodeList
            Try
                no_ident_pres = nodeClient.SelectSingleNode("numIdentFact").InnerText
                ' The last character of numIdentFact is split off as the key: "123456789" gives
                ' key "9" and number "12345678". An empty value makes Substring throw, and the
                ' Catch turns that into False.
                cle = no_ident_pres.Substring(no_ident_pres.Length - 1, 1)
                no_ident_pres = no_ident_pres.Substring(0, no_ident_pres.Length - 1)
                No_Rss = nodeClient.SelectSingleNode("numLogSituation").InnerText
                Nom_Prenom_Structure = nodeClient.SelectSingleNode("raisSocStruct").InnerText
                ' The columns are the situation number, structure name, number without key, key,
                ' and a final 0 that SubItems.Add receives as the string "0".
                Dim lvsitesActifs As New ListViewItem(No_Rss)
                lvsitesActifs.SubItems.Add(Nom_Prenom_Structure)
                lvsitesActifs.SubItems.Add(no_ident_pres)
                lvsitesActifs.SubItems.Add(cle)
                lvsitesActifs.SubItems.Add(0)
                ' The list is not cleared here, so each call appends to the rows it already holds.
                ' A failing node returns False and keeps the rows added before it.
                listeSituationsActives.Lb_ListSituations.Items.Add(lvsitesActifs)
            Catch ex As Exception
                Return False
            End Try
        Next
        Return True

    End Function

    ''' <summary>
    ''' Requests the exemption rate labels for the regime in CodeRegime and the billing number from
    ''' Sv_Database.Get_noFacturation. The reply is saved as
    ''' ws_response_recupererInfosExonerations.xml, which Fill_SituationsExonerations and
    ''' Fill_SituationsExonerations_Optimum read. The URL is logged before sending, and an exit line
    ''' after success. Returns True once stored, and False with ZtCode "100" on exceptions.
    ''' </summary>
    Public Function getinfos_Exonerations(ByRef CodeRegime As String)

        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim req_url As String = ""
        Dim numIdentFact_PS As String = ""
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim req_response As String = ""
        Dim req_datecreation As String = ""
        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim no_facturation As String = ""
        Dim Nom_Prenom_Structure As String = ""
        Dim Actif_Prog As Boolean = False
        Dim date_naissance As String = ""
        Dim Civilite As String = ""
        Dim NTT As String = ""

        numIdentFact_PS = creerParamPS.Tb_NoFacturation.Text
        Sv_Database.Get_noFacturation(no_facturation, Nom_Prenom_Structure, Actif_Prog, date_naissance, Civilite, NTT)

        data = ""
        ' Neither CodeRegime nor the billing number is URL-encoded; both go into the query as they
        ' are.
        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/recupererListeLibellesTauxExonerations?idSession=" & Accueil.ZT_IDSession.Text & "&regime=" & CodeRegime & "&numIdentFact=" & no_facturation
        Logs_PrilaVo("getinfos_Exonerations - " & req_url)
        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service recupererListeLibellesTauxExonerations"
            End If
            Accueil.ZtDescription.Text = reponse_text

            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\ws_response_recupererInfosExonerations.xml")
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            openErr = Archivage_Request_Response("RSP", "getinfosExonerations", Application.StartupPath & "\ws_response_recupererInfosExonerations.xml")
            ' TopMost keeps the Facturer form above other windows from this point on, and it is
            ' set only on the success path.
            Facturer.TopMost = True
            Logs_PrilaVo("getinfos_Exonerations - Sortie")
            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur getinfos_Exonerations"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "getinfos_Exonerations")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Fills Facturer.Cb_Exonerations from the saved exemption reply once codeRetour passes its
    ''' check. Each libelleTaux entry becomes a row with a two-digit code in C1 and "code - label"
    ''' in C2. The table is bound only after every row is read, with C1 as the value and C2 as the
    ''' display text.
    ''' </summary>
    Public Function Fill_SituationsExonerations()

        Dim no_facturation As String = ""
        Dim i As Integer
        Dim libRetour As String = ""
        Dim idSession As String = ""
        Dim nodeList As XmlNodeList = Nothing
        Dim node As XmlNode
        Dim doc As New XmlDocument
        Dim code As String = ""
        Dim libelle As String = ""
        Dim codeRetour As Integer
        Dim Ret As Boolean = False
        Dim bDataTable As DataTable
        Dim InfFact As String = ""


        Logs_PrilaVo("Fill_SituationsExonerations - Entrée OK")
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_recupererInfosExonerations.xml")
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each node In nodeList
            Try
                ' As in Get_ListeSituationsActives, a missing header element gives -1000, and only
                ' negative codes are rejected.
                codeRetour = Val(node.SelectSingleNode("codeRetour").InnerText)
                libRetour = node.SelectSingleNode("libRetour").InnerText
                idSession = node.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try
        Next
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "Get_ListeSituationsActives")
            Return False
        End If
        bDataTable = New DataTable()
        bDataTable.Columns.Add("C1")
        bDataTable.Columns.Add("C2")
        ' The data source is removed before Items.Clear, because a bound ComboBox does not allow
        ' its Items collection to be changed directly.
        Facturer.Cb_Exonerations.DataSource = Nothing
        Facturer.Cb_Exonerations.Items.Clear()
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse/listeLibellesTaux/libelleTaux")
        For Each node In nodeList
            Try
                code = node.SelectSingleNode("cleLibelleTaux").InnerText
                libelle = node.SelectSingleNode("libelle").InnerText
                ' Format pads the numeric value to two digits: "3" gives "03", "12" stays "12",
                ' and non-numeric text gives "00".
                code = Format(Val(code), "00")
                ' For code "03" and label L, the row added is ("03", "03 - L").
                bDataTable.Rows.Add(code, code & " - " & libelle)
            Catch ex As Exception
                InfFact = "Fill_SituationsExonerations - " + ex.Message
                Logs_PrilaVo(InfFact)
                ' An entry missing cleLibelleTaux or libelle is logged and ends the fill with
                ' False before binding. The combo box stays empty, since it was cleared above.
                Return (False)
            End Try
        Next
        Logs_PrilaVo("Fill_SituationsExonerations - Sortie OK")
        Facturer.Cb_Exonerations.DataSource = bDataTable
        Facturer.Cb_Exonerations.ValueMember = "C1"
        Facturer.Cb_Exonerations.DisplayMember = "C2"
        ' DropDown style lets the user type into the box as well as pick from the list.
        Facturer.Cb_Exonerations.DropDownStyle = ComboBoxStyle.DropDown
        Return (True)
    End Function

    ''' <summary>
    ''' Reads the same exemption reply as Fill_SituationsExonerations, but stores each entry in the
    ''' temporary database through tmp_Database.Insert_ListeExonerations instead of a combo box.
    ''' Codes are padded to two digits and labels are built as "code-label" without spaces, for
    ''' example "03-L". Nothing is deleted first. A malformed entry stops the loop with False after
    ''' the earlier entries were already inserted.
    ''' </summary>
    Public Function Fill_SituationsExonerations_Optimum()

        Dim no_facturation As String = ""
        Dim i As Integer
        Dim libRetour As String = ""
        Dim idSession As String = ""
        Dim nodeList As XmlNodeList = Nothing
        Dim node As XmlNode
        Dim doc As New XmlDocument
        Dim code As String = ""
        Dim libelle As String = ""
        Dim codeRetour As Integer
        Dim Ret As Boolean = False

        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_recupererInfosExonerations.xml")
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each node In nodeList
            Try
                codeRetour = Val(node.SelectSingleNode("codeRetour").InnerText)
                libRetour = node.SelectSingleNode("libRetour").InnerText
                idSession = node.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try
        Next
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "Get_ListeSituationsActives")
            Return False
        End If
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse/listeLibellesTaux/libelleTaux")
        For Each node In nodeList
            Try
                code = node.SelectSingleNode("cleLibelleTaux").InnerText
                libelle = node.SelectSingleNode("libelle").InnerText
                code = Format(Val(code), "00")
                libelle = code & "-" & libelle
                tmp_Database.Insert_ListeExonerations(code, libelle)
            Catch ex As Exception
                Return False
            End Try
        Next
        Return True

    End Function

    ''' <summary>
    ''' Requests the invoices never placed in a batch for the billing number from
    ''' Sv_Database.Get_noFacturation. The reply is saved as
    ''' ws_response_listerFacturesnonmisesenLot.xml, the file that foundfacturenonmiseenlot,
    ''' fill_facturesAttente and controlePJ all read. Returns True once stored, and False with
    ''' ZtCode "100" on exceptions.
    ''' </summary>
    Public Function listerFacturesnonmisesenLot()

        Dim data As String
        Dim stream As Stream
        Dim encoding As Encoding
        Dim reponse_code As String
        Dim req_url As String = ""
        Dim requete As HttpWebRequest
        Dim swSend As StreamWriter
        Dim req_response As String = ""
        Dim req_datecreation As String = ""
        Dim srReceive As StreamReader
        Dim WebResp As WebResponse
        Dim reponse_text As String
        Dim WebHead As WebHeaderCollection
        Dim openErr As Boolean
        Dim no_facturation As String = ""
        Dim Nom_Prenom_Structure As String = ""
        Dim Actif_Prog As Boolean = False
        Dim date_naissance As String = ""
        Dim Civilite As String = ""
        Dim NTT As String = ""

        Sv_Database.Get_noFacturation(no_facturation, Nom_Prenom_Structure, Actif_Prog, date_naissance, Civilite, NTT)
        data = ""

        req_url = "http://" & Accueil.ZtUrl.Text & "/areafse/extraireFacturesJamaisMisesEnLot?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & no_facturation

        data = ""
        requete = CType(HttpWebRequest.Create(req_url), HttpWebRequest)
        requete.Method = "POST"
        encoding = Encoding.UTF8
        Dim buffer() As Byte = encoding.GetBytes(data)
        requete.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; " & _
            "rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        requete.Accept = "*/*"
        requete.ServicePoint.Expect100Continue = False
        requete.ContentType = "application/json"
        requete.ContentLength = buffer.Length
        WebHead = requete.Headers
        WebHead.Add("Pragma", "no-cache")
        Try
            stream = requete.GetRequestStream()
            stream.Write(buffer, 0, buffer.Length)
            stream.Close()
            WebResp = requete.GetResponse()
            stream = WebResp.GetResponseStream()
            srReceive = New StreamReader(stream)
            reponse_text = srReceive.ReadToEnd()

            If CType(WebResp, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(WebResp, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service listerFacturesnonmisesenLot"
            End If
            Accueil.ZtDescription.Text = reponse_text

            Dim swAccept As StreamWriter
            swAccept = New StreamWriter(Application.StartupPath & "\ws_response_listerFacturesnonmisesenLot.xml")
            swAccept.WriteLine(reponse_text)
            swAccept.Close()
            srReceive.Close()
            stream.Close()
            WebResp.Close()
            openErr = Archivage_Request_Response("RSP", "listerFacturesnonmisesenLot", Application.StartupPath & "\ws_response_listerFacturesnonmisesenLot.xml")
            Return (True)

        Catch exp As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur listerFacturesnonmisesenLot"
            MsgBox(exp.Message, MsgBoxStyle.Critical, "listerFacturesnonmisesenLot")
            Accueil.ZtDescription.Text = exp.Message
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Tells whether the invoice number in Accueil.Zt_Option1 appears in the saved list of invoices
    ''' not yet batched. The header codeRetour is checked first, then the factures are compared in
    ''' document order and the first exact match returns True.
    ''' </summary>
    Public Function foundfacturenonmiseenlot(ByVal d_fact)

        Dim no_facturation As String = ""
        Dim i As Integer
        Dim libRetour As String = ""
        Dim idSession As String = ""
        Dim nodeList As XmlNodeList = Nothing
        Dim node As XmlNode
        Dim doc As New XmlDocument
        Dim code As String = ""
        Dim libelle As String = ""
        Dim Ret As Boolean = False
        Dim d_fact_str As String = ""
        Dim str_no_fact As String = ""
        Dim numFacture As String = ""
        Dim dateFacture As String = ""
        Dim codeRetour As Integer

        ' The number is zero-padded to nine digits, so "4521" becomes "000004521". It is then
        ' compared as text, so it matches only a numFacture written with the same nine digits.
        str_no_fact = Format(Val(Accueil.Zt_Option1.Text), "000000000")
        numFacture = ""
        dateFacture = ""
        d_fact_str = ""
        Ret = False

        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_listerFacturesnonmisesenLot.xml")
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each node In nodeList
            Try
                codeRetour = Val(node.SelectSingleNode("codeRetour").InnerText)
                libRetour = node.SelectSingleNode("libRetour").InnerText
                idSession = node.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try
        Next
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "foundfacturenonmiseenlot")
            Return False
        End If

        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse/extractFactures/facture")
        For Each node In nodeList
            Try
                numFacture = node.SelectSingleNode("numFacture").InnerText
                ' d_fact is declared ByVal, so the date read here stays inside the function.
                d_fact = node.SelectSingleNode("dateFacture").InnerText
                If numFacture = str_no_fact Then
                    Return (True)
                End If
            Catch ex As Exception
                ' A facture missing numFacture or dateFacture ends the search with False, even if
                ' a later entry would have matched.
                Return (False)
            End Try
        Next

        Return (False)

    End Function

    ''' <summary>
    ''' Rebuilds the temporary invoice list from the saved reply of invoices not yet batched. Each
    ''' invoice is looked up first among glasses records, then among lens records, in Db_Database.
    ''' An invoice found in neither is passed to fsupprimerFacture. A found invoice gets its status
    ''' from Sv_Database.get_infos_facture_Statut and is inserted through
    ''' tmp_Database.insert_listeFactures.
    ''' </summary>
    Public Function fill_facturesAttente()

        Dim no_facturation As String = ""
        Dim codeRetour As Integer
        Dim libRetour As String = ""
        Dim idSession As String = ""
        Dim nodeList As XmlNodeList = Nothing
        Dim node As XmlNode
        Dim doc As New XmlDocument
        Dim str_numFact As String = ""
        Dim str_DateFactureCPS As String = ""
        Dim openErr As Boolean
        Dim ret As Boolean = False
        Dim critere_sel As String = ""
        Dim No_RSS As String = ""
        Dim No_Fact As Long
        Dim code_regime As String = ""
        Dim Type_Consult As String = ""
        Dim d_fact As String = ""
        Dim numFact As String = ""
        Dim Actes_Lunettes As Boolean = False
        Dim Actes_Lentilles As Boolean = False
        Dim type_demande As Long
        Dim no_ident_patient_tiers As String = ""
        Dim Zto_codeRegime As String = ""
        Dim Zto_statut As String = ""
        Dim Zto_RSS_ss_gpmt As Long
        Dim Zto_type_Consult As Long
        Dim Zto_Erreur As String = ""

        ' The temporary list is emptied first; if that fails, the function stops with ZtCode "385"
        ' before reading anything.
        If tmp_Database.Delete_ListeFactures() = False Then
            Accueil.ZtCode.Text = "385"
            Accueil.ZtLibelle.Text = "Erreur Retour Liste Factures"
            Accueil.ZtDescription.Text = "Erreur Retour Liste Factures"
            Return (False)
        End If

        str_numFact = Format(Val(Accueil.Zt_Option1.Text), "000000000")
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_listerFacturesnonmisesenLot.xml")
        Logs_PrilaVo("fill_facturesAttente - " & Application.StartupPath & "\ws_response_listerFacturesnonmisesenLot.xml")
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each node In nodeList
            Try
                codeRetour = Val(node.SelectSingleNode("codeRetour").InnerText)
                libRetour = node.SelectSingleNode("libRetour").InnerText
                idSession = node.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try
        Next
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "fill_facturesAttente")
            Return False
        End If
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse/extractFactures/facture")
        For Each node In nodeList
            Try
                numFact = node.SelectSingleNode("numFacture").InnerText
                d_fact = node.SelectSingleNode("dateFacture").InnerText
                Logs_PrilaVo("fill_facturesAttente - " & numFact & " *  " & d_fact)
                ' The lookup outputs are reset for each invoice, so values from the previous
                ' invoice are not carried over when a lookup leaves them unchanged.
                Type_Consult = ""
                No_RSS = ""
                Zto_codeRegime = ""
                type_demande = 0
                Zto_type_Consult = 0
                Actes_Lunettes = False
                Actes_Lentilles = False
                ' Glasses take precedence: lens records are searched only when no glasses record
                ' matched. Type_Consult therefore ends as "Lunettes", "Lentilles" or empty.
                Actes_Lunettes = Db_Database.search_facture_Lunettes(numFact, d_fact, No_RSS, Zto_codeRegime, type_demande, Zto_type_Consult)
                If Actes_Lunettes = True Then 'facture Lunettes...
                    Type_Consult = "Lunettes"
                Else
                    Actes_Lentilles = Db_Database.search_facture_Lentilles(numFact, d_fact, No_RSS, Zto_codeRegime, type_demande, Zto_type_Consult)
                    If Actes_Lentilles = True Then 'facture Lentilles...
                        Type_Consult = "Lentilles"
                    End If
                End If
                Logs_PrilaVo("fill_facturesAttente - " & Actes_Lunettes & " *  " & Actes_Lentilles)
                If Actes_Lunettes = False And Actes_Lentilles = False Then
                    ' An invoice with neither kind of record is handed to fsupprimerFacture with
                    ' its number and date, and is not added to the list.
                    Call fsupprimerFacture(numFact, d_fact)
                Else
                    ' Val drops the leading zeros of the text number, so "000004521" is stored as
                    ' 4521 in the Long.
                    No_Fact = Val(numFact)
                    Zto_statut = ""
                    Zto_RSS_ss_gpmt = 0
                    Zto_Erreur = ""

                    ret = Sv_Database.get_infos_facture_Statut(No_Fact, type_demande, Type_Consult, Zto_statut, Zto_RSS_ss_gpmt, Zto_Erreur)
                    ' The row is inserted whatever get_infos_facture_Statut returned. If that call
                    ' fills nothing, the status and error values keep the empty defaults set just
                    ' above.
                    tmp_Database.insert_listeFactures(No_RSS, Zto_codeRegime, Type_Consult, No_Fact, type_demande, d_fact, 0, Zto_type_Consult, Zto_statut, Zto_Erreur)
                End If
            Catch ex As Exception
                ' Any exception shows its message and stops with False; rows already inserted stay
                ' in the temporary list.
                MsgBox(ex.Message)
                Return False
            End Try
        Next
        Return True

    End Function

    ''' <summary>
    ''' Checks the supporting documents for each invoice in the saved list of invoices not yet
    ''' batched, and records missing ones through tmp_Database.insert_Erreur_Talnevex. Invoices
    ''' found in neither the glasses nor the lens records are skipped, not deleted as in
    ''' fill_facturesAttente. For the others a status is fetched, and if that lookup fails the
    ''' invoice goes to fsupprimerFacture. Otherwise "FSNC" is required unless the status is
    ''' Désynchro or Sesam-Vitale, and "ORDN" is always required.
    ''' </summary>
    Public Function controlePJ()

        Dim no_facturation As String = ""
        Dim codeRetour As Integer
        Dim libRetour As String = ""
        Dim idSession As String = ""
        Dim nodeList As XmlNodeList = Nothing
        Dim node As XmlNode
        Dim doc As New XmlDocument
        Dim str_numFact As String = ""

        Dim str_DateFactureCPS As String = ""
        Dim openErr As Boolean
        Dim ret As Boolean = False
        Dim critere_sel As String = ""
        Dim No_RSS As String = ""
        Dim No_Fact As Long
        Dim code_regime As String = ""
        Dim Type_Consult As String = ""
        Dim d_fact As String = ""
        Dim numFact As String = ""
        Dim Actes_Lunettes As Boolean = False
        Dim Actes_Lentilles As Boolean = False
        Dim type_demande As Long
        Dim no_ident_patient_tiers As String = ""
        Dim Zto_codeRegime As String = ""
        Dim Zto_statut As String = ""
        Dim Zto_RSS_ss_gpmt As Long
        Dim Zto_type_Consult As Long
        Dim Zto_Erreur As String = ""
        Dim K As Integer
        Dim MODE_TALNEVEX_F As String

        ' The previous error list is cleared first; a failure stops with ZtCode "385".
        If tmp_Database.Delete_ListeErreursPJ() = False Then
            Accueil.ZtCode.Text = "385"
            Accueil.ZtLibelle.Text = "Erreur Retour Liste Factures"
            Accueil.ZtDescription.Text = "Erreur Retour Liste Factures"
            Return (False)
        End If

        str_numFact = Format(Val(Accueil.Zt_Option1.Text), "000000000")
        numFact = ""
        d_fact = ""
        MODE_TALNEVEX_F = ""
        ' K numbers the error rows across all invoices and is incremented before each insert. An
        ' invoice missing both documents takes rows 1 and 2, and a following invoice missing only
        ' ORDN takes row 3.
        K = 0
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\ws_response_listerFacturesnonmisesenLot.xml")
        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each node In nodeList
            Try
                codeRetour = Val(node.SelectSingleNode("codeRetour").InnerText)
                libRetour = node.SelectSingleNode("libRetour").InnerText
                idSession = node.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try
        Next
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "fill_facturesAttente")
            Return False
        End If

        nodeList = doc.DocumentElement.SelectNodes("/HTTPResponse/extractFactures/facture")
        For Each node In nodeList
            Try
                numFact = node.SelectSingleNode("numFacture").InnerText
                d_fact = node.SelectSingleNode("dateFacture").InnerText
                Type_Consult = ""
                No_RSS = ""
                Zto_codeRegime = ""
                type_demande = 0
                Zto_type_Consult = 0
                Zto_statut = ""
                Zto_RSS_ss_gpmt = 0
                Zto_Erreur = ""
                Actes_Lunettes = False
                Actes_Lentilles = False
                Actes_Lunettes = Db_Database.search_facture_Lunettes(numFact, d_fact, No_RSS, Zto_codeRegime, type_demande, Zto_type_Consult)
                If Actes_Lunettes = True Then 'facture Lunettes...
                    Type_Consult = "Lunettes"
                Else
                    Actes_Lentilles = Db_Database.search_facture_Lentilles(numFact, d_fact, No_RSS, Zto_codeRegime, type_demande, Zto_type_Consult)
                    If Actes_Lentilles = True Then 'facture Lentilles...
                        Type_Consult = "Lentilles"
                    End If
                End If
                ' The empty Then branch skips invoices that have neither a glasses nor a lens
                ' record.
                If Actes_Lunettes = False And Actes_Lentilles = False Then
                Else
                    No_Fact = Val(numFact)

                    ret = Sv_Database.get_infos_facture_Statut(No_Fact, type_demande, Type_Consult, Zto_statut, Zto_RSS_ss_gpmt, Zto_Erreur)
                    If ret = True Then

                        Select Case Zto_statut
                            Case "Désynchro", "Sesam-Vitale"
                            Case Else
                                ' The mode variable is set just before each search, and the same
                                ' variable is stored in the error row, so each row records the
                                ' document kind that was looked for.
                                MODE_TALNEVEX_F = "FSNC"
                                ret = Sv_Database.Search_Document_TALNEVEX(type_demande, Type_Consult, numFact, Zto_statut, MODE_TALNEVEX_F)
                                If ret = False Then
                                    K = K + 1
                                    ret = tmp_Database.insert_Erreur_Talnevex(K, numFact, MODE_TALNEVEX_F, No_RSS, Zto_codeRegime)
                                End If
                        End Select

                        ' The ORDN search runs for every status, including Désynchro and
                        ' Sesam-Vitale.
                        MODE_TALNEVEX_F = "ORDN"
                        ret = Sv_Database.Search_Document_TALNEVEX(type_demande, Type_Consult, numFact, Zto_statut, MODE_TALNEVEX_F)
                        If ret = False Then
                            K = K + 1
                            ret = tmp_Database.insert_Erreur_Talnevex(K, numFact, MODE_TALNEVEX_F, No_RSS, Zto_codeRegime)
                        End If

                    Else
                        ' When get_infos_facture_Statut returns False, the invoice is handed to
                        ' fsupprimerFacture and no document check is made.
                        Call fsupprimerFacture(numFact, d_fact)
                    End If

                End If
            Catch ex As Exception
                ' An exception ends the check with False and no message; error rows inserted so
                ' far remain.
                Return False
            End Try
        Next
        Return True

    End Function

End Module
