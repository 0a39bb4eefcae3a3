''' <summary>
''' Lets the user pick one active situation from a list and hands it back to the Accueil form. On
''' load, Accueil's identifier and situation fields are reset, the list columns are sized and the
''' list is filled by Get_ListeSituationsActives, and the form closes at once if that returns False.
''' The button and a double-click both run Selectionne_Situation, which copies the selected row's
''' columns into Accueil, calls R_Controle_Situation_Facturation with the situation number, and
''' closes.
''' </summary>
Public Class listeSituationsActives


  

    'fonction de fermeture de la liste des situations actives 
    Private Sub bt_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Lb_ListSituations.SelectedItems.Count = 0 Then MsgBox("Vous devez sélectionner une situation", MsgBoxStyle.Critical, "CreerParamsPs") : Exit Sub
        Me.Close()
    End Sub

    Private Sub listeSituationsActives_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'initialisation de la zoneTextes
        Accueil.Zt_IdentifiantFacturation.Text = ""
        ' Until a row is chosen, Accueil keeps an empty identifier and situation "0", which is
        ' also what remains if the form closes without a selection.
        Accueil.Zt_NumSituation.Text = "0"
        'initialise la largeur des colonnes 
        Lb_ListSituations.Columns(0).Width = 90
        Lb_ListSituations.Columns(1).Width = 280
        Lb_ListSituations.Columns(2).Width = 100
        Lb_ListSituations.Columns(3).Width = 36
        ' A width of 0 hides the fifth column while keeping its data in each row.
        Lb_ListSituations.Columns(4).Width = 0

        If Get_ListeSituationsActives() = False Then Me.Close()

    End Sub
    Public Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Selectionne_Situation()

    End Sub

    Private Sub Lb_ListSituations_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lb_ListSituations.DoubleClick

        Selectionne_Situation()

    End Sub

    Public Sub Selectionne_Situation()
        Dim message As String
        Dim i As Integer

        ' Without a selection, the message is shown and the form stays open so the user can still
        ' choose.
        If Lb_ListSituations.SelectedItems.Count = 0 Then MsgBox("Vous devez sélectionner une situation", MsgBoxStyle.Critical, "listSituations") : Exit Sub

        message = ""

      
            If Lb_ListSituations.SelectedItems.Count > 0 Then
                For i = 0 To Lb_ListSituations.Items.Count - 1
                    If Lb_ListSituations.Items.Item(i).Selected = True Then
                        ' The billing identifier joins columns 2 and 3 with no separator; for
                        ' example, "F12" and "3" give "F123".
                        Accueil.Zt_IdentifiantFacturation.Text = Lb_ListSituations.Items.Item(i).SubItems(2).Text & Lb_ListSituations.Items.Item(i).SubItems(3).Text
                        Accueil.Zt_NumSituation.Text = Lb_ListSituations.Items.Item(i).SubItems(0).Text
                        ' Runs after Zt_NumSituation is set and before Zt_noFacturation and
                        ' Zt_noSituation are filled.
                        R_Controle_Situation_Facturation(Lb_ListSituations.Items.Item(i).SubItems(0).Text)
                        Accueil.Zt_noFacturation.Text = Lb_ListSituations.Items.Item(i).SubItems(2).Text & Lb_ListSituations.Items.Item(i).SubItems(3).Text
                        Accueil.Zt_noSituation.Text = Lb_ListSituations.Items.Item(i).SubItems(0).Text
                    End If
                Next
            End If
            Me.Close()

    End Sub

    Private Sub Lb_ListSituations_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lb_ListSituations.SelectedIndexChanged

    End Sub
End Class
