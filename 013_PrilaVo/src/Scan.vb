''' <summary>
''' Scanner settings of the attachments (feuilles de soins, ordonnances, autres pièces), kept in
''' T_InfoParam row 1.
''' </summary>
Public Class Scan

    Private Sub Scan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call get_infos_Scan()
    End Sub

    Private Sub Bt_Enregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Enregistrer.Click
        If update_infos_Scan() = True Then
            Me.Close()
        End If
    End Sub

    Private Sub Bt_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Fermer.Click
        Me.Close()
    End Sub

End Class
