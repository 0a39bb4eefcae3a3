' Reads the request XML next to the executable and shows its version, caller, database names and
' options on the form. It then passes the caller value to FideliteAll.Traitement.Lance_Traitement.
' The form closes itself on both paths, so it acts only as a launcher.
Imports System.Xml
Public Class Accueil
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Controle de la connexion internet
        If My.Computer.Network.IsAvailable = False Then
            MsgBox("Connexion Internet non disponible", MsgBoxStyle.Critical, "Internet")
            Me.Close()
            Me.Dispose()
        Else
            ' lecture dans le fichier XMl
            Dim doc As New XmlDocument
            doc.Load(Application.StartupPath & "\LORRONIX_Request_FidALL.XML")
            Dim XmlNodeList As XmlNodeList
            ' Absolute path from the document root, so the loop runs at most once.
            XmlNodeList = doc.DocumentElement.SelectNodes("/OptimumClassicII")
            Dim Rappel As String = ""
            Dim VersionnumTxt As String
            For Each node As XmlNode In XmlNodeList
                'releve des valeurs dans le fichier XML
                VersionnumTxt = node.SelectSingleNode("version").InnerText
                LVersion.Text = "Version " & VersionnumTxt
                Rappel = node.SelectSingleNode("appelant").InnerText
                LFunction.Text = Rappel
                ZtWrkDb.Text = node.SelectSingleNode("database/donnees").InnerText
                ZtFidDb.Text = node.SelectSingleNode("database/FidelityDb").InnerText
                ZtTmpDb.Text = node.SelectSingleNode("database/temporaire").InnerText
                Zt_Option1.Text = node.SelectSingleNode("option1").InnerText
                Try : Zt_Option2.Text = node.SelectSingleNode("option2").InnerText : Catch ex As Exception : Zt_Option2.Text = "" : End Try
                Try : Zt_Option3.Text = node.SelectSingleNode("option3").InnerText : Catch ex As Exception : Zt_Option3.Text = "" : End Try
                Try : Zt_Option4.Text = node.SelectSingleNode("option4").InnerText : Catch ex As Exception : Zt_Option4.Text = "" : End Try
            Next
            ' Rappel stays empty when the root does not match, so no processing starts.
            If Rappel > "" Then
                Call FideliteAll.Traitement.Lance_Traitement(Rappel)
            End If
            Me.Close()
            Me.Dispose()
        End If
    End Sub
End Class
