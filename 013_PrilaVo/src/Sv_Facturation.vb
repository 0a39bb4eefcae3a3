' Calls two HTTP services, lireCPS and lireCV, each with an empty POST to a URL built from the
' host and session id typed on the Accueil form, and reports the outcome in that form's code,
' label and description boxes. Each call function saves the raw response body next to the
' executable. The matching R_ function later reloads that saved file, reads it with XPath and
' passes the values to Insert_ helpers, so the call has to succeed first or the parser reads a
' missing or older file. Get_modePCSC chooses the nomRessLect value in both URLs. MettreAJourIdEtc
' runs the CV and AMC searches and then hands both results to Create_Update_InfosCV.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Partial Module Sv_Facturation

    Dim logincookie As CookieContainer

#Region "FLIRECPS"
    ''' <summary>
    ''' Returns True once a response body has been read, saved and archived, and False when any step
    ''' throws. HttpWebRequest raises a WebException for error statuses, so most failures end in the
    ''' Catch with code 100. The Else branch only sees other non-error statuses, and the function
    ''' still returns True for them.
    ''' </summary>
    Public Function flireCPS()
        Dim wsurl, msg As String
        Dim request As HttpWebRequest
        Dim encoding As Encoding
        Dim strmWriter As StreamWriter
        Dim strmReader As StreamReader
        Dim response As WebResponse
        Dim respstrm As Stream
        Dim restxt As String
        Dim sw As StreamWriter

        Dim byteArray() As Byte
        Dim datastream As Stream
        Dim webResponse As WebResponse
        Dim httpWebResponse As HttpWebResponse
        Dim Mode_Demo As Boolean
        ' Get_modePCSC fills Mode_Demo. True sends nomRessLect=PCSC and False sends Log_SV;
        ' nothing else differs between the two URLs.
        Get_modePCSC(Mode_Demo)
        If Mode_Demo = True Then
            wsurl = "http://" & Accueil.ZtUrl.Text & "/areafse/lireCPS?idSession=" & Accueil.ZT_IDSession.Text & "&nomRessLect=PCSC&codePorteurPS= "
        Else
            wsurl = "http://" & Accueil.ZtUrl.Text & "/areafse/lireCPS?idSession=" & Accueil.ZT_IDSession.Text & "&nomRessLect=Log_SV&codePorteurPS= "
        End If
        ' The full URL, including the session id, is logged before the request is built, so it is
        ' logged even when the call later fails.
        logs_prilavo("flireCPS - " & wsurl)

        ' The body is empty, so byteArray has length 0 and ContentLength is 0. The request stream
        ' is still opened and written so the POST goes out with an explicit zero-length body.
        msg = ""

        request = WebRequest.Create(wsurl)
        request.Method = "POST"
        byteArray = Encoding.UTF8.GetBytes(msg)
        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"
        ' Turning off Expect100Continue makes the request go out without waiting for a 100
        ' Continue reply from the server.
        request.ServicePoint.Expect100Continue = False
        request.ContentType = "application/json"
        request.ContentLength = byteArray.Length
        Dim headers = request.Headers
        headers.Add("Pragma", "no-cache")
        ' GetRequestStream opens the connection inside the Try. A failure to connect therefore
        ' sets the error code.

        Try
            datastream = request.GetRequestStream()
            datastream.Write(byteArray, 0, byteArray.Length)
            datastream.Close()
            webResponse = request.GetResponse()
            datastream = webResponse.GetResponseStream()
            strmReader = New StreamReader(datastream)
            restxt = strmReader.ReadToEnd()
            httpWebResponse = webResponse
            If httpWebResponse.StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                ' The StatusCode enum is converted to its numeric text, so a 202 reply shows "202"
                ' instead of "0".
                Accueil.ZtCode.Text = httpWebResponse.StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If
            Accueil.ZtDescription.Text = restxt
            ' Each call overwrites Ws_response_lireCPS.xml, and R_flireCPS loads exactly this
            ' path. Closing sw before archiving makes sure the whole body is on disk when
            ' Archivage_Request_Response reads the file.
            sw = New StreamWriter(Application.StartupPath & "\Ws_response_lireCPS.xml")
            sw.WriteLine(restxt)
            sw.Close()
            strmReader.Close()
            datastream.Close()
            webResponse.Close()
            Archivage_Request_Response("RSP", "lireCPS", Application.StartupPath & "\Ws_response_lireCPS.xml")
            flireCPS = True
        Catch ex As Exception
            ' Code 100 marks a failed call to lireCPS; flireCV uses 102. This lets the caller tell
            ' which call failed from ZtCode alone.
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur flireCPS"
            ' Closes whatever was opened before the failure. If the WebException carries an error
            ' response, that response is closed too so its connection is released.
            If strmReader IsNot Nothing Then strmReader.Close()
            If webResponse IsNot Nothing Then webResponse.Close()
            If TypeOf ex Is WebException AndAlso DirectCast(ex, WebException).Response IsNot Nothing Then DirectCast(ex, WebException).Response.Close()
            MsgBox(ex.Message, vbCritical, "flireCPS")
            Accueil.ZtDescription.Text = ex.Message
            flireCPS = False
        End Try


    End Function

    ''' <summary>
    ''' Loads the response saved by flireCPS. It writes one Empreinte row from the empreinteCPS
    ''' fields, then deletes the stored situations and inserts one row per situation element. Always
    ''' returns Nothing.
    ''' </summary>
    Public Function R_flireCPS(ByVal codeRetour, ByVal libRetour, ByVal idSession)
        Dim xmlDoc As New XmlDocument

        ' Load is outside any Try, so a missing or malformed response file throws out of this
        ' function before anything is inserted or deleted.
        xmlDoc.Load(Application.StartupPath & "\Ws_response_lireCPS.xml")
        Dim nodelist As XmlNodeList
        Dim node As XmlNode
        Dim child As XmlNode
        Dim sTypeCarte As Byte
        Dim sTypeIdNat As Byte
        Dim sNumIdNat As String
        Dim sNumIdNat_Cle As String
        Dim sCodeCivilite As Byte
        Dim sNomPS As String
        Dim sPrenomPS As String
        ' The absolute path /HTTPResponse matches only the root element, so this loop runs at most
        ' once. If the root has another name, the loop is skipped and Insert_flireCPS_Empreinte
        ' still runs with the zero and empty defaults set below.
        nodelist = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")


        sTypeCarte = 0
        sTypeIdNat = 0
        sNumIdNat = ""
        sNumIdNat_Cle = ""
        sCodeCivilite = 0
        sNomPS = ""
        sPrenomPS = ""
        For Each node In nodelist
            Try
                ' Each field sits in its own Try. A missing element makes SelectSingleNode return
                ' Nothing, and reading InnerText on it throws. That lands in the Catch default, so
                ' one absent field does not stop the others from being read.
                codeRetour = node.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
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
            Try
                ' Val reads the leading number in the text, giving 0 for non-numeric text. Storing
                ' it in a Byte throws for values above 255, and the Catch turns that into 0.
                sTypeCarte = Val(node.SelectSingleNode("empreinteCPS/typeCarte").InnerText)
            Catch ex As Exception
                sTypeCarte = 0
            End Try
            Try
                sTypeIdNat = Val(node.SelectSingleNode("empreinteCPS/typeIdNat").InnerText)
            Catch ex As Exception
                sTypeIdNat = 0
            End Try
            Try

                sNumIdNat = node.SelectSingleNode("empreinteCPS/numIdNat").InnerText
                ' The last character is split off as the key. For example, "123456789" gives
                ' sNumIdNat_Cle "9" and sNumIdNat "12345678". Empty text makes Substring throw,
                ' and then sNumIdNat becomes "" while sNumIdNat_Cle keeps its earlier value.
                sNumIdNat_Cle = sNumIdNat.Substring(sNumIdNat.Length - 1, 1)
                sNumIdNat = sNumIdNat.Substring(0, sNumIdNat.Length - 1)

            Catch ex As Exception
                sNumIdNat = ""
            End Try
            Try
                sCodeCivilite = Val(node.SelectSingleNode("empreinteCPS/codeCivilite").InnerText)
            Catch ex As Exception
                sCodeCivilite = 0
            End Try
            Try
                sNomPS = node.SelectSingleNode("empreinteCPS/nomPS").InnerText
            Catch ex As Exception
                sNomPS = ""
            End Try
            Try
                sPrenomPS = node.SelectSingleNode("empreinteCPS/prenomPS").InnerText
            Catch ex As Exception
                sPrenomPS = ""
            End Try


            ' These writes replace the status that flireCPS put on the form with the codeRetour,
            ' libRetour and idSession found in the file.
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession

        Next
        ' Called once, after the loop, so exactly one Empreinte row is written per call even when
        ' no node matched.
        Insert_flireCPS_Empreinte(sTypeCarte, sTypeIdNat, sNumIdNat, sNumIdNat_Cle, sCodeCivilite, sNomPS, sPrenomPS)

        ' Existing situation rows are removed before the loop, so each card read replaces the
        ' stored list instead of adding to it.
        Delete_flireCPS_Situation()
        Dim sNumLogSituation As String
        Dim sModeExercice As String
        Dim sStatutExercice As String
        Dim sSecteurActivite As String
        Dim sTypeIdentStruct As String
        Dim sNumIdentStruct As String
        Dim sNumIdentStruct_Cle As String
        Dim sRaisSocStruct As String
        Dim sNumIdentFact As String
        Dim sNumIdentFact_Cle As String
        Dim sTypeNumIdent As String
        Dim sNatJuridStruct As String
        Dim sActivitePrinc As String
        Dim sStructCapacAMC As String
        Dim sMotifCapac As String
        Dim sDateCapacAMC As String
        Dim sDebutValCapacAMC As String
        Dim sHabSignFact As String
        Dim sHabSignLot As String

        sNumLogSituation = ""
        sModeExercice = ""
        sStatutExercice = ""
        sSecteurActivite = ""
        sTypeIdentStruct = ""
        sNumIdentStruct = ""
        sNumIdentStruct_Cle = ""
        sRaisSocStruct = ""
        sNumIdentFact = ""
        sNumIdentFact_Cle = ""
        sTypeNumIdent = ""
        sNatJuridStruct = ""
        sActivitePrinc = ""
        sStructCapacAMC = ""
        sMotifCapac = ""
        sDateCapacAMC = ""
        sDebutValCapacAMC = ""
        sHabSignFact = ""
        sHabSignLot = ""


        ' One row is inserted per situation element under empreinteCPS. Every variable is
        ' reassigned in each iteration, either from the XML or in its Catch, so no value carries
        ' over from the previous situation.
        nodelist = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/empreinteCPS/situation")
        For Each node In nodelist
            Try
                sNumLogSituation = node.SelectSingleNode("numLogSituation").InnerText
            Catch ex As Exception
                sNumLogSituation = ""
            End Try
            Try
                sModeExercice = node.SelectSingleNode("modeExercice").InnerText
            Catch ex As Exception
                sModeExercice = ""
            End Try
            Try
                sStatutExercice = node.SelectSingleNode("statutExercice").InnerText
            Catch ex As Exception
                sStatutExercice = ""
            End Try
            Try
                sSecteurActivite = node.SelectSingleNode("secteurActivite").InnerText
            Catch ex As Exception
                sSecteurActivite = ""
            End Try
            Try
                sTypeIdentStruct = node.SelectSingleNode("typeIdentStruct").InnerText
            Catch ex As Exception
                sTypeIdentStruct = ""
            End Try
            Try
                ' Splits off the trailing key the same way as numIdNat. If the element is missing
                ' or empty, both parts are reset to "" together.
                sNumIdentStruct = node.SelectSingleNode("numIdentStruct").InnerText
                sNumIdentStruct_Cle = sNumIdentStruct.Substring(sNumIdentStruct.Length - 1, 1)
                sNumIdentStruct = sNumIdentStruct.Substring(0, sNumIdentStruct.Length - 1)
            Catch ex As Exception
                sNumIdentStruct = ""
                sNumIdentStruct_Cle = ""
            End Try
            Try
                sRaisSocStruct = node.SelectSingleNode("raisSocStruct").InnerText
            Catch ex As Exception
                sRaisSocStruct = ""
            End Try
            Try
                sNumIdentFact = node.SelectSingleNode("numIdentFact").InnerText
                sNumIdentFact_Cle = sNumIdentFact.Substring(sNumIdentFact.Length - 1, 1)
                sNumIdentFact = sNumIdentFact.Substring(0, sNumIdentFact.Length - 1)
            Catch ex As Exception
                sNumIdentFact = ""
                sNumIdentFact_Cle = ""
            End Try
            Try
                ' The fields from here down to sDebutValCapacAMC are set to fixed values and are
                ' not read from the XML; only habSignFact and habSignLot are read again after
                ' them.
                sTypeNumIdent = "1"
            Catch ex As Exception
                sTypeNumIdent = ""
            End Try
            Try
                sNatJuridStruct = "64"
            Catch ex As Exception
                sNatJuridStruct = ""
            End Try
            Try
                sActivitePrinc = "00"
            Catch ex As Exception
                sActivitePrinc = ""
            End Try
            Try
                sStructCapacAMC = "00"
            Catch ex As Exception
                sStructCapacAMC = ""
            End Try
            Try
                sMotifCapac = "0"
            Catch ex As Exception
                sMotifCapac = ""
            End Try
            Try
                sDateCapacAMC = "0"
            Catch ex As Exception
                sDateCapacAMC = ""
            End Try
            Try
                sDebutValCapacAMC = "0"
            Catch ex As Exception
                sDebutValCapacAMC = ""
            End Try
            Try
                sHabSignFact = node.SelectSingleNode("habSignFact").InnerText
            Catch ex As Exception
                sHabSignFact = ""
            End Try
            Try
                sHabSignLot = node.SelectSingleNode("habSignLot").InnerText
            Catch ex As Exception
                sHabSignLot = ""
            End Try

            ' Inserted once per situation, inside the loop.
            Insert_flireCPS_Situation(sNumLogSituation, sModeExercice, sStatutExercice, sSecteurActivite, sTypeIdentStruct, _
                                      sNumIdentStruct, sNumIdentStruct_Cle, sRaisSocStruct, sNumIdentFact, sNumIdentFact_Cle, _
                                      sTypeNumIdent, sNatJuridStruct, sActivitePrinc, sStructCapacAMC, sMotifCapac, _
                                      sDateCapacAMC, sDebutValCapacAMC, sHabSignFact, sHabSignLot)
        Next
        Return Nothing
    End Function

#End Region
#Region "FLIRECV"
    ''' <summary>
    ''' Works like flireCPS but calls the lireCV service, passes the date from Zt_Option1 as
    ''' dateConsultation, and saves to Ws_response_lireCV.xml, which R_flireCV reloads. A failure
    ''' sets code 102.
    ''' </summary>
    Public Function flireCV()
        Dim wsurl, msg As String
        Dim request As HttpWebRequest
        Dim encoding As Encoding
        Dim strmWriter As StreamWriter
        Dim strmReader As StreamReader
        Dim response As WebResponse
        Dim respstrm As Stream
        Dim restxt As String
        Dim sw As StreamWriter

        Dim byteArray() As Byte
        Dim datastream As Stream
        Dim webResponse As WebResponse
        Dim httpWebResponse As HttpWebResponse

        Dim Mode_Demo As Boolean
        Get_modePCSC(Mode_Demo)
        If Mode_Demo = True Then
            ' codePorteurPS and codeSpec are sent with empty values. dateConsultation is appended
            ' exactly as typed in Zt_Option1.
            wsurl = "http://" & Accueil.ZtUrl.Text & "/areafse/lireCV?idSession=" & Accueil.ZT_IDSession.Text & _
                "&nomRessLect=PCSC&codePorteurPS=&dateConsultation=" & Accueil.Zt_Option1.Text & _
                "&codeSpec="
        Else

            wsurl = "http://" & Accueil.ZtUrl.Text & "/areafse/lireCV?idSession=" & Accueil.ZT_IDSession.Text & _
                "&nomRessLect=Log_SV&codePorteurPS=&dateConsultation=" & Accueil.Zt_Option1.Text & _
                "&codeSpec="
        End If
        msg = ""

        request = WebRequest.Create(wsurl)
        request.Method = "POST"
        byteArray = Encoding.UTF8.GetBytes(msg)
        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"
        request.ServicePoint.Expect100Continue = False
        request.ContentType = "application/json"
        request.ContentLength = byteArray.Length
        Dim headers = request.Headers
        headers.Add("Pragma", "no-cache")

        Try
            datastream = request.GetRequestStream()
            datastream.Write(byteArray, 0, byteArray.Length)
            datastream.Close()
            webResponse = request.GetResponse()
            datastream = webResponse.GetResponseStream()
            strmReader = New StreamReader(datastream)
            restxt = strmReader.ReadToEnd()
            httpWebResponse = webResponse
            If httpWebResponse.StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = httpWebResponse.StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCV"
            End If
            Accueil.ZtDescription.Text = restxt
            sw = New StreamWriter(Application.StartupPath & "\Ws_response_lireCV.xml")
            sw.WriteLine(restxt)
            sw.Close()
            strmReader.Close()
            datastream.Close()
            webResponse.Close()
            Archivage_Request_Response("RSP", "lireCV", Application.StartupPath & "\Ws_response_lireCV.xml")
            flireCV = True
        Catch ex As Exception
            Accueil.ZtCode.Text = "102"
            Accueil.ZtLibelle.Text = "Erreur flireCV"
            MsgBox(ex.Message, vbCritical, "flireCV")
            Accueil.ZtDescription.Text = ex.Message
            flireCV = False
        End Try

    End Function

    ''' <summary>
    ''' Clears the insured list, reads the header fields of the saved lireCV response, then inserts
    ''' one ListeAssures row per beneficiaire element. Always returns Nothing.
    ''' </summary>
    Public Function R_flireCV(ByVal codeRetour, ByVal libRetour, ByVal idSession)
        ' The list is emptied before Load, so a missing or malformed response file leaves the list
        ' empty and the exception propagates to the caller.
        Delete_ListeAssures()
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(Application.StartupPath & "\Ws_response_lireCV.xml")
        Dim InsNIR As String
        Dim nodelist As XmlNodeList
        Dim node As XmlNode
        Dim child As XmlNode
        Dim sCodeRegime As String
        Dim sCaisseGest As String
        Dim sCentreGest As String
        Dim sNumSecu As String
        Dim NIR As String
        InsNIR = ""
        nodelist = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        sCodeRegime = ""
        sCaisseGest = ""
        sCentreGest = ""
        sNumSecu = ""
        For Each node In nodelist
            Try
                codeRetour = node.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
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

            Try
                sCodeRegime = node.SelectSingleNode("empreinteCV/codeRegime").InnerText
            Catch ex As Exception
                sCodeRegime = ""
            End Try
            Try
                sCaisseGest = node.SelectSingleNode("empreinteCV/caisseGest").InnerText
            Catch ex As Exception
                sCaisseGest = ""
            End Try
            Try
                sNumSecu = node.SelectSingleNode("empreinteCV/numSecu").InnerText
            Catch ex As Exception
                sNumSecu = ""
            End Try
            Try
                sCentreGest = node.SelectSingleNode("empreinteCV/centreGest").InnerText
            Catch ex As Exception
                sCentreGest = ""
            End Try
            ' Concatenates the header codes in the order regime, caisse, centre. For example,
            ' "01", "123" and "4567" give "011234567", and a missing part adds "". With at most
            ' one HTTPResponse node, this single value is shared by every beneficiaire row.
            InsNIR = sCodeRegime + sCaisseGest + sCentreGest


            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession

        Next

        Dim sNomUsuel As String
        Dim sPrenom As String
        Dim sQualite As String
        Dim sCodeSrvAmoBenef As String
        Dim sNumSecuCertif As String
        Dim sDateNaiss As String
        Dim sRangNaiss As String
        Dim sNumAmc As String
        Dim sNumAdherent As String
        Dim sMutnum As String


        sNomUsuel = ""
        sPrenom = ""
        sQualite = ""
        sCodeSrvAmoBenef = ""
        sNumSecuCertif = ""
        sDateNaiss = ""
        sRangNaiss = ""
        sNumAmc = ""
        sMutnum = ""
        sNumAdherent = ""

        ' One row per beneficiaire element. Each variable is reassigned per iteration, so fields
        ' do not leak between beneficiaries.
        nodelist = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/empreinteCV/beneficiaire")
        For Each node In nodelist
            Try
                sNomUsuel = node.SelectSingleNode("nomUsuel").InnerText
            Catch ex As Exception
                sNomUsuel = ""
            End Try
            Try
                sPrenom = node.SelectSingleNode("prenom").InnerText
            Catch ex As Exception
                sPrenom = ""
            End Try
            Try
                sQualite = node.SelectSingleNode("qualite").InnerText
            Catch ex As Exception
                sQualite = ""
            End Try
            Try
                sCodeSrvAmoBenef = node.SelectSingleNode("codeSrvAMOBenef").InnerText
            Catch ex As Exception
                sCodeSrvAmoBenef = ""
            End Try
            Try
                sNumSecuCertif = node.SelectSingleNode("numSecuCertif").InnerText
            Catch ex As Exception
                sNumSecuCertif = ""
            End Try
            Try
                sDateNaiss = node.SelectSingleNode("dateNaissance").InnerText
            Catch ex As Exception
                sDateNaiss = ""
            End Try
            Try
                sRangNaiss = node.SelectSingleNode("rangNaissance").InnerText
            Catch ex As Exception
                sRangNaiss = ""
            End Try
            Try
                sNumAmc = node.SelectSingleNode("donneesAMC/numAMC").InnerText
            Catch ex As Exception
                sNumAmc = ""
            End Try
            Try
                sNumAdherent = node.SelectSingleNode("donneesAMC/numAdherent").InnerText
            Catch ex As Exception
                sNumAdherent = ""
            End Try
            Try
                sMutnum = node.SelectSingleNode("donneesMutuelle/mutnum").InnerText
            Catch ex As Exception
                sMutnum = ""
            End Try
            ' A benefit service code of 12, 13 or 14 replaces the XML mutnum with the fixed value
            ' listed for that code. Any other code, including the 0 that Val gives for empty text,
            ' keeps the XML value.
            Select Case Val(sCodeSrvAmoBenef)

                Case Is = 12
                    sMutnum = "11111119"
                Case Is = 13
                    sMutnum = "22222228"
                Case Is = 14
                    sMutnum = "33333337"
            End Select
            ' A non-empty numAMC wins over both the XML mutnum and the fixed values. For example,
            ' code 13 with numAMC "456" stores "456".
            If sNumAmc > "" Then
                sMutnum = sNumAmc
            End If
            ' When nz returns "" for the beneficiary's certified number, the card-level numSecu
            ' read from the header is stored instead.
            NIR = nz(sNumSecuCertif, "")
            If NIR = "" Then
                sNumSecuCertif = sNumSecu
            End If

            ' The same InsNIR header value goes into every row, next to the beneficiary's own
            ' fields.
            Insert_ListeAssures(InsNIR, sNomUsuel, sPrenom, sQualite, sNumSecuCertif, sDateNaiss, sRangNaiss, sMutnum, sNumAdherent)
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Runs Search_Infos_CV and then Search_Infos_AMC, and passes both Boolean results to
    ''' Create_Update_InfosCV along with Date_Debut_Contrat and Val_Id_Mutuelle. Val_Type_Contrat is
    ''' passed to the AMC search but not forwarded.
    ''' </summary>
    Public Function MettreAJourIdEtc()
        Dim Res_Search_Infos_CV, Res_Search_Infos_AMC As Boolean
        Dim Date_Debut_Contrat As Date
        Dim Val_Id_Mutuelle As Long
        Dim Val_Type_Contrat As String = ""
        Dim Res_Create_Update_InfosCV As Boolean

        '' On re check les données de CV 
        Res_Search_Infos_CV = Search_Infos_CV()
        '' On ralle les données de AMC 
        Res_Search_Infos_AMC = Search_Infos_AMC(Date_Debut_Contrat, Val_Id_Mutuelle, Val_Type_Contrat)

        ''On cre ou on met a jour la table infoss de contrle de carte via CV et AMC 
        Res_Create_Update_InfosCV = Create_Update_InfosCV(Res_Search_Infos_CV, Res_Search_Infos_AMC, Date_Debut_Contrat, Val_Id_Mutuelle)
        ' Returns Nothing whatever Res_Create_Update_InfosCV holds, so callers cannot see from the
        ' return value whether the update succeeded.
        Return Nothing
    End Function


#End Region
End Module
