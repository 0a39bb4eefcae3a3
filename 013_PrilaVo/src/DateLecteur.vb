' The dialog pairs each request call with a call that reads its reply. Loading the form runs the
' read pair. The create/modify button runs the update pair and closes the form only when the reply
' reports success.
Imports System.Windows.Forms
Public Class DateLecteur
    Private Sub Bt_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Undo.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The reply is read only when the request call returns True.
    ''' </summary>
    Private Sub DateLecteur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Get_Date_Lecteur() Then
            Dim str_Date As String = ""
            Dim str_Heure As String = ""
            Dim msg As String = ""
            If r_Get_Date_Lecteur(str_Date, str_Heure, msg) Then

            End If
        End If
    End Sub

    Private Sub Bt_CreerModifier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CreerModifier.Click
        ' On a failed reply the dialog stays open so the user can retry. Nothing is shown when the
        ' request call itself returns False.
        If Update_DateLecteur() Then
            Dim str_Date As String = ""
            Dim str_Heure As String = ""
            Dim msg As String = ""
            If R_Update_DateLecteur(str_Date, str_Heure, msg) Then
                Me.Close()
            Else
                ' R_Update_DateLecteur returns its code and label in the first two arguments.
                MessageBox.Show(str_Heure)
            End If
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Fills both pickers from the current local clock.
        Dim dt_Now As DateTime = Now()
        ' Both pickers take the same instant, so the date and time cannot straddle midnight.
        Dt_DateLecteur.Value = dt_Now
        Dt_HeureLecteur.Value = dt_Now
    End Sub

End Class
