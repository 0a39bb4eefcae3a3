''' <summary>
''' Loads the parameters XML file beside the executable into RTB and keeps the loaded text in Tag as
''' a baseline. canSave compares the editor text against that baseline and asks the user whether to
''' save. Sauve overwrites the file with the editor text and resets the baseline, so quitting
''' afterwards does not prompt again.
''' </summary>
Public Class frmEditeur

    Private Sub frmEditeur_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim sFile As String = Application.StartupPath & "\LORRONIX_params.xml"

        Dim sr As System.IO.StreamReader
        Dim txt As String = ""
        If (System.IO.File.Exists(sFile)) Then

            sr = New System.IO.StreamReader(sFile)
            txt = sr.ReadToEnd()
            RTB.Text = txt
            Me.Tag = RTB.Text
            sr.Close()
            sr.Dispose()

        End If

    End Sub

 
    Private Sub btQuitter_Click(sender As System.Object, e As System.EventArgs) Handles btQuitter.Click
        If canSave() Then
            Sauve()

        End If
        ' Closes the form whether or not it was saved.
        Me.Dispose()
    End Sub

    Private Sub btSauver_Click(sender As System.Object, e As System.EventArgs) Handles btSauver.Click
        Sauve()


    End Sub

    Private Function canSave() As Boolean
        ' Returns False, the default, when the text is unchanged or the user answers No.
        If Me.Tag <> RTB.Text Then
            Dim msg As String = "Le fichier semble avoir été modifié." & Environment.NewLine & "Voulez-vous enregistrer les modifications ?"

            Select Case MessageBox.Show(msg, "Enregistrer", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case System.Windows.Forms.DialogResult.Yes
                    canSave = True
            End Select

        End If
    End Function

    Private Sub Sauve()
        Dim sw As System.IO.StreamWriter
        Dim sContent As String

        sw = New System.IO.StreamWriter(Application.StartupPath & "\LORRONIX_params.xml")
        sContent = RTB.Text

        sw.Write(sContent)
        sw.Flush()
        sw.Close()
        sw.Dispose()
        Me.Tag = RTB.Text

        Try
            ' Also writes a plain-text copy; only an access-denied error is caught and ignored.
            RTB.SaveFile("c:\test.txt", RichTextBoxStreamType.PlainText)
        Catch ex As UnauthorizedAccessException
        End Try

    End Sub

End Class
