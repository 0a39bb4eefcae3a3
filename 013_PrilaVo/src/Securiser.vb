''' <summary>
''' Lists the desynchronised invoices put in Controle_Cat and secures them on the service.
''' </summary>
Public Class Securiser

    Private Sub Securiser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Lb_Securisation.Columns.Add("Client", 200)
        Lb_Securisation.Columns.Add("Facture", 100)
        Lb_Securisation.Columns.Add("Date", 100)
        Lb_Securisation.Columns.Add("Id", 80)
        Lb_Securisation.Items.Clear()
        Call Get_Factures_Synchroniser()
    End Sub

    Private Sub Bt_Securiser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Securiser.Click
        ' Subitem 1 holds the invoice number, subitem 2 its date and subitem 3 its id, as Get_Factures_Synchroniser
        ' lists them.
        For Each lvlItem As ListViewItem In Lb_Securisation.Items
            If f_Synchroniser(lvlItem.SubItems(1).Text, lvlItem.SubItems(2).Text) = True Then
                If R_f_Synchroniser("", "", "") = True Then Call Update_Statut_Securiser(lvlItem.SubItems(3).Text)
            End If
        Next
        Me.Close()
    End Sub

    Private Sub Bt_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Fermer.Click
        Me.Close()
    End Sub

End Class
