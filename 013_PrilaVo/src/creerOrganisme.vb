''' <summary>
''' Creates an insurance body on the service (creerOrganisme) and in Caisse_Securité_Sociale.
''' </summary>
Public Class creerOrganisme

    Private Sub Bt_Creer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Creer.Click
        Call f_CreerOrganisme()
        Call Insert_Organisme()
    End Sub

    ' label6 holds the body's name as f_CreerOrganisme sends it.
    Private Sub tb_Libelle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_Libelle.TextChanged
        label6.Text = tb_Libelle.Text
    End Sub

    Private Sub Bt_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Fermer.Click
        Me.Close()
    End Sub

End Class
