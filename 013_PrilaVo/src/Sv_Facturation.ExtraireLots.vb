' Reads the saved extraireLots reply from the application folder and puts its return code, label
' and session id on the Accueil form, stopping with False if the code reads as negative. It then
' makes two passes over the XML. The first pass goes through each facture node: it looks up the
' invoice, links its address and lot number, and inserts or updates its bordereau rows. The second
' pass goes through each lot node and inserts or updates its lot row, and afterwards the
' generation stamp is stored. ws_ExtraireRsps posts to the extraireRSPs service, shows the outcome
' on the same form, and saves and archives the reply next to the extraireLots file.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Partial Module Sv_Facturation

    ''' <summary>
    ''' The three ByRef parameters hand the header values back to the caller. The result is False
    ''' only on a negative return code; otherwise it is True once both database passes have run.
    ''' </summary>
    Function r_ws_ExtraireLots(ByRef codeRetour, ByRef libRetour, ByRef idSession) As Object

        Dim reader As New XmlDocument
        ' Nothing here catches a missing or malformed file, so the exception from Load goes
        ' straight to the caller.
        reader.Load(Application.StartupPath + "\Ws_response_extraireLots.xml")

        Dim NodesList As XmlNodeList
        Dim HorlogeStr As String

        'Lecture des Paramètres de la Réponse BL
        NodesList = reader.DocumentElement.SelectNodes("/HTTPResponse")
        ' Taken once per run, so every bordereau and lot inserted below carries the same stamp;
        ' for example 14:05:09 gives "140509".
        HorlogeStr = Format(Now, "HHmmss")

        ' When a child node is absent, SelectSingleNode returns Nothing and InnerText throws, so
        ' each Catch supplies the default: "101", a fixed label, or Nothing.
        For Each elmtLus As XmlNode In NodesList
            Try
                codeRetour = elmtLus.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = elmtLus.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_extraireTalnevex"
            End Try
            Try
                idSession = elmtLus.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing
            End Try
            With Accueil
                .ZtCode.Text = codeRetour
                .ZtLibelle.Text = libRetour
                .ZtDescription.Text = idSession
            End With
            ' Val gives 0 for text that does not start with a number, so the default "101" or an
            ' empty code does not stop the run. Only a value such as "-3" (Val gives -3) shows the
            ' message and returns before any database work.
            If Val(codeRetour) < 0 Then
                MsgBox(libRetour, MsgBoxStyle.Critical, "r_ws_extraireLots")
                Return False
            End If
            '------------------------------------------------------------------------------------------
            'Lecture de La réponse EC
            NodesList = reader.DocumentElement.SelectNodes("/HTTPResponse")
        Next
        Dim refLot As String
        Dim dateLot As String
        Dim topDRE As Boolean
        Dim numFacture As String
        Dim dateFacture As String
        Dim numIdentFact As String
        Dim numIdentSignataire As String
        Dim numOrgaDest As String
        Dim ancLotIdent As String

        Dim etatFacture As String
        Dim dateHeureEtatFacture As String

        Dim noBordereau As Long
        Dim SiretEmetteur As String
        Dim montantHt As Double
        Dim montantTtc As Double
        Dim TauxRejet As Double
        Dim diagRejet As String

        Dim DebutNoBordereau As String
        Dim Facturedetoptype As String
        Dim DateFacture_CLOT As String
        Dim topAvoir As Boolean
        Dim idFacture As Long
        Dim ETAT_CLOT As Byte

        Dim DateHeureExtraireLots As String = ""
        'lecture des factures
        NodesList = reader.DocumentElement.SelectNodes("/HTTPResponse/extractLots")

        ' If there are several extractLots nodes, the last one decides the stamp, and a node
        ' without dateHeureGeneration resets it to "".
        For Each elmtLus As XmlNode In NodesList
            Try
                DateHeureExtraireLots = elmtLus.SelectSingleNode("dateHeureGeneration").InnerText
            Catch ex As Exception
                DateHeureExtraireLots = ""
            End Try
        Next

        ' These values are set once before the invoice loop and are not reset for each invoice;
        ' the loop itself re-reads only the XML fields.
        DebutNoBordereau = ""
        numFacture = ""
        dateFacture = ""
        topAvoir = False
        numIdentSignataire = ""
        noBordereau = 0
        diagRejet = ""
        numIdentFact = ""
        montantTtc = 0.0
        montantHt = 0.0
        DateFacture_CLOT = ""
        topDRE = False
        TauxRejet = 0.0
        SiretEmetteur = ""
        refLot = ""
        numOrgaDest = ""
        ancLotIdent = ""
        Facturedetoptype = ""
        idFacture = 0
        etatFacture = ""
        dateHeureEtatFacture = ""
        ETAT_CLOT = 0

        NodesList = reader.DocumentElement.SelectNodes("/HTTPResponse/extractLots/lot/facture")
        ' The "../" paths read refLot, dateLot and topDRE from the parent lot, so every invoice in
        ' a lot shares those three values.
        For Each elmtLus As XmlNode In NodesList
            Try
                DebutNoBordereau = elmtLus.SelectSingleNode("../refLot").InnerText
            Catch ex As Exception
                DebutNoBordereau = ""
            End Try
            Try
                dateLot = elmtLus.SelectSingleNode("../dateLot").InnerText
            Catch ex As Exception
                dateLot = ""
            End Try
            Try
                ' Text such as "true" or "1" converts to True; text that cannot convert throws and
                ' falls back to False.
                topDRE = elmtLus.SelectSingleNode("../topDRE").InnerText
            Catch ex As Exception
                topDRE = False
            End Try
            Try
                numFacture = elmtLus.SelectSingleNode("numFacture").InnerText
            Catch ex As Exception
                numFacture = ""
            End Try
            Try
                dateFacture = elmtLus.SelectSingleNode("dateFacture").InnerText
            Catch ex As Exception
                dateFacture = ""
            End Try
            Try
                etatFacture = elmtLus.SelectSingleNode("etatFacture").InnerText
            Catch ex As Exception
                etatFacture = ""
            End Try
            Try
                dateHeureEtatFacture = elmtLus.SelectSingleNode("dateHeureEtatFacture").InnerText
            Catch ex As Exception
                dateHeureEtatFacture = ""
            End Try
            'update facture
            topAvoir = get_infos_facture_numero_Date(noBordereau, numFacture, dateFacture, numIdentSignataire, Facturedetoptype, SiretEmetteur, diagRejet, numIdentFact, montantTtc, montantHt, TauxRejet, DateFacture_CLOT, refLot, numOrgaDest, ancLotIdent, ETAT_CLOT)
            If Val(topDRE) = 0 Then
                If topAvoir Then
                    ' Looks up the address by SiretEmetteur to get idFacture. If none is found, it
                    ' inserts one and looks again. If there is still no match, idFacture becomes
                    ' 0, and that 0 reaches Update_Bordereaux or Insert_Bordereaux.
                    topAvoir = get_infos_adresses_amo(SiretEmetteur, idFacture)
                    If topAvoir = False Then
                        Call Insert_infos_adresses_amo(SiretEmetteur)
                        If topAvoir = False Then
                            topAvoir = get_infos_adresses_amo(SiretEmetteur, idFacture)
                            If topAvoir = False Then idFacture = Nothing
                        End If
                    End If
                End If
                If Val(topDRE) = 0 Then Call Update_no_lot_Facture(noBordereau, DebutNoBordereau)
            End If
            'update facture

            'update bordereau
            Dim idLot As Long = 0
            Dim datelot1 As String = ""
            Dim topDRE1 As Boolean = True
            'verifier si il'y a des Factures avec un lot anclot 
            topAvoir = Get_infos_Bordereau_nofacture_date_LOT(idLot, topDRE, DebutNoBordereau, numFacture, dateFacture, topDRE1, datelot1)
            If topAvoir Then
                topAvoir = Update_Bordereaux(idLot, DebutNoBordereau, topDRE, idFacture, etatFacture, dateHeureEtatFacture, dateLot)
            Else
                topAvoir = Insert_Bordereaux(numFacture, dateFacture, numIdentSignataire, montantTtc, montantHt, TauxRejet, diagRejet, SiretEmetteur, numIdentFact, refLot, ancLotIdent, numOrgaDest, DebutNoBordereau, topDRE, Facturedetoptype, DateFacture_CLOT, HorlogeStr, idFacture, etatFacture, dateHeureEtatFacture, dateLot, ETAT_CLOT)
            End If
            ''verifier si il'y a des Factures avec un lot existant et une date de réception future 
            topDRE1 = False
            ' The same lookup runs again with topDRE1 False, and any lot date it returns in
            ' datelot1 is written through Update_Bordereaux_ANCLOT.
            topAvoir = Get_infos_Bordereau_nofacture_date_LOT(idLot, topDRE, DebutNoBordereau, numFacture, dateFacture, topDRE1, datelot1)
            If topAvoir Then
                topAvoir = Update_Bordereaux_ANCLOT(idLot, topDRE, datelot1)
            End If
        Next
        '------------------------------------------------------------------------------------------
        'ecriture de la Table Lots
        Dim ZtNoLot As Long = 0
        ' These are declared outside the loop, but every Try has a Catch default, so each lot
        ' overwrites all of them.
        Dim ZtNumIdentFact As String = ""
        Dim ZtNumIdentSignataire As String = ""
        Dim ZtNumOrgaDest As String = ""
        Dim ZtEtatLot As String = ""
        Dim ZtDateHeureEtatLot As String = ""
        Dim ZtDiagAnomalie As String = ""
        Dim ZtTraitementAnomalie As String = ""
        ' This pass runs after the invoice loop, so the bordereau rows for a lot are already
        ' written when its lot row is inserted or updated.
        NodesList = reader.DocumentElement.SelectNodes("/HTTPResponse/extractLots/lot")
        For Each elmtLus As XmlNode In NodesList
            Try
                DebutNoBordereau = elmtLus.SelectSingleNode("refLot").InnerText
            Catch ex As Exception
                DebutNoBordereau = ""
            End Try
            Try
                dateLot = elmtLus.SelectSingleNode("dateLot").InnerText
            Catch ex As Exception
                dateLot = ""
            End Try
            Try
                topDRE = elmtLus.SelectSingleNode("topDRE").InnerText
            Catch ex As Exception
                topDRE = False
            End Try
            Try
                ZtNumIdentFact = elmtLus.SelectSingleNode("numIdentFact").InnerText
            Catch ex As Exception
                ZtNumIdentFact = ""
            End Try
            Try
                ZtNumIdentSignataire = elmtLus.SelectSingleNode("numIdentSignataire").InnerText
            Catch ex As Exception
                ZtNumIdentSignataire = ""
            End Try
            Try
                ZtNumOrgaDest = elmtLus.SelectSingleNode("numOrgaDest").InnerText
            Catch ex As Exception
                ZtNumOrgaDest = ""
            End Try

            Try
                ZtEtatLot = elmtLus.SelectSingleNode("etatLot").InnerText
            Catch ex As Exception
                ZtEtatLot = ""
            End Try
            Try
                ZtDateHeureEtatLot = elmtLus.SelectSingleNode("dateHeureEtatLot").InnerText
            Catch ex As Exception
                ZtDateHeureEtatLot = ""
            End Try
            Try
                ZtDiagAnomalie = elmtLus.SelectSingleNode("diagAnomalie").InnerText
            Catch ex As Exception
                ZtDiagAnomalie = ""
            End Try
            Try
                ZtTraitementAnomalie = elmtLus.SelectSingleNode("traitAnomalie").InnerText
            Catch ex As Exception
                ZtTraitementAnomalie = ""
            End Try
            ' Lots are matched on refLot and dateLot. A match updates only the state and anomaly
            ' fields of ZtNoLot; otherwise a new row is inserted with the identifiers and
            ' HorlogeStr.
            topAvoir = get_infos_Lots(DebutNoBordereau, dateLot, ZtNoLot)
            If topAvoir Then
                topAvoir = Update_infos_Lots(ZtNoLot, ZtEtatLot, ZtDateHeureEtatLot, ZtDiagAnomalie, ZtTraitementAnomalie)
            Else
                topAvoir = Insert_infos_Lots(DebutNoBordereau, dateLot, topDRE, ZtNumIdentFact, ZtNumIdentSignataire, ZtNumOrgaDest, ZtEtatLot, ZtDateHeureEtatLot, ZtDiagAnomalie, ZtTraitementAnomalie, HorlogeStr)
            End If
        Next

        ' Val gives 0 for an empty or non-numeric stamp, so a reply without dateHeureGeneration
        ' skips this call.
        If Val(DateHeureExtraireLots) > 0 Then Call Update_dernMalExtraireLots(DateHeureExtraireLots)
        Return True
    End Function

    ''' <summary>
    ''' Returns True once the reply is shown, saved and archived, and False on any exception. The
    ''' Accueil code and label fields are set in both cases.
    ''' </summary>
    Function ws_ExtraireRsps()
        Dim request As HttpWebRequest
        Dim data As Byte()
        Dim stream As Stream
        Dim response As WebResponse
        Dim headers As WebHeaderCollection
        Dim url As String = ""
        Dim resultStr As String
        Dim postData As String
        Dim numIdentFact As String

        postData = ""
        numIdentFact = ""

        Dim topDREtoIF As String
        Dim topDRE As Boolean
        Dim idSession As String
        Dim dateHeureLotsDerniereGeneration As String
        Dim dateHeureDerniereGeneration As String
        Dim writer As StreamWriter
        Dim reader3 As StreamReader

        topDREtoIF = ""
        idSession = ""
        dateHeureLotsDerniereGeneration = ""

        Dim debutNoFact As String = ""
        ' Fills numIdentFact and the last generation stamp used in the URL; the session id in the
        ' URL is taken from the form, not from idSession.
        Get_noFacturation(numIdentFact, topDREtoIF, topDRE, debutNoFact, idSession, dateHeureLotsDerniereGeneration)
        dateHeureDerniereGeneration = Format(dateHeureLotsDerniereGeneration, "")
        ' Val gives 0 for an empty or non-numeric stamp, and a fixed early stamp then takes its
        ' place so the request starts from that point.
        If Val(dateHeureDerniereGeneration) = 0 Then dateHeureDerniereGeneration = "20100101000000"
        ' The values are joined into the query string without encoding, so they must not contain
        ' spaces, "&" or "=".
        url = "http://" & Accueil.ZtUrl.Text & "/areafse/extraireRSPs?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numIdentFact & "&dateHeureDerniereGeneration=" & dateHeureDerniereGeneration

        Call logs_prilavo("ws_ExtraireRsps - " & url)

        postData = ""
        request = WebRequest.Create(url)
        request.Method = "POST"
        ' The body is an empty string, so data.Length is 0 and the request sends a zero-length
        ' POST.
        data = Encoding.UTF8.GetBytes(postData)

        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        request.Accept = "*/*"

        ' With Expect100Continue off, the request is sent without first waiting for a 100-Continue
        ' answer.
        request.ServicePoint.Expect100Continue = False

        request.ContentType = "application/json"
        request.ContentLength = data.Length

        headers = request.Headers
        headers.Add("Pragma", "no-cache")

        Try
            stream = request.GetRequestStream()
            stream.Write(data, 0, data.Length)
            stream.Close()
            ' HttpWebRequest throws a WebException on error statuses such as 404 or 500, so those
            ' end in the Catch block. The Else branch below sees only other non-error codes, such
            ' as 204.
            response = request.GetResponse()
            stream = response.GetResponseStream()
            reader3 = New StreamReader(stream)
            resultStr = reader3.ReadToEnd()
            Call logs_prilavo("ws_ExtraireRsps (response)" & CStr(CType(response, HttpWebResponse).StatusCode))

            If CType(response, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                With Accueil
                    .ZtCode.Text = "0"
                    .ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                End With
            Else
                With Accueil
                    .ZtCode.Text = CType(response, HttpWebResponse).StatusCode
                    .ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
                End With
            End If
            Accueil.ZtDescription.Text = resultStr

            reader3.Close()
            stream.Close()
            response.Close()

            ' Overwrites the file on every call and writes the reply text as received, without
            ' checking that it is XML.
            writer = New StreamWriter(Application.StartupPath + "\Ws_response_extraireRsps.xml")
            writer.WriteLine(resultStr)
            writer.Close()

            ' The file is archived under the type "RSP" and the name "extraireRsps", after the
            ' writer has been closed.
            Dim val1 As Boolean = Archivage_Request_Response("RSP", "extraireRsps", Application.StartupPath + "\Ws_response_extraireRsps.xml")

            Return True
        Catch ex As Exception
            With Accueil
                .ZtCode.Text = "100"
                .ZtLibelle.Text = "Erreur ws_ExtraireRsps"
                MsgBox(ex.Message, MsgBoxStyle.Critical, "ws_ExtraireRsps")
                .ZtDescription.Text = ex.Message
            End With
            Return False
        End Try

    End Function

End Module
