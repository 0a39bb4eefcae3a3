''' <summary>
''' Asks for a maternity date, with 1/1/2000 preset on load as an "empty" marker. Any date in year
''' 2000 is refused; otherwise the text goes to Accueil.Zt_Option12.
''' </summary>
Public Class materniteNature


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If Convert.ToDateTime(Dt_DateMaternite.Text).Year = 2000 Then MsgBox("La saisie d'une date est obligatoire", MsgBoxStyle.Critical, "Maternité") : Dt_DateMaternite.Focus() : Exit Sub
        Accueil.Zt_Option12.Text = Dt_DateMaternite.Text
        Me.Close()
    End Sub

    Private Sub materniteNature_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Dt_DateMaternite.Text = #1/1/2000#
    End Sub
End Class
