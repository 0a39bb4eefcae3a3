' On load, the form checks network availability, then reads a request XML file from the startup
' folder and copies its fields into the form's text boxes. Depending on the caller name and on the
' billing and situation numbers, it may open a new session through SV_General and Sv_Referentiel.
' It then passes the caller name to Traitement.Lance_Traitement. Finally it closes the form, logs
' the end, calls Tools.KillProcess and exits the application.
Imports System.Xml
Imports System.Windows.Forms
Public Class Accueil

    Private Sub Accueil_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without a network the form closes at once, and Exit Sub keeps the XML from being read or
        ' any processing from starting.
        If (My.Computer.Network.IsAvailable = False) Then
            MsgBox("Connexion Internet non disponible", MsgBoxStyle.Critical, "Internet")
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If
        ZT_FlagSession.Text = "0"
        Dim myXmlDocument As New XmlDocument      ' Crée le XML Document
        Dim myNodeList As XmlNodeList             ' Contient la liste des nodes retournée par le XPath
        ' The request file must sit next to the executable; if it is missing or malformed, Load
        ' throws and nothing below runs.
        myXmlDocument.Load(Application.StartupPath & "\LORRONIX_Request.XML")        ' Dans le XML
        ' The absolute XPath matches only a root element named OptimumClassicII, so the loop runs
        ' once or not at all; with another root, LL_appelant stays empty and no processing is
        ' launched.
        myNodeList = myXmlDocument.DocumentElement.SelectNodes("/OptimumClassicII")

        Dim LL_appelant = ""
        For Each Node As XmlNode In myNodeList
            ' SelectSingleNode returns Nothing for a missing element, so reading InnerText
            ' directly makes version, appelant, database, url, option1, noFacturation, noSituation
            ' and modeSecur mandatory.
            Dim LL_Url = Node.SelectSingleNode("version").InnerText
            LVersion.Text = "Version " & LL_Url

            Dim Appelant As String = Node.SelectSingleNode("appelant").InnerText
            LL_appelant = Appelant
            LFunction.Text = Appelant

            ZtWrkDb.Text = Node.SelectSingleNode("database/donnees").InnerText
            ZtSvDb.Text = Node.SelectSingleNode("database/sv").InnerText
            ZtTmpDb.Text = Node.SelectSingleNode("database/temporaire").InnerText

            ZtUrl.Text = Node.SelectSingleNode("url").InnerText

            Zt_Option1.Text = Node.SelectSingleNode("option1").InnerText

            ' Unlike the fields above, idSession and option2 to option12 are optional; a missing
            ' element falls back to an empty string.
            Try
                ZT_IDSession.Text = Node.SelectSingleNode("idSession").InnerText
            Catch ex As Exception
                ZT_IDSession.Text = ""
            End Try

            Try
                Zt_Option2.Text = Node.SelectSingleNode("option2").InnerText
            Catch ex As Exception
                Zt_Option2.Text = ""
            End Try
            Try
                Zt_Option3.Text = Node.SelectSingleNode("option3").InnerText
            Catch ex As Exception
                Zt_Option3.Text = ""
            End Try
            Try
                Zt_Option4.Text = Node.SelectSingleNode("option4").InnerText
            Catch ex As Exception
                Zt_Option4.Text = ""
            End Try
            Try
                Zt_Option5.Text = Node.SelectSingleNode("option5").InnerText
            Catch ex As Exception
                Zt_Option5.Text = ""
            End Try
            Try
                Zt_Option6.Text = Node.SelectSingleNode("option6").InnerText
            Catch ex As Exception
                Zt_Option6.Text = ""
            End Try
            Try
                Zt_Option7.Text = Node.SelectSingleNode("option7").InnerText
            Catch ex As Exception
                Zt_Option7.Text = ""
            End Try
            Try
                Zt_Option8.Text = Node.SelectSingleNode("option8").InnerText
            Catch ex As Exception
                Zt_Option8.Text = ""
            End Try
            Try
                Zt_Option9.Text = Node.SelectSingleNode("option9").InnerText
            Catch ex As Exception
                Zt_Option9.Text = ""
            End Try
            Try
                Zt_Option10.Text = Node.SelectSingleNode("option10").InnerText
            Catch ex As Exception
                Zt_Option10.Text = ""
            End Try
            Try
                Zt_Option11.Text = Node.SelectSingleNode("option11").InnerText
            Catch ex As Exception
                Zt_Option11.Text = ""
            End Try
            Try
                Zt_Option12.Text = Node.SelectSingleNode("option12").InnerText
            Catch ex As Exception
                Zt_Option12.Text = ""
            End Try

            Zt_Option1.Text = Node.SelectSingleNode("option1").InnerText
            Zt_noFacturation.Text = Node.SelectSingleNode("noFacturation").InnerText
            Zt_noSituation.Text = Node.SelectSingleNode("noSituation").InnerText
            zt_modeSecur.Text = Node.SelectSingleNode("modeSecur").InnerText

            Dim NewSession As Boolean
            ' The callers listed here reuse the current session; any other value, including an
            ' empty one, asks for a new session.
            Select Case Appelant
                Case "imprimeQuittance", "supprimerAllActes", "modifierAllActes", "MettreAJourIdEtc", "AtCarte", "Simuler", "Facturer"
                    NewSession = False
                Case Else
                    NewSession = True
            End Select

            Dim NoFacturation = ""
            Dim MessageBilla = ""
            Dim IDSession = ""
            If NewSession = True Then

                ' A session is opened only when both numbers are blank after trimming; for
                ' example, noFacturation " " and noSituation "" qualify.
                If Trim(Zt_noFacturation.Text) = "" And Trim(Zt_noSituation.Text) = "" Then
                    If SV_General.InitSession() = True Then
                        SV_General.R_InitSession(NoFacturation, MessageBilla, IDSession)
                        Sv_Referentiel.R_Controle_Situation_Facturation("0")
                    End If
                End If
            End If
        Next

        ' This string comparison is true for any non-empty caller, e.g. "Facturer" > "".
        If LL_appelant > "" Then
            Traitement.Lance_Traitement(LL_appelant)
        End If

        Me.Dispose()
        Me.Refresh()
        Tools.logs_prilavo("fermeture_Session des écrans")
        If Me.TopMost = True Then
            Me.TopMost = False
        End If
        Me.Close()
        Try
            Me.Dispose()
        Catch ex As Exception

        End Try

        ' Si on ferme la fenetre c'est que l'appel à prilavo est fini
        Tools.logs_prilavo("Fin PRILAVO")

        ' The last log line is written before KillProcess and Application.Exit, so it is recorded
        ' before the application ends.
        Tools.KillProcess("prilavo")
        Application.Exit()
    End Sub


End Class
