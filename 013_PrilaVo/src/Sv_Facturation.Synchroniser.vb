' Reads the XML files left by web-service calls and posts requests to the billing service, with
' status and errors shown on the Accueil form fields (ZtCode, ZtLibelle, ZtDescription).
' Execute_Synchronisation reads the list of invoices not yet put in a lot and matches each one
' against the local glasses and lens records. It then either deletes the invoice or adds it to the
' list to resynchronise, and finally opens the Securiser dialog. f_Synchroniser and
' ws_Emettre_Lots each post one request and save the raw reply to a file in the startup folder.
' R_f_Synchroniser and R_ws_Emettre_Lots then read that file back, so each R_ function must run
' after its request function.
Imports System.IO
Imports System.Xml
Imports System.Net
Imports System.Text
Imports System.Data
Imports System.Data.OleDb

Partial Module Sv_Facturation

    '--------------------------------------------------------------------------------
    'Lire les info de traitement Global AMC_Facturation
    '---------------------------------------------------------------------------------
    Public Function Lire_Infos_AMC_Facturation(ByRef numeroMutuelle, ByRef TPtotalAMC) 'As boolean
        ' Reads numeroMutuelle and TPtotalAMC from every donneesTP node under the root; with
        ' several nodes the last one wins, and with none the ByRef arguments keep the caller's
        ' values.
        Dim xmlDoc As New XmlDocument()
        Dim xmlNodes As XmlNodeList

        ' There is no Try here, so a missing or malformed file throws out of the function instead
        ' of returning.
        xmlDoc.Load(Application.StartupPath + "\LORRONIX_facturer.XML")
        xmlNodes = xmlDoc.DocumentElement.SelectNodes("/OptimumClassicII/donneesTP")

        ' A missing child node makes SelectSingleNode return Nothing, so InnerText throws and the
        ' Catch sets the value to 0; Val also gives 0 for non-numeric text such as "abc".
        For Each xn As XmlNode In xmlNodes
            Try
                numeroMutuelle = Val(xn.SelectSingleNode("numeroMutuelle").InnerText)
            Catch ex As Exception
                numeroMutuelle = 0
            End Try
            Try
                TPtotalAMC = Val(xn.SelectSingleNode("TPtotalAMC").InnerText)
            Catch ex As Exception
                TPtotalAMC = 0
            End Try
        Next xn
        ' The result is True whenever the file loads, even when both values fell back to 0.
        Return True
    End Function


    '   '------------------------------------------------------------------------------------------------------------------------------
    '   ' EXECUTER LA SYNCHRONISATION 
    '   '------------------------------------------------------------------------------------------------------------------------------
    Public Function Execute_Synchronisation()
        Dim codeRetour As Integer
        Dim noFacturation As String = ""
        Dim ServeurFact As String = ""
        Dim dateFacture As String = ""
        Dim numSituation As String = ""
        Dim libRetour As String = ""
        Dim idSession As String = ""
        Dim idSession_Retour As String = ""
        Dim Type_Facture As String = ""
        Dim ok_facture As Boolean = False
        Dim ok_facture1 As Boolean = False

        Dim statut As String = ""
        Dim n_lot As Long = 0
        Dim statut_lot As Long = 0
        Dim n_statut As Long = 0

        Dim sousGencod As String = ""
        Dim sousGencodlot As Long = 0
        Dim reponse_desynchro As Boolean = False


        ' Tester la présence de lots 
        If Delete_ListeFactures() = False Then
            ' Code 385 is what the form shows when the lot list could not be prepared; nothing
            ' else in the synchronisation runs after it.
            Accueil.ZtCode.Text = "385"
            Accueil.ZtLibelle.Text = "Execute_Synchronisation"
            Accueil.ZtDescription.Text = "Execute_Synchronisations"
            Return False
        End If
        Dim xmlDoc As New XmlDocument()
        Dim xmlNodes As XmlNodeList

        idSession = ""
        ' Pads the session option to nine digits, e.g. "42" becomes "000000042".
        idSession = Format(Val(Accueil.Zt_Option1.Text), "000000000")

        noFacturation = ""
        dateFacture = ""
        libRetour = ""
        idSession_Retour = ""
        Type_Facture = ""
        reponse_desynchro = False

        ' This file must already hold the reply to the list-invoices call, and its root element
        ' must be HTTPResponse for the absolute path to match.
        xmlDoc.Load(Application.StartupPath + "\ws_response_listerFacturesnonmisesenLot.xml")
        xmlNodes = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each xn As XmlNode In xmlNodes
            Try
                ' If codeRetour reads but libRetour or idSession is missing, the Catch still
                ' replaces the code with -1000, so any missing field fails the check below.
                codeRetour = Val(xn.SelectSingleNode("codeRetour").InnerText)
                libRetour = xn.SelectSingleNode("libRetour").InnerText
                idSession_Retour = xn.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                codeRetour = -1000
            End Try
        Next xn

        ' With no HTTPResponse node, codeRetour keeps its Integer default of 0 and the run
        ' continues with an empty invoice list.
        If codeRetour < 0 Then
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = libRetour
            MsgBox(libRetour, MsgBoxStyle.Critical, "Execute_Synchronisation")
            Return False
        End If


        ' Prepare les factures a synchroniser
        Dim xmlNodes_facture As XmlNodeList
        ' Uses the same loaded document; each facture node must carry numFacture and dateFacture,
        ' or the Catch below ends the whole run.
        xmlNodes_facture = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse/extractFactures/facture")

        For Each xn_facture As XmlNode In xmlNodes_facture
            Try

                noFacturation = xn_facture.SelectSingleNode("numFacture").InnerText
                dateFacture = xn_facture.SelectSingleNode("dateFacture").InnerText

                ' These are reset for every invoice because the search and status calls fill them
                ' through ByRef, and otherwise values from the previous invoice would carry over.
                Type_Facture = ""
                numSituation = ""
                ServeurFact = ""
                statut_lot = 0
                sousGencodlot = 0
                statut = ""
                n_statut = 0
                sousGencod = ""
                ok_facture = False
                ok_facture1 = False

                ' Glasses are searched first, and lenses are searched only when no glasses record
                ' matches, so an invoice found in both is handled as "Lunettes".
                ok_facture = search_facture_Lunettes(noFacturation, dateFacture, numSituation, ServeurFact, statut_lot, sousGencodlot)
                If ok_facture = True Then
                    Type_Facture = "Lunettes"
                Else
                    ok_facture1 = search_facture_Lentilles(noFacturation, dateFacture, numSituation, ServeurFact, statut_lot, sousGencodlot)
                    If ok_facture1 = True Then Type_Facture = "Lentilles"
                End If

                ' ok_facture1 can only be True when ok_facture is False, so this branch is taken
                ' exactly when neither search matched.
                If ok_facture = False And ok_facture1 = False Then            'la facture n est pas fictive ( n est pas dans notre bdd )
                    fsupprimerFacture(noFacturation, dateFacture)
                Else

                    ' The invoice number becomes the lot number through Val, e.g. "000000123"
                    ' gives 123.
                    n_lot = Val(noFacturation)

                    ' When this status lookup returns False, the invoice is deleted just like an
                    ' unmatched one.
                    reponse_desynchro = get_infos_facture_Statut(n_lot, statut_lot, Type_Facture, statut, n_statut, sousGencod)

                    If reponse_desynchro = True Then

                        'le statut de la facture recuperee dans gestcom,
                        'est-elle deja desynchronisee ?
                        If statut = "Désynchro" Then

                            ' Only invoices whose status is exactly "Désynchro" are queued; any
                            ' other status leaves the invoice untouched.
                            insert_listeFactures(numSituation, ServeurFact,
                                                            Type_Facture, n_lot,
                                                            statut_lot, dateFacture,
                                                            n_statut, sousGencodlot,
                                                            statut, sousGencod)
                        End If
                    Else
                        ' Same deletion as for an invoice with no local record.
                        fsupprimerFacture(noFacturation, dateFacture)

                    End If
                End If

            Catch ex As Exception
                ' The first failing invoice stops the loop; invoices handled before it keep their
                ' deletions and insertions.
                MsgBox(ex.Message)
                Return False
            End Try


        Next xn_facture

        'mettre en lot les factures ramenées

        Securiser.ShowDialog()

        ' ShowDialog is modal, so True is returned only after the Securiser window has been
        ' closed.
        Return True

    End Function

    '------------------------------------------------------------------------------------------------------------------------------'
    '' FONCTIONS de Synchronisations      SECURISER        '
    '------------------------------------------------------------------------------------------------------------------------------'
    Public Function f_Synchroniser(ByRef n_fact, ByRef d_fact)

        Dim laRequete As String = ""
        Dim PostData As String = ""
        Dim byteArray() As Byte
        Dim dataStream As Stream

        Dim myResponse As String
        Dim ok1 As Boolean
        Dim modePCSC As Boolean

        ' The mode picks the reader resource name sent in the query string, PCSC or Log_SV.
        Get_modePCSC(modePCSC)
        'S'il existe déjà un lecteur de CPS connecté, alors on utilisera le nom de ressource PCSC
        'sinon le lecteur virtuel

        Dim noSituation As String = ""
        Dim serveurFact_BDD As String = ""
        Dim numSituation_BDD As Boolean = False
        Dim Zt_numSituation As String = ""
        Dim numSituation As String = ""
        Dim serveurFact As String = ""
        ' Only noSituation (sent as numIdentFact) is used from these outputs; numSituation is
        ' taken from the form field instead.
        Get_noFacturation(noSituation, serveurFact_BDD, numSituation_BDD, Zt_numSituation, numSituation, serveurFact)

        Dim no_fact As String = ""
        ' The invoice number is padded to nine digits, e.g. "123" becomes "000000123"; non-numeric
        ' input gives "000000000".
        no_fact = Format(Val(n_fact), "000000000")

        If modePCSC = True Then
            ' All parameters travel in the query string, and d_fact is appended without URL
            ' encoding, so it must already be safe in a URL.
            laRequete = "http://" & Accueil.ZtUrl.Text & "/areafse/securiserFacture?idSession=" & Accueil.ZT_IDSession.Text & "&nomRessLect=PCSC&codePorteurPS=&numIdentFact=" & noSituation & "&numFacture=" & no_fact & "&dateFacture=" & d_fact & "&numSituation=" & (Accueil.Zt_noSituation.Text)
        Else
            laRequete = "http://" & Accueil.ZtUrl.Text & "/areafse/securiserFacture?idSession=" & Accueil.ZT_IDSession.Text & "&nomRessLect=Log_SV&codePorteurPS=&numIdentFact=" & noSituation & "&numFacture=" & no_fact & "&dateFacture=" & d_fact & "&numSituation=" & (Accueil.Zt_noSituation.Text)
        End If

        PostData = ""

        Dim request As HttpWebRequest = CType(WebRequest.Create(laRequete), HttpWebRequest)

        request.Method = "POST"

        ' An empty PostData gives a zero-length array, so the POST has no body and ContentLength
        ' is 0.
        byteArray = Encoding.UTF8.GetBytes(PostData)

        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"

        ' Disabling Expect100Continue makes the request go out at once, without waiting for an
        ' interim 100 reply.
        request.ServicePoint.Expect100Continue = False

        request.ContentType = "application/json" 'contenttype

        request.ContentLength = byteArray.Length
        Dim myHeaders0 As WebHeaderCollection = request.Headers 'header
        myHeaders0.Add("Pragma", "no-cache")

        Dim response As WebResponse = Nothing
        Try
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()
            ' HttpWebRequest.GetResponse throws a WebException for 4xx and 5xx statuses, so those
            ' end in the Catch and the Else below only sees other non-error codes.
            response = request.GetResponse()

            dataStream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)

            ' Chargement de la réponse
            myResponse = reader.ReadToEnd()

            ' Et on vérifie le code de status du serveur. Si il est noté 200, c'est que tout s'est bien passé.
            If CType(response, HttpWebResponse).StatusCode = 200 Then
                Accueil.ZtCode.Text = 0
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                ' The form shows the numeric HTTP status in place of 0.
                Accueil.ZtCode.Text = CType(response, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If

            Accueil.ZtDescription.Text = myResponse

            ' The StreamWriter overwrites the file on each call; R_f_Synchroniser reads this exact
            ' path afterwards.
            Dim myStream As New StreamWriter(Application.StartupPath + "\Ws_response_securiser.xml")
            myStream.WriteLine(myResponse)
            myStream.Close()
            reader.Close()
            dataStream.Close()
            response.Close()

            ' The archiving result is stored but does not change the return value.
            ok1 = Archivage_Request_Response("RSP", "securiser", Application.StartupPath + "\Ws_response_securiser.xml")

            Return True

        Catch ex As Exception
            ' The response is closed only if GetResponse got that far; code 100 marks a transport
            ' or I/O failure as opposed to an error code sent by the service.
            If response IsNot Nothing Then response.Close()
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur f_Synchroniser"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "f_Synchroniser")
            Accueil.ZtDescription.Text = ex.Message
            Return False
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------------'
    '' FONCTIONS de Synchronisations 
    '------------------------------------------------------------------------------------------------------------------------------'
    Public Function R_f_Synchroniser(ByVal codeRetour, ByVal libRetour, ByVal idSession)

        Dim xmlDoc As New XmlDocument
        Dim xmlNodes As XmlNodeList
        ' Reads back the reply saved by f_Synchroniser; if it has no HTTPResponse root, no node
        ' matches and the function returns True.
        xmlDoc.Load(Application.StartupPath + "\Ws_response_securiser.xml")
        xmlNodes = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")

        For Each xn As XmlNode In xmlNodes
            Try
                codeRetour = xn.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                ' "101" is positive, so a missing codeRetour is tested on its own by the check
                ' below.
                codeRetour = "101"
            End Try
            Try
                ' A missing libRetour or idSession only changes what is shown; the pass or fail
                ' test depends on codeRetour alone.
                libRetour = xn.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try
            Try
                idSession = xn.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing
            End Try
            ' The parameters are ByVal, so the values read here reach the caller only through
            ' these form fields and the Boolean result.
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
            ' A negative or missing code fails; Val gives 0 for non-numeric text, and that passes.
            If Val(codeRetour) < 0 Or xn.SelectSingleNode("codeRetour") Is Nothing Then
                ' Returns at the first failing node, e.g. codeRetour "-12" gives Val -12 and
                ' fails, while "0" passes.
                MsgBox(libRetour, MsgBoxStyle.Critical, "R_f_Synchroniser")
                Return False
            End If
        Next xn

        ' True means every HTTPResponse node passed the check, or there was none.
        Return True

    End Function
    '------------------------------------------------------------------------------------------------------------------------------'
    '' FONCTIONS de MISES EN LOTS 
    '------------------------------------------------------------------------------------------------------------------------------'
    Public Function ws_Emettre_Lots()

        Dim laRequete As String = ""
        Dim PostData As String = ""
        Dim byteArray() As Byte
        Dim dataStream As Stream

        Dim myResponse As String
        Dim ok1 As Boolean
        Dim modePCSC As Boolean

        Dim L_SERVEUR_FACTURATION As String = ""
        Dim noFacturation As String = ""
        Dim serveurFact As String = ""

        Dim numSituation_BDD As Boolean = False
        Dim Zt_numSituation As String = ""
        Dim numSituation As String = ""
        Dim serveurFact_BDD As String = ""

        ' The outputs are taken in a different order than in f_Synchroniser: the first becomes
        ' numIdentFact and the second becomes numAgrement below.
        Get_noFacturation(L_SERVEUR_FACTURATION, serveurFact, numSituation_BDD, Zt_numSituation, numSituation, serveurFact_BDD)

        Dim N_identFact As String
        N_identFact = ""

        ' The signatory identifier is taken directly from the form, not from Get_noFacturation.
        noFacturation = Accueil.Zt_noFacturation.Text

        Get_modePCSC(modePCSC)

        ' S'il existe déjà un lecteur de CPS connecté, alors on utilisera le nom de ressource PCSC
        ' sinon le lecteur virtuel
        If modePCSC = True Then
            ' Same pattern as the securiser call, but it asks the service to put the pending
            ' invoices into a lot; the reader resource again depends on modePCSC.
            laRequete = "http://" & Accueil.ZtUrl.Text & "/areafse/mettreEnLot?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & L_SERVEUR_FACTURATION & "&numIdentSignataire=" & noFacturation & "&nomRessLect=PCSC&codePorteurPS=&numAgrement=" & serveurFact & "&numSituation=" & Accueil.Zt_noSituation.Text
        Else
            laRequete = "http://" & Accueil.ZtUrl.Text & "/areafse/mettreEnLot?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & L_SERVEUR_FACTURATION & "&numIdentSignataire=" & noFacturation & "&nomRessLect=Log_SV&codePorteurPS=&numAgrement=" & serveurFact & "&numSituation=" & Accueil.Zt_noSituation.Text
        End If
        ' The full request URL is logged before sending, so the log keeps the session id and
        ' identifiers even when the call later fails.
        logs_prilavo("ws_Emettre_Lots - " & laRequete)

        PostData = ""

        Dim request As HttpWebRequest = CType(WebRequest.Create(laRequete), HttpWebRequest)

        request.Method = "POST"

        byteArray = Encoding.UTF8.GetBytes(PostData)

        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"

        request.ServicePoint.Expect100Continue = False

        request.ContentType = "application/json" 'contenttype

        request.ContentLength = byteArray.Length
        Dim myHeaders0 As WebHeaderCollection = request.Headers 'header
        myHeaders0.Add("Pragma", "no-cache")

        Dim response As WebResponse = Nothing
        Try
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()
            ' As in f_Synchroniser, the body is empty, and HTTP error statuses raise an exception
            ' here instead of reaching the status check.
            response = request.GetResponse()

            dataStream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)

            ' Chargement de la réponse
            myResponse = reader.ReadToEnd()

            ' Et on vérifie le code de status du serveur. Si il est noté 200, c'est que tout s'est bien passé.
            If CType(response, HttpWebResponse).StatusCode = 200 Then
                Accueil.ZtCode.Text = 0
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(response, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
            End If

            Accueil.ZtDescription.Text = myResponse

            ' Overwritten on each call; R_ws_Emettre_Lots reads this path, so it must run after
            ' this function succeeds.
            Dim myStream As New StreamWriter(Application.StartupPath + "\Ws_response_mettreenLots.xml")
            myStream.WriteLine(myResponse)
            myStream.Close()
            reader.Close()
            dataStream.Close()
            response.Close()

            ' The archiving result does not affect the True returned below.
            ok1 = Archivage_Request_Response("RSP", "mettreenLots", Application.StartupPath + "\Ws_response_mettreenLots.xml")

            Return True

        Catch ex As Exception
            ' Code 100 with the exception message marks a failed call; the caller gets False and
            ' the reply file keeps its previous content.
            If response IsNot Nothing Then response.Close()
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_Emettre_Lots"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ws_Emettre_Lots")
            Accueil.ZtDescription.Text = ex.Message
            Return False
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------------'
    '' FONCTIONS de Synchronisations 
    '------------------------------------------------------------------------------------------------------------------------------'
    Public Function R_ws_Emettre_Lots(ByVal codeRetour, ByVal libRetour, ByVal idSession)

        Dim xmlDoc As New XmlDocument
        Dim xmlNodes As XmlNodeList
        ' Reads back the reply saved by ws_Emettre_Lots, and validates it the same way as
        ' R_f_Synchroniser.
        xmlDoc.Load(Application.StartupPath + "\Ws_response_mettreenLots.xml")
        xmlNodes = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")

        For Each xn As XmlNode In xmlNodes
            Try
                ' The values read are shown on the form only, since the parameters are ByVal.
                codeRetour = xn.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                ' "101" is positive, so a missing codeRetour is tested on its own below.
                codeRetour = "101"
            End Try
            Try
                libRetour = xn.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try
            Try
                idSession = xn.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing
            End Try
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession
            ' A negative or missing code fails; non-numeric text gives 0 and passes.
            If Val(codeRetour) < 0 Or xn.SelectSingleNode("codeRetour") Is Nothing Then
                ' Stops at the first node whose code is negative or absent, after its values have
                ' been put on the form.
                MsgBox(libRetour, MsgBoxStyle.Critical, "R_ws_Emettre_Lots")
                Return False
            End If
        Next xn

        ' Reached when all HTTPResponse nodes passed, or when the file had none.
        Return True

    End Function


End Module
