<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttestationAMC
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_PieceJustificative = New System.Windows.Forms.Label()
        Me.Cb_PieceJustificative = New System.Windows.Forms.ComboBox()
        Me.Lbl_TypeAttestation = New System.Windows.Forms.Label()
        Me.Cb_TypeAttestation = New System.Windows.Forms.ComboBox()
        Me.Lbl_NoComplementaire = New System.Windows.Forms.Label()
        Me.Tb_NoComplementaire = New System.Windows.Forms.TextBox()
        Me.Lbl_NoMutuelle = New System.Windows.Forms.Label()
        Me.Tb_NoMutuelle = New System.Windows.Forms.TextBox()
        Me.Lbl_NoEDI = New System.Windows.Forms.Label()
        Me.Tb_NoEDI = New System.Windows.Forms.TextBox()
        Me.Lbl_TypeConv = New System.Windows.Forms.Label()
        Me.Tb_TypeConv = New System.Windows.Forms.TextBox()
        Me.Lbl_CritereSecondaire = New System.Windows.Forms.Label()
        Me.Tb_CritereSecondaire = New System.Windows.Forms.TextBox()
        Me.Lbl_Garanties = New System.Windows.Forms.Label()
        Me.Tb_Garanties = New System.Windows.Forms.TextBox()
        Me.Lbl_NoAherent = New System.Windows.Forms.Label()
        Me.Tb_NoAherent = New System.Windows.Forms.TextBox()
        Me.Lbl_IdAssure = New System.Windows.Forms.Label()
        Me.Tb_IdAssure = New System.Windows.Forms.TextBox()
        Me.Lbl_TypeContrat = New System.Windows.Forms.Label()
        Me.Tb_TypeContrat = New System.Windows.Forms.TextBox()
        Me.Lbl_IndicateurTraitement = New System.Windows.Forms.Label()
        Me.Cb_IndicateurTraitement = New System.Windows.Forms.ComboBox()
        Me.Lbl_aiguillageSTS = New System.Windows.Forms.Label()
        Me.Tb_aiguillageSTS = New System.Windows.Forms.TextBox()
        Me.Lbl_CodeRoutage = New System.Windows.Forms.Label()
        Me.Tb_CodeRoutage = New System.Windows.Forms.TextBox()
        Me.Lbl_IdHote = New System.Windows.Forms.Label()
        Me.Tb_IdHote = New System.Windows.Forms.TextBox()
        Me.Lbl_Domaine = New System.Windows.Forms.Label()
        Me.Tb_Domaine = New System.Windows.Forms.TextBox()
        Me.Lbl_IdConvention = New System.Windows.Forms.Label()
        Me.Tb_IdConvention = New System.Windows.Forms.TextBox()
        Me.Chb_Dt_DateDebut = New System.Windows.Forms.CheckBox()
        Me.Dt_DateDebut = New System.Windows.Forms.DateTimePicker()
        Me.Chb_Dt_DateFin = New System.Windows.Forms.CheckBox()
        Me.Dt_DateFin = New System.Windows.Forms.DateTimePicker()
        Me.Chb_TopGestionSeparee = New System.Windows.Forms.CheckBox()
        Me.Chb_RefusAMO = New System.Windows.Forms.CheckBox()
        Me.Bt_Enregistrer = New System.Windows.Forms.Button()
        Me.Bt_Fermer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lbl_PieceJustificative
        '
        Me.Lbl_PieceJustificative.Location = New System.Drawing.Point(12, 15)
        Me.Lbl_PieceJustificative.Name = "Lbl_PieceJustificative"
        Me.Lbl_PieceJustificative.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_PieceJustificative.TabIndex = 0
        Me.Lbl_PieceJustificative.Text = "Pièce justificative"
        '
        'Cb_PieceJustificative
        '
        Me.Cb_PieceJustificative.Location = New System.Drawing.Point(147, 12)
        Me.Cb_PieceJustificative.Name = "Cb_PieceJustificative"
        Me.Cb_PieceJustificative.Size = New System.Drawing.Size(200, 21)
        Me.Cb_PieceJustificative.TabIndex = 1
        '
        'Lbl_TypeAttestation
        '
        Me.Lbl_TypeAttestation.Location = New System.Drawing.Point(12, 43)
        Me.Lbl_TypeAttestation.Name = "Lbl_TypeAttestation"
        Me.Lbl_TypeAttestation.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_TypeAttestation.TabIndex = 2
        Me.Lbl_TypeAttestation.Text = "Type d'attestation"
        '
        'Cb_TypeAttestation
        '
        Me.Cb_TypeAttestation.Location = New System.Drawing.Point(147, 40)
        Me.Cb_TypeAttestation.Name = "Cb_TypeAttestation"
        Me.Cb_TypeAttestation.Size = New System.Drawing.Size(200, 21)
        Me.Cb_TypeAttestation.TabIndex = 3
        '
        'Lbl_NoComplementaire
        '
        Me.Lbl_NoComplementaire.Location = New System.Drawing.Point(12, 71)
        Me.Lbl_NoComplementaire.Name = "Lbl_NoComplementaire"
        Me.Lbl_NoComplementaire.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_NoComplementaire.TabIndex = 4
        Me.Lbl_NoComplementaire.Text = "N° complémentaire"
        '
        'Tb_NoComplementaire
        '
        Me.Tb_NoComplementaire.Location = New System.Drawing.Point(147, 68)
        Me.Tb_NoComplementaire.Name = "Tb_NoComplementaire"
        Me.Tb_NoComplementaire.Size = New System.Drawing.Size(200, 21)
        Me.Tb_NoComplementaire.TabIndex = 5
        '
        'Lbl_NoMutuelle
        '
        Me.Lbl_NoMutuelle.Location = New System.Drawing.Point(12, 99)
        Me.Lbl_NoMutuelle.Name = "Lbl_NoMutuelle"
        Me.Lbl_NoMutuelle.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_NoMutuelle.TabIndex = 6
        Me.Lbl_NoMutuelle.Text = "N° mutuelle"
        '
        'Tb_NoMutuelle
        '
        Me.Tb_NoMutuelle.Location = New System.Drawing.Point(147, 96)
        Me.Tb_NoMutuelle.Name = "Tb_NoMutuelle"
        Me.Tb_NoMutuelle.Size = New System.Drawing.Size(200, 21)
        Me.Tb_NoMutuelle.TabIndex = 7
        '
        'Lbl_NoEDI
        '
        Me.Lbl_NoEDI.Location = New System.Drawing.Point(12, 127)
        Me.Lbl_NoEDI.Name = "Lbl_NoEDI"
        Me.Lbl_NoEDI.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_NoEDI.TabIndex = 8
        Me.Lbl_NoEDI.Text = "N° EDI"
        '
        'Tb_NoEDI
        '
        Me.Tb_NoEDI.Location = New System.Drawing.Point(147, 124)
        Me.Tb_NoEDI.Name = "Tb_NoEDI"
        Me.Tb_NoEDI.Size = New System.Drawing.Size(200, 21)
        Me.Tb_NoEDI.TabIndex = 9
        '
        'Lbl_TypeConv
        '
        Me.Lbl_TypeConv.Location = New System.Drawing.Point(12, 155)
        Me.Lbl_TypeConv.Name = "Lbl_TypeConv"
        Me.Lbl_TypeConv.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_TypeConv.TabIndex = 10
        Me.Lbl_TypeConv.Text = "Type convention"
        '
        'Tb_TypeConv
        '
        Me.Tb_TypeConv.Location = New System.Drawing.Point(147, 152)
        Me.Tb_TypeConv.Name = "Tb_TypeConv"
        Me.Tb_TypeConv.Size = New System.Drawing.Size(200, 21)
        Me.Tb_TypeConv.TabIndex = 11
        '
        'Lbl_CritereSecondaire
        '
        Me.Lbl_CritereSecondaire.Location = New System.Drawing.Point(12, 183)
        Me.Lbl_CritereSecondaire.Name = "Lbl_CritereSecondaire"
        Me.Lbl_CritereSecondaire.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_CritereSecondaire.TabIndex = 12
        Me.Lbl_CritereSecondaire.Text = "Critère secondaire"
        '
        'Tb_CritereSecondaire
        '
        Me.Tb_CritereSecondaire.Location = New System.Drawing.Point(147, 180)
        Me.Tb_CritereSecondaire.Name = "Tb_CritereSecondaire"
        Me.Tb_CritereSecondaire.Size = New System.Drawing.Size(200, 21)
        Me.Tb_CritereSecondaire.TabIndex = 13
        '
        'Lbl_Garanties
        '
        Me.Lbl_Garanties.Location = New System.Drawing.Point(12, 211)
        Me.Lbl_Garanties.Name = "Lbl_Garanties"
        Me.Lbl_Garanties.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_Garanties.TabIndex = 14
        Me.Lbl_Garanties.Text = "Garanties"
        '
        'Tb_Garanties
        '
        Me.Tb_Garanties.Location = New System.Drawing.Point(147, 208)
        Me.Tb_Garanties.Name = "Tb_Garanties"
        Me.Tb_Garanties.Size = New System.Drawing.Size(200, 21)
        Me.Tb_Garanties.TabIndex = 15
        '
        'Lbl_NoAherent
        '
        Me.Lbl_NoAherent.Location = New System.Drawing.Point(12, 239)
        Me.Lbl_NoAherent.Name = "Lbl_NoAherent"
        Me.Lbl_NoAherent.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_NoAherent.TabIndex = 16
        Me.Lbl_NoAherent.Text = "N° adhérent"
        '
        'Tb_NoAherent
        '
        Me.Tb_NoAherent.Location = New System.Drawing.Point(147, 236)
        Me.Tb_NoAherent.Name = "Tb_NoAherent"
        Me.Tb_NoAherent.Size = New System.Drawing.Size(200, 21)
        Me.Tb_NoAherent.TabIndex = 17
        '
        'Lbl_IdAssure
        '
        Me.Lbl_IdAssure.Location = New System.Drawing.Point(12, 267)
        Me.Lbl_IdAssure.Name = "Lbl_IdAssure"
        Me.Lbl_IdAssure.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_IdAssure.TabIndex = 18
        Me.Lbl_IdAssure.Text = "Id assuré"
        '
        'Tb_IdAssure
        '
        Me.Tb_IdAssure.Location = New System.Drawing.Point(147, 264)
        Me.Tb_IdAssure.Name = "Tb_IdAssure"
        Me.Tb_IdAssure.Size = New System.Drawing.Size(200, 21)
        Me.Tb_IdAssure.TabIndex = 19
        '
        'Lbl_TypeContrat
        '
        Me.Lbl_TypeContrat.Location = New System.Drawing.Point(372, 15)
        Me.Lbl_TypeContrat.Name = "Lbl_TypeContrat"
        Me.Lbl_TypeContrat.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_TypeContrat.TabIndex = 20
        Me.Lbl_TypeContrat.Text = "Type contrat"
        '
        'Tb_TypeContrat
        '
        Me.Tb_TypeContrat.Location = New System.Drawing.Point(507, 12)
        Me.Tb_TypeContrat.Name = "Tb_TypeContrat"
        Me.Tb_TypeContrat.Size = New System.Drawing.Size(200, 21)
        Me.Tb_TypeContrat.TabIndex = 21
        '
        'Lbl_IndicateurTraitement
        '
        Me.Lbl_IndicateurTraitement.Location = New System.Drawing.Point(372, 43)
        Me.Lbl_IndicateurTraitement.Name = "Lbl_IndicateurTraitement"
        Me.Lbl_IndicateurTraitement.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_IndicateurTraitement.TabIndex = 22
        Me.Lbl_IndicateurTraitement.Text = "Indicateur traitement"
        '
        'Cb_IndicateurTraitement
        '
        Me.Cb_IndicateurTraitement.Location = New System.Drawing.Point(507, 40)
        Me.Cb_IndicateurTraitement.Name = "Cb_IndicateurTraitement"
        Me.Cb_IndicateurTraitement.Size = New System.Drawing.Size(200, 21)
        Me.Cb_IndicateurTraitement.TabIndex = 23
        '
        'Lbl_aiguillageSTS
        '
        Me.Lbl_aiguillageSTS.Location = New System.Drawing.Point(372, 71)
        Me.Lbl_aiguillageSTS.Name = "Lbl_aiguillageSTS"
        Me.Lbl_aiguillageSTS.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_aiguillageSTS.TabIndex = 24
        Me.Lbl_aiguillageSTS.Text = "Aiguillage STS"
        '
        'Tb_aiguillageSTS
        '
        Me.Tb_aiguillageSTS.Location = New System.Drawing.Point(507, 68)
        Me.Tb_aiguillageSTS.Name = "Tb_aiguillageSTS"
        Me.Tb_aiguillageSTS.Size = New System.Drawing.Size(200, 21)
        Me.Tb_aiguillageSTS.TabIndex = 25
        '
        'Lbl_CodeRoutage
        '
        Me.Lbl_CodeRoutage.Location = New System.Drawing.Point(372, 99)
        Me.Lbl_CodeRoutage.Name = "Lbl_CodeRoutage"
        Me.Lbl_CodeRoutage.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_CodeRoutage.TabIndex = 26
        Me.Lbl_CodeRoutage.Text = "Code routage"
        '
        'Tb_CodeRoutage
        '
        Me.Tb_CodeRoutage.Location = New System.Drawing.Point(507, 96)
        Me.Tb_CodeRoutage.Name = "Tb_CodeRoutage"
        Me.Tb_CodeRoutage.Size = New System.Drawing.Size(200, 21)
        Me.Tb_CodeRoutage.TabIndex = 27
        '
        'Lbl_IdHote
        '
        Me.Lbl_IdHote.Location = New System.Drawing.Point(372, 127)
        Me.Lbl_IdHote.Name = "Lbl_IdHote"
        Me.Lbl_IdHote.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_IdHote.TabIndex = 28
        Me.Lbl_IdHote.Text = "Id hôte"
        '
        'Tb_IdHote
        '
        Me.Tb_IdHote.Location = New System.Drawing.Point(507, 124)
        Me.Tb_IdHote.Name = "Tb_IdHote"
        Me.Tb_IdHote.Size = New System.Drawing.Size(200, 21)
        Me.Tb_IdHote.TabIndex = 29
        '
        'Lbl_Domaine
        '
        Me.Lbl_Domaine.Location = New System.Drawing.Point(372, 155)
        Me.Lbl_Domaine.Name = "Lbl_Domaine"
        Me.Lbl_Domaine.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_Domaine.TabIndex = 30
        Me.Lbl_Domaine.Text = "Domaine"
        '
        'Tb_Domaine
        '
        Me.Tb_Domaine.Location = New System.Drawing.Point(507, 152)
        Me.Tb_Domaine.Name = "Tb_Domaine"
        Me.Tb_Domaine.Size = New System.Drawing.Size(200, 21)
        Me.Tb_Domaine.TabIndex = 31
        '
        'Lbl_IdConvention
        '
        Me.Lbl_IdConvention.Location = New System.Drawing.Point(372, 183)
        Me.Lbl_IdConvention.Name = "Lbl_IdConvention"
        Me.Lbl_IdConvention.Size = New System.Drawing.Size(130, 13)
        Me.Lbl_IdConvention.TabIndex = 32
        Me.Lbl_IdConvention.Text = "Id convention"
        '
        'Tb_IdConvention
        '
        Me.Tb_IdConvention.Location = New System.Drawing.Point(507, 180)
        Me.Tb_IdConvention.Name = "Tb_IdConvention"
        Me.Tb_IdConvention.Size = New System.Drawing.Size(200, 21)
        Me.Tb_IdConvention.TabIndex = 33
        '
        'Chb_Dt_DateDebut
        '
        Me.Chb_Dt_DateDebut.Location = New System.Drawing.Point(372, 211)
        Me.Chb_Dt_DateDebut.Name = "Chb_Dt_DateDebut"
        Me.Chb_Dt_DateDebut.Size = New System.Drawing.Size(130, 17)
        Me.Chb_Dt_DateDebut.TabIndex = 34
        Me.Chb_Dt_DateDebut.Text = "Date de début"
        '
        'Dt_DateDebut
        '
        Me.Dt_DateDebut.Location = New System.Drawing.Point(507, 208)
        Me.Dt_DateDebut.Name = "Dt_DateDebut"
        Me.Dt_DateDebut.Size = New System.Drawing.Size(200, 20)
        Me.Dt_DateDebut.TabIndex = 35
        Me.Dt_DateDebut.Enabled = False
        Me.Dt_DateDebut.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'Chb_Dt_DateFin
        '
        Me.Chb_Dt_DateFin.Location = New System.Drawing.Point(372, 239)
        Me.Chb_Dt_DateFin.Name = "Chb_Dt_DateFin"
        Me.Chb_Dt_DateFin.Size = New System.Drawing.Size(130, 17)
        Me.Chb_Dt_DateFin.TabIndex = 36
        Me.Chb_Dt_DateFin.Text = "Date de fin"
        '
        'Dt_DateFin
        '
        Me.Dt_DateFin.Location = New System.Drawing.Point(507, 236)
        Me.Dt_DateFin.Name = "Dt_DateFin"
        Me.Dt_DateFin.Size = New System.Drawing.Size(200, 20)
        Me.Dt_DateFin.TabIndex = 37
        Me.Dt_DateFin.Enabled = False
        Me.Dt_DateFin.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'Chb_TopGestionSeparee
        '
        Me.Chb_TopGestionSeparee.Location = New System.Drawing.Point(12, 300)
        Me.Chb_TopGestionSeparee.Name = "Chb_TopGestionSeparee"
        Me.Chb_TopGestionSeparee.Size = New System.Drawing.Size(200, 17)
        Me.Chb_TopGestionSeparee.TabIndex = 38
        Me.Chb_TopGestionSeparee.Text = "Gestion séparée"
        '
        'Chb_RefusAMO
        '
        Me.Chb_RefusAMO.Location = New System.Drawing.Point(220, 300)
        Me.Chb_RefusAMO.Name = "Chb_RefusAMO"
        Me.Chb_RefusAMO.Size = New System.Drawing.Size(200, 17)
        Me.Chb_RefusAMO.TabIndex = 39
        Me.Chb_RefusAMO.Text = "Refus AMO"
        '
        'Bt_Enregistrer
        '
        Me.Bt_Enregistrer.Location = New System.Drawing.Point(520, 300)
        Me.Bt_Enregistrer.Name = "Bt_Enregistrer"
        Me.Bt_Enregistrer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Enregistrer.TabIndex = 40
        Me.Bt_Enregistrer.Text = "Enregistrer"
        '
        'Bt_Fermer
        '
        Me.Bt_Fermer.Location = New System.Drawing.Point(617, 300)
        Me.Bt_Fermer.Name = "Bt_Fermer"
        Me.Bt_Fermer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Fermer.TabIndex = 41
        Me.Bt_Fermer.Text = "Fermer"
        '
        'AttestationAMC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 335)
        Me.Controls.Add(Me.Bt_Fermer)
        Me.Controls.Add(Me.Bt_Enregistrer)
        Me.Controls.Add(Me.Chb_RefusAMO)
        Me.Controls.Add(Me.Chb_TopGestionSeparee)
        Me.Controls.Add(Me.Dt_DateFin)
        Me.Controls.Add(Me.Chb_Dt_DateFin)
        Me.Controls.Add(Me.Dt_DateDebut)
        Me.Controls.Add(Me.Chb_Dt_DateDebut)
        Me.Controls.Add(Me.Tb_IdConvention)
        Me.Controls.Add(Me.Lbl_IdConvention)
        Me.Controls.Add(Me.Tb_Domaine)
        Me.Controls.Add(Me.Lbl_Domaine)
        Me.Controls.Add(Me.Tb_IdHote)
        Me.Controls.Add(Me.Lbl_IdHote)
        Me.Controls.Add(Me.Tb_CodeRoutage)
        Me.Controls.Add(Me.Lbl_CodeRoutage)
        Me.Controls.Add(Me.Tb_aiguillageSTS)
        Me.Controls.Add(Me.Lbl_aiguillageSTS)
        Me.Controls.Add(Me.Cb_IndicateurTraitement)
        Me.Controls.Add(Me.Lbl_IndicateurTraitement)
        Me.Controls.Add(Me.Tb_TypeContrat)
        Me.Controls.Add(Me.Lbl_TypeContrat)
        Me.Controls.Add(Me.Tb_IdAssure)
        Me.Controls.Add(Me.Lbl_IdAssure)
        Me.Controls.Add(Me.Tb_NoAherent)
        Me.Controls.Add(Me.Lbl_NoAherent)
        Me.Controls.Add(Me.Tb_Garanties)
        Me.Controls.Add(Me.Lbl_Garanties)
        Me.Controls.Add(Me.Tb_CritereSecondaire)
        Me.Controls.Add(Me.Lbl_CritereSecondaire)
        Me.Controls.Add(Me.Tb_TypeConv)
        Me.Controls.Add(Me.Lbl_TypeConv)
        Me.Controls.Add(Me.Tb_NoEDI)
        Me.Controls.Add(Me.Lbl_NoEDI)
        Me.Controls.Add(Me.Tb_NoMutuelle)
        Me.Controls.Add(Me.Lbl_NoMutuelle)
        Me.Controls.Add(Me.Tb_NoComplementaire)
        Me.Controls.Add(Me.Lbl_NoComplementaire)
        Me.Controls.Add(Me.Cb_TypeAttestation)
        Me.Controls.Add(Me.Lbl_TypeAttestation)
        Me.Controls.Add(Me.Cb_PieceJustificative)
        Me.Controls.Add(Me.Lbl_PieceJustificative)
        Me.Name = "AttestationAMC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Attestation AMC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_PieceJustificative As System.Windows.Forms.Label
    Friend WithEvents Cb_PieceJustificative As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_TypeAttestation As System.Windows.Forms.Label
    Friend WithEvents Cb_TypeAttestation As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_NoComplementaire As System.Windows.Forms.Label
    Friend WithEvents Tb_NoComplementaire As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NoMutuelle As System.Windows.Forms.Label
    Friend WithEvents Tb_NoMutuelle As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NoEDI As System.Windows.Forms.Label
    Friend WithEvents Tb_NoEDI As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_TypeConv As System.Windows.Forms.Label
    Friend WithEvents Tb_TypeConv As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_CritereSecondaire As System.Windows.Forms.Label
    Friend WithEvents Tb_CritereSecondaire As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Garanties As System.Windows.Forms.Label
    Friend WithEvents Tb_Garanties As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NoAherent As System.Windows.Forms.Label
    Friend WithEvents Tb_NoAherent As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_IdAssure As System.Windows.Forms.Label
    Friend WithEvents Tb_IdAssure As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_TypeContrat As System.Windows.Forms.Label
    Friend WithEvents Tb_TypeContrat As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_IndicateurTraitement As System.Windows.Forms.Label
    Friend WithEvents Cb_IndicateurTraitement As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_aiguillageSTS As System.Windows.Forms.Label
    Friend WithEvents Tb_aiguillageSTS As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_CodeRoutage As System.Windows.Forms.Label
    Friend WithEvents Tb_CodeRoutage As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_IdHote As System.Windows.Forms.Label
    Friend WithEvents Tb_IdHote As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Domaine As System.Windows.Forms.Label
    Friend WithEvents Tb_Domaine As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_IdConvention As System.Windows.Forms.Label
    Friend WithEvents Tb_IdConvention As System.Windows.Forms.TextBox
    Friend WithEvents Chb_Dt_DateDebut As System.Windows.Forms.CheckBox
    Friend WithEvents Dt_DateDebut As System.Windows.Forms.DateTimePicker
    Friend WithEvents Chb_Dt_DateFin As System.Windows.Forms.CheckBox
    Friend WithEvents Dt_DateFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents Chb_TopGestionSeparee As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_RefusAMO As System.Windows.Forms.CheckBox
    Friend WithEvents Bt_Enregistrer As System.Windows.Forms.Button
    Friend WithEvents Bt_Fermer As System.Windows.Forms.Button
End Class
