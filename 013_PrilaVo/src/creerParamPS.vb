' Form for creating, modifying, activating or deleting the parameters tied to a situation chosen
' in Lb_ListSituations. On load it sizes the list columns and fills the option combo boxes from
' fixed tables and item lists. It then loads the situations and copies the selected one into the
' number fields through g_emetteur. Clicking a situation refreshes those fields and, from the code
' the lookups return, switches the form between create (status C) and modify (status M) mode. The
' action buttons need a selection and a non-empty emitter number, and they report results to the
' Accueil form through ZtCode, ZtLibelle and ZtDescription.
Imports System
Imports System.Data
Imports System.Web.Mail
Imports System.Windows.Forms
Public Class creerParamPS
    Private Sub creerParamPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Redimension les colonnes listes des structures 
        Lb_ListSituations.Columns.Item(0).Width = 90
        Lb_ListSituations.Columns.Item(1).Width = 160
        Lb_ListSituations.Columns.Item(2).Width = 100
        Lb_ListSituations.Columns.Item(3).Width = 36
        Lb_ListSituations.Columns.Item(4).Width = 60
        Lb_ListSituations.Columns.Item(5).Width = 60
        ' A width of 0 hides the last two columns, but their sub-item text can still be read by
        ' the code.
        Lb_ListSituations.Columns.Item(6).Width = 0
        Lb_ListSituations.Columns.Item(7).Width = 0



        ' Init des ComboBoxes
        '*******************************************

        ' Code Spécialité
        Dim tbSpecialite As New DataTable
        ' C1 is the value read through ValueMember and C3 is the text shown; C2 stays empty in
        ' every row.
        tbSpecialite.Columns.Add("C1")
        tbSpecialite.Columns.Add("C2")
        tbSpecialite.Columns.Add("C3")
        tbSpecialite.Rows.Add("64", "", "Fournisseurs Optique médicale : Titre II, chapitre 2 de la LPP")
        tbSpecialite.Rows.Add("65", "", "Fournisseurs Audioprothèses : Titre II, chapitre 3 de la LPP")
        Cb_Specialite.DataSource = tbSpecialite
        Cb_Specialite.ValueMember = "C1"
        Cb_Specialite.DisplayMember = "C3"
        ' DropDown style lets the user type a value instead of only picking one from the list.
        Cb_Specialite.DropDownStyle = ComboBoxStyle.DropDown

        ' code Région TALNEVEX
        Dim tbRegions As New DataTable
        tbRegions.Columns.Add("c1")
        tbRegions.Columns.Add("c2")
        tbRegions.Columns.Add("c3")
        tbRegions.Rows.Add("42", "", "Alsace")
        tbRegions.Rows.Add("72", "", "Aquitaine")
        tbRegions.Rows.Add("72", "", "Aquitaine")
        tbRegions.Rows.Add("83", "", "Auvergne")
        tbRegions.Rows.Add("25", "", "Basse-Normandie ")
        tbRegions.Rows.Add("26", "", "Bourgogne")
        tbRegions.Rows.Add("53", "", "Bretagne")
        tbRegions.Rows.Add("24", "", "Centre")
        tbRegions.Rows.Add("21", "", "Champagne-Ardenne")
        tbRegions.Rows.Add("94", "", "Corse")
        tbRegions.Rows.Add("43", "", "Franche-Comté ")
        tbRegions.Rows.Add("01", "", "Guadeloupe")
        tbRegions.Rows.Add("03", "", "Guyane")
        tbRegions.Rows.Add("23", "", "Haute-Normandie ")
        tbRegions.Rows.Add("11", "", "Île-de-France ")
        tbRegions.Rows.Add("04", "", "La Réunion ")
        tbRegions.Rows.Add("91", "", "Languedoc-Roussillon")
        tbRegions.Rows.Add("74", "", "Limousin")
        tbRegions.Rows.Add("41", "", "Lorraine")
        tbRegions.Rows.Add("02", "", "Martinique")
        tbRegions.Rows.Add("73", "", "Midi-Pyrénées")
        tbRegions.Rows.Add("31", "", "Nord-Pas-de-Calais")
        tbRegions.Rows.Add("52", "", "Pays de la Loire")
        tbRegions.Rows.Add("22", "", "Picardie")
        tbRegions.Rows.Add("54", "", "Poitou-Charentes")
        tbRegions.Rows.Add("93", "", "Provence-Alpes-Côte d'Azur")
        tbRegions.Rows.Add("82", "", "Rhône-Alpes ")
        Cb_CodeRegionTalnevex.DataSource = tbRegions
        ' The selected value is the code in c1, while the region name in c3 is what the user sees.
        Cb_CodeRegionTalnevex.ValueMember = "c1"
        Cb_CodeRegionTalnevex.DisplayMember = "c3"
        Cb_CodeRegionTalnevex.DropDownStyle = ComboBoxStyle.DropDown

        ' Mode de Fonctionnement Général
        Cb_ModeFonc.Items.Add("OCT_ECLATEMENT_SOURCE")
        Cb_ModeFonc.Items.Add("OCT_FICHIER_UNIQUE")
        Cb_ModeFonc.Items.Add("SANS_OCT")


        ' Mode de Fonctionnement Talnevex
        Cb_ModeTALNEVEX.Items.Add("TALNEVEX")
        Cb_ModeTALNEVEX.Items.Add("OCT_ROUTEUR")
        Cb_ModeTALNEVEX.Items.Add("OCT_DEPOSITAIRE")
        Cb_ModeTALNEVEX.Items.Add("REPLI_CDROM")



        ' The empty first entry gives the recipient a blank choice.
        Cb_DestinataireTALNEVEX.Items.Add("")
        Cb_DestinataireTALNEVEX.Items.Add("PS")
        Cb_DestinataireTALNEVEX.Items.Add("OCT")
        Cb_DestinataireTALNEVEX.Items.Add("PS_OCT")

        ' The list is filled before g_emetteur runs, so any selection present at load is copied
        ' into the number fields.
        Get_Liste_Situation()
        g_emetteur()

    End Sub
    Private Sub Lb_ListSituations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lb_ListSituations.Click
        g_emetteur()
    End Sub
    ''' <summary>
    ''' Copies the selected situation into the billing, emitter and situation fields. With no
    ''' selection the fields keep their text. The loop checks every item, so if several are
    ''' selected, the last one in list order sets the fields.
    ''' </summary>
    Sub g_emetteur()
        If Lb_ListSituations.SelectedItems.Count > 0 Then
            For g As Integer = 0 To Lb_ListSituations.Items.Count - 1
                If Lb_ListSituations.Items.Item(g).Selected Then
                    ' The billing number joins sub-items 2 and 3 with no separator.
                    Tb_NoFacturation.Text = Lb_ListSituations.Items.Item(g).SubItems(2).Text & Lb_ListSituations.Items.Item(g).SubItems(3).Text
                    ' Fourteen zeros are prepended and then only the last 14 characters are kept.
                    ' For example, "1234567890" becomes "00001234567890". A value longer than 14
                    ' characters loses its leading characters.
                    Tb_NoEmetteur.Text = "00000000000000" & Lb_ListSituations.Items.Item(g).SubItems(2).Text & Lb_ListSituations.Items.Item(g).SubItems(3).Text
                    Tb_NoEmetteur.Text = Tb_NoEmetteur.Text.Substring(Tb_NoEmetteur.Text.Length - 14, 14)
                    Tb_NoSituation.Text = Lb_ListSituations.Items.Item(g).SubItems(0).Text
                End If
            Next
        End If
    End Sub
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CreerModifier.Click
        ' Faut selectionner une situation - sinon petit message et retour 
        If Lb_ListSituations.SelectedItems.Count = 0 Then
            MsgBox("Vous devez sélectionner une situation en carte", MsgBoxStyle.Critical, "CreerParamsPs")
            Exit Sub
        End If

        ' A selection alone is not enough, because the emitter field must also have been filled by
        ' g_emetteur.
        If "" = nz(Tb_NoEmetteur.Text, "") Then
            MsgBox("Vous devez sélectionner une situation en carte", MsgBoxStyle.Critical, "CreerParamsPs")
            Exit Sub
        End If

        f_CreerModifierParamPS()

        ' A result code of 0 closes the form. An empty code also counts, since Val("") is 0. Any
        ' other code keeps the form open.
        If Val(Accueil.ZtCode.Text) = 0 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Both click handlers on the list run on each click; this one also decides between create and
    ''' modify mode.
    ''' </summary>
    Private Sub Lb_ListSituations_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lb_ListSituations.Click
        Dim no_S As String
        Dim code As String
        Dim libelle As String
        Dim val_R As Double

        g_emetteur()


        If InitSession = True Then

            ' no_S starts empty, so if the calls leave it unchanged, Val gives 0 and the form goes
            ' into modify mode.
            no_S = "" : code = "" : libelle = ""
            R_InitSession(no_S, code, libelle)
            If getinfos_ParamPS() = True Then
                r_getinfos_ParamPS(no_S, code, libelle)
            End If
            val_R = Val(no_S)

            ' Code 0 means modify mode and loads the existing parameters into the form. Code -6
            ' means create mode and hides Supprimer and Activer. Any other code leaves the buttons
            ' and status as they were.
            If val_R = 0 Then
                Bt_CreerModifier.Text = "Modifier"
                Bt_Supprimer.Visible = True
                TB_Statut.Text = "M"
                Bt_Activer.Visible = True
                r_getinfos_ParamPS_Update()


            ElseIf val_R = -6 Then
                Bt_CreerModifier.Text = "Créer"
                Bt_Supprimer.Visible = False
                Bt_Activer.Visible = False
                TB_Statut.Text = "C"
            End If
        End If
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Supprimer.Click
        ' Demande de confirmation
        If Lb_ListSituations.SelectedItems.Count = 0 Then
            MsgBox("Vous devez sélectionner une situation en carte", MsgBoxStyle.Critical, "CreerParamsPs")
            Exit Sub
        End If
        ' MsgBoxResult is stored in a Byte (Yes is 6, No is 7). DefaultButton2 makes No the
        ' default answer, so pressing Enter cancels the deletion.
        Dim retour As Byte
        retour = MsgBox("Souhaitez-vous supprimer le PS ?" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Attention la suppression entraîne la perte" & Chr(13) & Chr(10) & _
        "de toutes les données associées à ce compte", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "CreerParamsPs")

        If retour = MsgBoxResult.No Then
            Exit Sub
        End If


        Dim no_S As String
        Dim code As String
        Dim libelle As String
        Dim val_R As Double
        no_S = "" : code = "" : libelle = ""


        ' The form closes only when the returned code parses to 0. Any other result leaves it open
        ' in its current mode with no message.
        If ws_supprimerParamPS() = True Then
            r_ws_supprimerParamPS(no_S, code, libelle)
            val_R = Val(no_S)
            If val_R = 0 Then
                ' The situation is marked inactive before the controls are reset to create mode.
                retour = Update_SituationActive(False)
                Bt_CreerModifier.Text = "Créer"
                Bt_Supprimer.Visible = False
                Bt_Activer.Visible = False
                TB_Statut.Text = "C"
                Me.Close()
            End If
        End If
    End Sub
    Private Sub Bt_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Undo.Click
        ' Code 2 and its texts tell Accueil that the user cancelled, since the form closes without
        ' any other result.
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"
        Me.Close()

    End Sub
    Private Sub Bt_Activer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Activer.Click
        ' Faut selectionner une situation - sinon petit message et retour 
        If Lb_ListSituations.SelectedItems.Count = 0 Then
            MsgBox("Vous devez sélectionner une situation en carte", MsgBoxStyle.Critical, "CreerParamsPs")
            Exit Sub
        End If
        If "" = nz(Tb_NoEmetteur.Text, "") Then
            MsgBox("Vous devez sélectionner une situation en carte", MsgBoxStyle.Critical, "CreerParamsPs")
            Exit Sub
        End If
        ' On success the form closes. On failure, code 250 and its texts are written to Accueil
        ' and the form stays open so the user can retry.
        If Update_noFacturation() = True Then
            Me.Close()
        Else
            Accueil.ZtCode.Text = "250"
            Accueil.ZtLibelle.Text = "Problème de Mise à jour de la Situation"
            Accueil.ZtDescription.Text = "Problème de Mise à jour de la Situation"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The active situations dialog opens modally, and only when the control check on the
        ' current situation number returns False and Get_Situation then returns True.
        If R_Controle_Situation_Facturation(Tb_NoSituation.Text) = False Then
            If Get_Situation() = True Then
                listeSituationsActives.ShowDialog()
            End If
        End If


    End Sub

    Private Sub Chb_TopMajSilencieuse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_TopMajSilencieuse.CheckedChanged
    End Sub
End Class
