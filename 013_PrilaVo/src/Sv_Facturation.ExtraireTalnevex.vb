Imports System.IO
Imports Microsoft.Reporting.WinForms
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Net
Imports System.Net.Mime
Imports System.Net.Mail


Partial Module Sv_Facturation


    Function ws_extraireTalnevex()


        Dim In_Condition As String


        In_Condition = Accueil.Zt_Option7.Text


        Dim ParamByte() As Byte
        Dim Param As String = ""
        Dim noFacturation As String = ""
        Dim dateDernGeneration As String = ""
        Dim numIdentFact As String = ""
        Dim GetXMLResponse As String = ""

        Dim IS_Facturee As Boolean = False
        Dim ER_LibelleErreur As String = ""
        Dim ER_Libelle As String = ""
        Dim ER_Trame As String = ""

        Call Get_noFacturation(numIdentFact, dateDernGeneration, IS_Facturee, ER_LibelleErreur, ER_Libelle, ER_Trame)

        Dim codeInsee As String = ""


        noFacturation = Accueil.Zt_noFacturation.Text

        Param = "http://" & Accueil.ZtUrl.Text & "/areafse/extraireTALNEVEX?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numIdentFact & "&dateHeureDerniereGeneration=" & In_Condition


        logs_prilavo("ws_extraireTalnevex - " & Param)


        GetXMLResponse = ""


        Dim WS_request As HttpWebRequest = HttpWebRequest.Create(Param)
        WS_request.Method = "POST"
        ParamByte = System.Text.Encoding.UTF8.GetBytes(GetXMLResponse)
        WS_request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        WS_request.Accept = "*/*"
        WS_request.ServicePoint.Expect100Continue = False
        WS_request.ContentType = "application/json"
        WS_request.ContentLength = ParamByte.Length

        Dim WS_header As WebHeaderCollection = WS_request.Headers
        WS_header.Add("Pragma", "no-cache")

        Try
            Dim webpageStream As Stream = WS_request.GetRequestStream()
            ' Write the Byte Array to the Webservers
            webpageStream.Write(ParamByte, 0, ParamByte.Length)
            webpageStream.Close()


            Using webpageResponse As WebResponse = WS_request.GetResponse()
                webpageStream = webpageResponse.GetResponseStream()

                Dim WS_response As StreamReader = New StreamReader(webpageStream)
                Dim returnValue As String = WS_response.ReadToEnd


                If CType(webpageResponse, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                Else
                    Accueil.ZtCode.Text = CType(webpageResponse, HttpWebResponse).StatusCode
                    Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
                End If
                Accueil.ZtDescription.Text = returnValue

                Dim Sw1 As New System.IO.StreamWriter(Application.StartupPath & "\Ws_response_extraireTalnevex.xml")
                Sw1.WriteLine(returnValue)
                Sw1.Close()



                WS_response.Close()
                webpageStream.Close()
                webpageResponse.Close()
            End Using

            Dim resultat As Boolean
            resultat = Archivage_Request_Response("RSP", "extraireTalnevex", Application.StartupPath & "\Ws_response_extraireTalnevex.xml")

            ws_extraireTalnevex = True

        Catch ex As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_extraireTalnevex"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ws_extraireTalnevex")
            Accueil.ZtDescription.Text = ex.Message
            ws_extraireTalnevex = False
        End Try


    End Function
    Function r_ws_extraireTalnevex_unique(ByRef codeRetour, ByRef libRetour, ByRef idSession, ByRef codeAction, ByRef etatDossier, ByRef dateHeureEtatDossier, ByRef diagnostic)


        If dateHeureEtatDossier = "" Then
            Return True
        Else
            Dim xmlDoc3 As New XmlDocument

            xmlDoc3.Load(Application.StartupPath & "\Ws_response_extraireTalnevex.xml")

            Dim noDoc As String = Accueil.Zt_Option8.Text

            Dim xmlnode3 As XmlNodeList
            xmlnode3 = xmlDoc3.DocumentElement.SelectNodes("/HTTPResponse")
            For Each nod_PS As XmlNode In xmlnode3

                Try
                    codeRetour = nod_PS.SelectSingleNode("codeRetour").InnerText

                Catch ex As Exception
                    codeRetour = "101"
                End Try
                Try
                    libRetour = nod_PS.SelectSingleNode("libRetour").InnerText
                Catch ex As Exception
                    libRetour = "erreur de Lecture Ws_response_extraireTalnevex"
                End Try

                Try
                    idSession = nod_PS.SelectSingleNode("idSession").InnerText
                Catch ex As Exception
                    idSession = Nothing
                End Try

                Accueil.ZtCode.Text = codeRetour
                Accueil.ZtLibelle.Text = libRetour
                Accueil.ZtDescription.Text = idSession


                If Val(codeRetour) < 0 Then
                    MsgBox(libRetour, MsgBoxStyle.Critical, "r_ws_extraireTalnevex")
                    r_ws_extraireTalnevex_unique = False
                    Exit Function
                End If
                xmlnode3 = xmlDoc3.DocumentElement.SelectNodes("/HTTPResponse")
            Next

            codeAction = ""
            etatDossier = ""
            dateHeureEtatDossier = ""

            xmlnode3 = xmlDoc3.DocumentElement.SelectNodes("/HTTPResponse/extractTALNEVEX/dossier/PJ[idPJ='" & noDoc & "']")
            For Each nod_PJ As XmlNode In xmlnode3
                Try
                    codeAction = nod_PJ.SelectSingleNode("../codeAction").InnerText
                Catch ex As Exception
                    codeAction = ""
                End Try
                Try
                    etatDossier = nod_PJ.SelectSingleNode("../etatDossier").InnerText
                Catch ex As Exception
                    etatDossier = ""
                End Try
                Try
                    dateHeureEtatDossier = nod_PJ.SelectSingleNode("../dateHeureEtatDossier").InnerText
                Catch ex As Exception
                    dateHeureEtatDossier = ""
                End Try
                Try
                    diagnostic = nod_PJ.SelectSingleNode("../diagnostic").InnerText
                Catch ex As Exception
                    diagnostic = ""
                End Try
                r_ws_extraireTalnevex_unique = True
                Exit Function
            Next
            r_ws_extraireTalnevex_unique = False
            Exit Function
        End If

    End Function
    Function r_ws_extraireTalnevex(ByRef codeRetour, ByRef libRetour, ByRef idSession, ByRef codeAction, ByRef etatDossier, ByRef dateHeureEtatDossier, ByRef diagnostic)

        Dim ER_Code As String
        Dim xmlDoc3 As New XmlDocument

        xmlDoc3.Load(Application.StartupPath & "\Ws_response_extraireTalnevex.xml")

        Dim noDoc As String = Accueil.Zt_Option8.Text
        Dim numDoc As String = ""
        Dim xmlnode3 As XmlNodeList
        xmlnode3 = xmlDoc3.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nod_PS As XmlNode In xmlnode3

            Try
                codeRetour = nod_PS.SelectSingleNode("codeRetour").InnerText

            Catch ex As Exception
                codeRetour = "101"
            End Try
            Try
                libRetour = nod_PS.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_extraireTalnevex"
            End Try

            Try
                idSession = nod_PS.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing
            End Try

            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession


            If Val(codeRetour) < 0 Then
                MsgBox(libRetour, MsgBoxStyle.Critical, "r_ws_extraireTalnevex")
                r_ws_extraireTalnevex = False
                Exit Function
            End If
            xmlnode3 = xmlDoc3.DocumentElement.SelectNodes("/HTTPResponse")
        Next

        codeAction = ""
        etatDossier = ""
        dateHeureEtatDossier = ""

        xmlnode3 = xmlDoc3.DocumentElement.SelectNodes("/HTTPResponse/extractTALNEVEX/dossier/PJ")
        Dim compteur As Long = 0
        Dim maj_DateHeureEtatDossier As Boolean = False
        Dim etat As Boolean
        For Each nod_PJ As XmlNode In xmlnode3
            Try
                codeAction = nod_PJ.SelectSingleNode("../codeAction").InnerText
            Catch ex As Exception
                codeAction = ""
            End Try
            Try
                etatDossier = nod_PJ.SelectSingleNode("../etatDossier").InnerText
            Catch ex As Exception
                etatDossier = ""
            End Try
            Try
                dateHeureEtatDossier = nod_PJ.SelectSingleNode("../dateHeureEtatDossier").InnerText
            Catch ex As Exception
                dateHeureEtatDossier = ""
            End Try

            Try
                diagnostic = nod_PJ.SelectSingleNode("../diagnostic").InnerText
            Catch ex As Exception
                diagnostic = ""
            End Try

            Try
                compteur = 0
                numDoc = nod_PJ.SelectSingleNode("idPJ").InnerText
                etat = Search_Document_TALNEVEX_byref(numDoc, compteur)
            Catch ex As Exception
                noDoc = 0
            End Try

            If compteur > 0 Then
                etat = update_etat_Dossier(compteur, codeAction, etatDossier, dateHeureEtatDossier, maj_DateHeureEtatDossier, diagnostic)

            End If
        Next
        r_ws_extraireTalnevex = False
        Exit Function




    End Function

    Function ws_ExtraireLots()

        Dim ParamByte() As Byte
        Dim Param As String = ""
        Dim noFacturation As String = ""
        Dim numIdentFact As String = ""
        Dim GetXMLResponse As String = ""
        Dim ParamDateHeureDerniereGeneration As String
        Dim Drapeau As Boolean
        Dim NbDocumentFacturables As Integer = 0
        Dim DateHeureDerniereGeneration As String = ""
        Dim ER_Trame As String = ""

        Call Get_noFacturation(numIdentFact, noFacturation, Drapeau, "", DateHeureDerniereGeneration, ER_Trame)
        Dim codeInsee As String = ""
        ParamDateHeureDerniereGeneration = Format(DateHeureDerniereGeneration, "")
        If Val(ParamDateHeureDerniereGeneration) = 0 Then ParamDateHeureDerniereGeneration = "20100101000000"




        Param = "http://" & Accueil.ZtUrl.Text & "/areafse/extraireLots?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & numIdentFact & "&dateHeureDerniereGeneration=" & ParamDateHeureDerniereGeneration

        logs_prilavo("ws_ExtraireLots - " & Param)

        GetXMLResponse = ""


        Dim WS_request As HttpWebRequest = HttpWebRequest.Create(Param)
        WS_request.Method = "POST"
        ParamByte = System.Text.Encoding.UTF8.GetBytes(GetXMLResponse)
        WS_request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        WS_request.Accept = "*/*"
        WS_request.ServicePoint.Expect100Continue = False
        WS_request.ContentType = "application/json"
        WS_request.ContentLength = ParamByte.Length

        Dim WS_header As WebHeaderCollection = WS_request.Headers
        WS_header.Add("Pragma", "no-cache")

        Try
            Dim webpageStream As Stream = WS_request.GetRequestStream()
            ' Write the Byte Array to the Webservers
            webpageStream.Write(ParamByte, 0, ParamByte.Length)
            webpageStream.Close()


            Using webpageResponse As WebResponse = WS_request.GetResponse()
                webpageStream = webpageResponse.GetResponseStream()

                Dim WS_response As StreamReader = New StreamReader(webpageStream)
                Dim returnValue As String = WS_response.ReadToEnd


                If CType(webpageResponse, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                Else
                    Accueil.ZtCode.Text = CType(webpageResponse, HttpWebResponse).StatusCode
                    Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCPS"
                End If
                Accueil.ZtDescription.Text = returnValue

                Dim Sw1 As New System.IO.StreamWriter(Application.StartupPath & "\Ws_response_extraireLots.xml")
                Sw1.WriteLine(returnValue)
                Sw1.Close()



                WS_response.Close()
                webpageStream.Close()
                webpageResponse.Close()
            End Using

            Dim resultat As Boolean
            resultat = Archivage_Request_Response("RSP", "extraireLots", Application.StartupPath & "\Ws_response_extraireLots.xml")

            ws_ExtraireLots = True

        Catch ex As Exception
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = "Erreur ws_ExtraireLots"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ws_ExtraireLots")
            Accueil.ZtDescription.Text = ex.Message
            ws_ExtraireLots = False
        End Try


    End Function


End Module
