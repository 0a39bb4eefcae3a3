' Deletes an invoice through the areafse web service and reads back the outcome. fsupprimerFacture
' gets an invoice identifier from Get_noFacturation and posts an empty request whose parameters
' all travel in the query string. It shows the status on the Accueil form, saves the raw reply to
' Ws_response_supprimerFacture.xml in the startup folder, and archives that file.
' R_fsupprimerFacture parses that same file afterwards, so it needs the first function to have
' written it. Both functions report through the ZtCode, ZtLibelle and ZtDescription fields of
' Accueil.
Imports System
Imports System.Net
Imports System.IO
Imports System.IO.Stream
Imports System.Data.OleDb
Imports System.Text
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Reporting.WinForms


Partial Module Sv_Facturation

#Region "supprimerFacture"
    Public Function fsupprimerFacture(ByRef numFacture, ByRef Dtdate)

        Dim Request As String = ""
        Dim Response As String = ""
        Dim PostData As String
        Dim req As HttpWebRequest
        Dim PostBytes() As Byte
        Dim ReqStream As System.IO.Stream
        Dim ResponseStream As System.IO.Stream
        Dim objsw As StreamWriter
        Dim objSReader As IO.StreamReader
        Dim objResponse As WebResponse
        Dim sResult As String
        Dim Roptions As WebHeaderCollection
        Dim Retour As Boolean
        Dim ex As Exception
        Dim IdAppelFonction As String = ""
        Dim AppelMessage As Boolean = False
        Dim msgType As String = ""
        Dim msg As String = ""
        Dim Call_Next As String = ""

        ' After this call, Response holds the value that is sent as numIdentFact.
        Get_noFacturation(Response, IdAppelFonction, AppelMessage, msgType, msg, Call_Next)

        PostData = ""

        ' Host and session come from the Accueil form. numFacture and Dtdate are untyped and are
        ' joined into the URL through their string conversion.
        Request = "http://" & Accueil.ZtUrl.Text & "/areafse/supprimerFacture?idSession=" & Accueil.ZT_IDSession.Text & "&numIdentFact=" & Response & "&numFacture=" & numFacture & "&dateFacture=" & Dtdate

        Tools.logs_prilavo("fsupprimerFacture - " & Request)

        PostData = ""

        req = DirectCast(HttpWebRequest.Create(Request), HttpWebRequest)
        req.Method = "POST"

        '    'Construire post data à envoyer
        PostBytes = Encoding.UTF8.GetBytes(PostData) '  PostData est une chaine de formulaire




        req.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; en-US; rv:1.8.1.14) Gecko/20080404 Firefox/2.0.0.14"
        req.Accept = "*/*"
        req.ServicePoint.Expect100Continue = False
        req.ContentType = "application/json"
        ' The body is empty, so ContentLength is 0 and the JSON content type describes no payload.
        req.ContentLength = PostBytes.Length

        Roptions = req.Headers
        'Gestion des options d'antimiseencache
        Roptions.Add("Pragma", "no-cache")


        '   *****************************************************************************************
        '                      ecriture des données en mode POST
        '   *****************************************************************************************
        Try
            ReqStream = req.GetRequestStream()
            ReqStream.Write(PostBytes, 0, PostBytes.Length)
            ReqStream.Close()


        '   ***********************************************************************************************************
        '                                      reception des données en mode WEB
        '   *****************************************************************************************
        'On obtient la réponse
            ' GetResponse throws a WebException on an HTTP error status, so those cases land in
            ' the Catch with code 102.
            objResponse = req.GetResponse
            ResponseStream = objResponse.GetResponseStream
            objSReader = New IO.StreamReader(ResponseStream)

            sResult = objSReader.ReadToEnd

            If CType(objResponse, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
            Else
                Accueil.ZtCode.Text = CType(objResponse, HttpWebResponse).StatusCode
                Accueil.ZtLibelle.Text = "Problème d'Appel du Web Service lireCV"
            End If

            Accueil.ZtDescription.Text = sResult

            ' The file is overwritten on each call. R_fsupprimerFacture later reads it from this
            ' path, and archiving takes the same path.
            objsw = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\Ws_response_supprimerFacture.xml")
            objsw.WriteLine(sResult)
            objsw.Close()

            objSReader.Close()
            ResponseStream.Close()
            objResponse.Close()

            Retour = Archivage_Request_Response("RSP", "fsupprimerFacture", System.Windows.Forms.Application.StartupPath & "\Ws_response_supprimerFacture.xml")


            ' True is set only after the reply is read, saved and archived. Any exception before
            ' this point goes to the Catch, which returns False.
            fsupprimerFacture = True

        Catch ex
            ' Code 102 marks a failure during the call itself. This keeps it apart from the 101
            ' that the parser uses for a missing codeRetour.
            Accueil.ZtCode.Text = "102"
            Accueil.ZtLibelle.Text = "Erreur supprimerFacture"
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "supprimerFacture")
            Accueil.ZtDescription.Text = ex.Message

            fsupprimerFacture = False

            Exit Function


        End Try

    End Function
    ''' <summary>
    ''' Reads the saved reply. xmlDoc.Load is outside any Try, so a missing or malformed file raises
    ''' an exception to the caller.
    ''' </summary>
    Function R_fsupprimerFacture(codeRetour, libRetour, idSession)

        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(Application.StartupPath & "\Ws_response_supprimerFacture.xml")

        Dim xmlnode_HTTPResponse As XmlNodeList
        ' The absolute path matches only a root element named HTTPResponse, so the loop runs at
        ' most once. With any other root, the form fields stay unchanged.
        xmlnode_HTTPResponse = xmlDoc.DocumentElement.SelectNodes("/HTTPResponse")
        For Each nodeIN As XmlNode In xmlnode_HTTPResponse

            Try
                ' SelectSingleNode returns Nothing for a missing child, and reading InnerText then
                ' throws. The Catch replaces the value with a default.
                codeRetour = nodeIN.SelectSingleNode("codeRetour").InnerText
            Catch ex As Exception
                codeRetour = "101"
            End Try

            Try
                libRetour = nodeIN.SelectSingleNode("libRetour").InnerText
            Catch ex As Exception
                libRetour = "erreur de Lecture Ws_response_flireCPS"
            End Try

            Try
                idSession = nodeIN.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                idSession = Nothing
            End Try

            ' The form shows whatever was read or defaulted. For example, a reply without
            ' libRetour still shows its codeRetour next to the fallback text.
            Accueil.ZtCode.Text = codeRetour
            Accueil.ZtLibelle.Text = libRetour
            Accueil.ZtDescription.Text = idSession



        Next

        ' True is returned even when no HTTPResponse node was found.
        Return True

    End Function
#End Region

End Module
