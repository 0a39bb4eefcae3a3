''' <summary>
''' Runs the sending of invoices as a form with three remote steps: lots, then files, then
''' transmission. Each step pairs a ws_ call with its R_ counterpart, and both must return True. The
''' steps run one button at a time or chained from the transmit button. On load the form fills the
''' invoice list, shows the invoice date from the billing lookup, presets Accueil's result to code
''' "2" (user abandon) and reads the store settings. Only a completed transmission overwrites that
''' result with "0" and closes the form. Mailbox-only mode, set in the settings or by the checkbox,
''' skips lots and files.
''' </summary>
Public Class envoyerLots

    Private Sub envoyerLots_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Lb_MiseenLot.Columns(0).Width = 250
        Lb_MiseenLot.Columns(1).Width = 90
        Lb_MiseenLot.Columns(2).Width = 80
        Lb_MiseenLot.Columns(3).Width = 80
        Lb_MiseenLot.Columns(4).Width = 100
        ' Columns are indexed in the order they were added, not by display order: index 5 is
        ' idFacture, given width 0 so its value stays on each row without being shown.
        Lb_MiseenLot.Columns(5).Width = 0
        '
        Dim dte_Debut As Date
        Dim bln_VidageBal As Boolean
        Dim str_Debut As String = ""
        Dim str_Fin As String = ""
        '
        Get_Factures_MettreenLot()
        '
        Dim pmss As Double
        Dim bln_Trouve As Boolean
        Dim bln_FactureUnique As Boolean = False
        Dim str_DateFacture As String = ""
        Dim str_Acheteur As String = ""
        Dim str_ObjetFacture As String = ""
        ' Of the values passed here, only str_DateFacture is used afterwards, as the text of
        ' Tb_ZoneMsg.
        Call Get_noFacturation(str_Debut, str_Fin, bln_FactureUnique, str_DateFacture, _
                               str_Acheteur, str_ObjetFacture)
        Tb_ZoneMsg.Text = str_DateFacture
        '
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"
        '
        '##############################################################################################
        ' Lecture de la Table Infos Magasin pour renseigner dte_Debut et bln_VidageBal
        bln_Trouve = search_InfosMagasins(pmss, bln_VidageBal, dte_Debut)
        ' Without the mailbox-only flag, the transmit button runs lots, files and transmission in
        ' one go, so the separate step buttons are hidden.
        If Not bln_VidageBal Then
            Bt_MettreEnLots.Visible = False
            Bt_MettreEnFichiers.Visible = False
            Bt_Teletranmettre.Enabled = True
            Tb_ZoneMsg.Visible = False
            Lb_ZoneMessage.Visible = False
        End If
        ' 
    End Sub

    Private Sub Bt_Undo_Click(sender As Object, e As EventArgs) Handles Bt_Undo.Click
        ' Cancel path: writes the same abandon values as the load handler before closing, so the
        ' result stays "2" even if a step already succeeded.
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"
        Me.Close()
    End Sub

    Private Sub Bt_MettreEnLots_Click(sender As Object, e As EventArgs) Handles Bt_MettreEnLots.Click
        Dim str_prefixeLot As String = ""
        Dim str_prefixeIdLot As String = ""
        Dim str_CodeRetour As String = ""
        '
        ' The steps unlock one after the other: lots, then files, then transmission. On failure
        ' the buttons stay as they were so the same step can be retried.
        If ws_Emettre_Lots() = True AndAlso R_ws_Emettre_Lots(str_prefixeLot, str_prefixeIdLot, str_CodeRetour) = True Then
            Bt_MettreEnLots.Enabled = False
            Bt_MettreEnFichiers.Enabled = True
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Bt_MettreEnFichiers_Click(sender As Object, e As EventArgs) Handles Bt_MettreEnFichiers.Click
        Dim str_prefixeLot As String = ""
        Dim str_prefixeIdLot As String = ""
        Dim str_CodeRetour As String = ""
        '
        If ws_Emettre_Fichiers() = True AndAlso R_ws_Emettre_Fichiers(str_prefixeLot, str_prefixeIdLot, str_CodeRetour) = True Then
            Bt_MettreEnFichiers.Enabled = False
            Bt_Teletranmettre.Enabled = True
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Bt_Teletranmettre_Click(sender As Object, e As EventArgs) Handles Bt_Teletranmettre.Click
        Dim str_prefixeLot As String = ""
        Dim dte_Debut As Date
        Dim str_prefixeIdLot As String = ""
        Dim str_CodeRetour As String = ""
        Dim bln_VidageBal As Boolean
        Dim pmss As Double
        Dim bln_Trouve As Boolean
        '
        bln_Trouve = search_InfosMagasins(pmss, bln_VidageBal, dte_Debut)
        '
        ' Si vidage de la Bal exclusivement (bln_VidageBal = True ou case cochée) pas de miseenotes de factures
        If bln_VidageBal OrElse Cb_VidageBAL.Checked Then
            ' A single transmission call; on failure the form stays open with the abandon code
            ' still set, and the button stays enabled for a retry.
            If ws_Teletransmettre() = True AndAlso R_ws_Teletransmettre(str_prefixeLot, str_prefixeIdLot, str_CodeRetour) = True Then
                Bt_Teletranmettre.Enabled = False
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                Me.Close()
            Else
                Return
            End If
            Exit Sub
        End If
        '
        If ws_Emettre_Lots() = True AndAlso R_ws_Emettre_Lots(str_prefixeLot, str_prefixeIdLot, str_CodeRetour) = True Then
            If ws_Emettre_Fichiers() = True AndAlso R_ws_Emettre_Fichiers(str_prefixeLot, str_prefixeIdLot, str_CodeRetour) = True Then
                '
                If ws_Teletransmettre() = True AndAlso R_ws_Teletransmettre(str_prefixeLot, str_prefixeIdLot, str_CodeRetour) = True Then
                    Bt_Teletranmettre.Enabled = False
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"
                    Me.Close()
                Else
                    Return
                End If
            Else
                Return
            End If
        Else
            Return
        End If
    End Sub

    Private Sub Cb_VidageBAL_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_VidageBAL.CheckedChanged
        ' Checking the box forces mailbox-only mode: the step buttons are locked and transmit goes
        ' straight to the single call.
        If Cb_VidageBAL.Checked Then
            Bt_MettreEnLots.Enabled = False
            Bt_MettreEnFichiers.Enabled = False
            Bt_Teletranmettre.Enabled = True
        Else
            Bt_MettreEnLots.Enabled = True
            Bt_MettreEnFichiers.Enabled = False
            ' When unchecked, transmit is enabled only if the step buttons were hidden at load
            ' (mailbox flag off), because there it runs the whole chain. When they are visible,
            ' the user must redo lots and then files first.
            Bt_Teletranmettre.Enabled = Not Bt_MettreEnLots.Visible
        End If
    End Sub
End Class
