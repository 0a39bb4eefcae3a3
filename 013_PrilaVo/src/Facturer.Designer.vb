<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Facturer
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Facturer))
        Me.Bt_Undo = New System.Windows.Forms.Button()
        Me.BtFacturer = New System.Windows.Forms.Button()
        Me.Tbc_Ctrl = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Chb_PatientALD = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cb_DateRefAMC = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Cb_AttestationAMC = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Cb_AttestationAMO = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Cb_ServiceAMO = New System.Windows.Forms.ComboBox()
        Me.Chb_TopAlsaceMoselle = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Cb_NatureAssurance = New System.Windows.Forms.ComboBox()
        Me.Tb_IdAssure = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chb_DreSeule = New System.Windows.Forms.CheckBox()
        Me.Chb_TPAMC = New System.Windows.Forms.CheckBox()
        Me.Chb_TRAMC = New System.Windows.Forms.CheckBox()
        Me.L_InfosDroits_AMC = New System.Windows.Forms.Label()
        Me.L_Complementaire = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Chb_TPAMO = New System.Windows.Forms.CheckBox()
        Me.L_Affiliation = New System.Windows.Forms.Label()
        Me.L_NomCaisse = New System.Windows.Forms.Label()
        Me.L_InfosDroits = New System.Windows.Forms.Label()
        Me.Chb_DroitsAMOOuverts = New System.Windows.Forms.CheckBox()
        Me.Dt_DateDroitDeb = New System.Windows.Forms.DateTimePicker()
        Me.Chb_Migrant = New System.Windows.Forms.CheckBox()
        Me.Dt_DateDroitFin = New System.Windows.Forms.DateTimePicker()
        Me.L_DroitsAMO = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.L_NirAssure = New System.Windows.Forms.Label()
        Me.L_cpVille = New System.Windows.Forms.Label()
        Me.L_Adresse2Assure = New System.Windows.Forms.Label()
        Me.L_adresse1Assure = New System.Windows.Forms.Label()
        Me.L_nomAssure = New System.Windows.Forms.Label()
        Me.L_CodeExos = New System.Windows.Forms.Label()
        Me.Cb_Exonerations = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cb_modeSecur = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Zt_Url = New System.Windows.Forms.RichTextBox()
        Me.Rt_xml = New System.Windows.Forms.RichTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Tb_Response = New System.Windows.Forms.RichTextBox()
        Me.Chb_CloseAuto = New System.Windows.Forms.CheckBox()
        Me.Date_Heure = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Tbc_Ctrl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bt_Undo
        '
        Me.Bt_Undo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Bt_Undo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Undo.ForeColor = System.Drawing.Color.Black
        Me.Bt_Undo.Location = New System.Drawing.Point(102, 476)
        Me.Bt_Undo.Name = "Bt_Undo"
        Me.Bt_Undo.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Undo.TabIndex = 37
        Me.Bt_Undo.Text = "&Annuler"
        Me.Bt_Undo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Undo.UseVisualStyleBackColor = True
        '
        'BtFacturer
        '
        Me.BtFacturer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFacturer.ForeColor = System.Drawing.Color.Black
        Me.BtFacturer.Location = New System.Drawing.Point(7, 476)
        Me.BtFacturer.Name = "BtFacturer"
        Me.BtFacturer.Size = New System.Drawing.Size(89, 23)
        Me.BtFacturer.TabIndex = 40
        Me.BtFacturer.Text = "&Facturer"
        Me.BtFacturer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtFacturer.UseVisualStyleBackColor = True
        '
        'Tbc_Ctrl
        '
        Me.Tbc_Ctrl.Controls.Add(Me.TabPage1)
        Me.Tbc_Ctrl.Controls.Add(Me.TabPage2)
        Me.Tbc_Ctrl.Controls.Add(Me.TabPage3)
        Me.Tbc_Ctrl.Location = New System.Drawing.Point(0, 2)
        Me.Tbc_Ctrl.Name = "Tbc_Ctrl"
        Me.Tbc_Ctrl.SelectedIndex = 0
        Me.Tbc_Ctrl.Size = New System.Drawing.Size(1110, 460)
        Me.Tbc_Ctrl.TabIndex = 63
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Chb_PatientALD)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Cb_DateRefAMC)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Cb_AttestationAMC)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Cb_AttestationAMO)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Cb_ServiceAMO)
        Me.TabPage1.Controls.Add(Me.Chb_TopAlsaceMoselle)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Cb_NatureAssurance)
        Me.TabPage1.Controls.Add(Me.Tb_IdAssure)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.L_CodeExos)
        Me.TabPage1.Controls.Add(Me.Cb_Exonerations)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Cb_modeSecur)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1102, 434)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Facturation"
        '
        'Chb_PatientALD
        '
        Me.Chb_PatientALD.AutoSize = True
        Me.Chb_PatientALD.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chb_PatientALD.ForeColor = System.Drawing.Color.Red
        Me.Chb_PatientALD.Location = New System.Drawing.Point(852, 369)
        Me.Chb_PatientALD.Name = "Chb_PatientALD"
        Me.Chb_PatientALD.Size = New System.Drawing.Size(121, 17)
        Me.Chb_PatientALD.TabIndex = 84
        Me.Chb_PatientALD.Text = "Patient en ALD"
        Me.Chb_PatientALD.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(597, 315)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 13)
        Me.Label9.TabIndex = 83
        Me.Label9.Text = "Date référence"
        '
        'Cb_DateRefAMC
        '
        Me.Cb_DateRefAMC.FormattingEnabled = True
        Me.Cb_DateRefAMC.Location = New System.Drawing.Point(683, 315)
        Me.Cb_DateRefAMC.Name = "Cb_DateRefAMC"
        Me.Cb_DateRefAMC.Size = New System.Drawing.Size(290, 21)
        Me.Cb_DateRefAMC.TabIndex = 82
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(1, 318)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 13)
        Me.Label8.TabIndex = 81
        Me.Label8.Text = "Attestation AMC"
        '
        'Cb_AttestationAMC
        '
        Me.Cb_AttestationAMC.FormattingEnabled = True
        Me.Cb_AttestationAMC.Location = New System.Drawing.Point(127, 315)
        Me.Cb_AttestationAMC.Name = "Cb_AttestationAMC"
        Me.Cb_AttestationAMC.Size = New System.Drawing.Size(440, 21)
        Me.Cb_AttestationAMC.TabIndex = 80
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(1, 291)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 13)
        Me.Label7.TabIndex = 79
        Me.Label7.Text = "Attestation AMO"
        '
        'Cb_AttestationAMO
        '
        Me.Cb_AttestationAMO.FormattingEnabled = True
        Me.Cb_AttestationAMO.Location = New System.Drawing.Point(127, 288)
        Me.Cb_AttestationAMO.Name = "Cb_AttestationAMO"
        Me.Cb_AttestationAMO.Size = New System.Drawing.Size(440, 21)
        Me.Cb_AttestationAMO.TabIndex = 78
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(1, 372)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 13)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "Service AMO Benef."
        '
        'Cb_ServiceAMO
        '
        Me.Cb_ServiceAMO.FormattingEnabled = True
        Me.Cb_ServiceAMO.Location = New System.Drawing.Point(127, 369)
        Me.Cb_ServiceAMO.Name = "Cb_ServiceAMO"
        Me.Cb_ServiceAMO.Size = New System.Drawing.Size(596, 21)
        Me.Cb_ServiceAMO.TabIndex = 76
        '
        'Chb_TopAlsaceMoselle
        '
        Me.Chb_TopAlsaceMoselle.AutoSize = True
        Me.Chb_TopAlsaceMoselle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chb_TopAlsaceMoselle.Location = New System.Drawing.Point(590, 346)
        Me.Chb_TopAlsaceMoselle.Name = "Chb_TopAlsaceMoselle"
        Me.Chb_TopAlsaceMoselle.Size = New System.Drawing.Size(133, 17)
        Me.Chb_TopAlsaceMoselle.TabIndex = 70
        Me.Chb_TopAlsaceMoselle.Text = "Top Alsace Moselle"
        Me.Chb_TopAlsaceMoselle.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(1, 345)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 13)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Nature Assurance"
        '
        'Cb_NatureAssurance
        '
        Me.Cb_NatureAssurance.FormattingEnabled = True
        Me.Cb_NatureAssurance.Location = New System.Drawing.Point(127, 342)
        Me.Cb_NatureAssurance.Name = "Cb_NatureAssurance"
        Me.Cb_NatureAssurance.Size = New System.Drawing.Size(440, 21)
        Me.Cb_NatureAssurance.TabIndex = 74
        '
        'Tb_IdAssure
        '
        Me.Tb_IdAssure.Enabled = False
        Me.Tb_IdAssure.Location = New System.Drawing.Point(873, 36)
        Me.Tb_IdAssure.Name = "Tb_IdAssure"
        Me.Tb_IdAssure.Size = New System.Drawing.Size(100, 20)
        Me.Tb_IdAssure.TabIndex = 73
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(642, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(173, 13)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "REGIME COMPLEMENTAIRE"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(334, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 71
        Me.Label4.Text = "REGIME OBLIGATOIRE"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.chb_DreSeule)
        Me.Panel3.Controls.Add(Me.Chb_TPAMC)
        Me.Panel3.Controls.Add(Me.Chb_TRAMC)
        Me.Panel3.Controls.Add(Me.L_InfosDroits_AMC)
        Me.Panel3.Controls.Add(Me.L_Complementaire)
        Me.Panel3.Location = New System.Drawing.Point(645, 59)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(328, 154)
        Me.Panel3.TabIndex = 69
        '
        'chb_DreSeule
        '
        Me.chb_DreSeule.AutoSize = True
        Me.chb_DreSeule.Enabled = False
        Me.chb_DreSeule.Location = New System.Drawing.Point(15, 78)
        Me.chb_DreSeule.Name = "chb_DreSeule"
        Me.chb_DreSeule.Size = New System.Drawing.Size(161, 17)
        Me.chb_DreSeule.TabIndex = 66
        Me.chb_DreSeule.Text = "Recyclage DRE uniquement"
        Me.chb_DreSeule.UseVisualStyleBackColor = True
        '
        'Chb_TPAMC
        '
        Me.Chb_TPAMC.AutoSize = True
        Me.Chb_TPAMC.Location = New System.Drawing.Point(15, 106)
        Me.Chb_TPAMC.Name = "Chb_TPAMC"
        Me.Chb_TPAMC.Size = New System.Drawing.Size(169, 17)
        Me.Chb_TPAMC.TabIndex = 65
        Me.Chb_TPAMC.Text = "Appliquer le Tiers-Payant AMC"
        Me.Chb_TPAMC.UseVisualStyleBackColor = True
        '
        'Chb_TRAMC
        '
        Me.Chb_TRAMC.AutoSize = True
        Me.Chb_TRAMC.Location = New System.Drawing.Point(15, 132)
        Me.Chb_TRAMC.Name = "Chb_TRAMC"
        Me.Chb_TRAMC.Size = New System.Drawing.Size(125, 17)
        Me.Chb_TRAMC.TabIndex = 64
        Me.Chb_TRAMC.Text = "Télétransmettre AMC"
        Me.Chb_TRAMC.UseVisualStyleBackColor = True
        '
        'L_InfosDroits_AMC
        '
        Me.L_InfosDroits_AMC.AutoSize = True
        Me.L_InfosDroits_AMC.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_InfosDroits_AMC.Location = New System.Drawing.Point(12, 55)
        Me.L_InfosDroits_AMC.Name = "L_InfosDroits_AMC"
        Me.L_InfosDroits_AMC.Size = New System.Drawing.Size(50, 13)
        Me.L_InfosDroits_AMC.TabIndex = 51
        Me.L_InfosDroits_AMC.Text = "Label5"
        '
        'L_Complementaire
        '
        Me.L_Complementaire.AutoSize = True
        Me.L_Complementaire.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Complementaire.Location = New System.Drawing.Point(12, 10)
        Me.L_Complementaire.Name = "L_Complementaire"
        Me.L_Complementaire.Size = New System.Drawing.Size(50, 13)
        Me.L_Complementaire.TabIndex = 51
        Me.L_Complementaire.Text = "Label5"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Chb_TPAMO)
        Me.Panel2.Controls.Add(Me.L_Affiliation)
        Me.Panel2.Controls.Add(Me.L_NomCaisse)
        Me.Panel2.Controls.Add(Me.L_InfosDroits)
        Me.Panel2.Controls.Add(Me.Chb_DroitsAMOOuverts)
        Me.Panel2.Controls.Add(Me.Dt_DateDroitDeb)
        Me.Panel2.Controls.Add(Me.Chb_Migrant)
        Me.Panel2.Controls.Add(Me.Dt_DateDroitFin)
        Me.Panel2.Controls.Add(Me.L_DroitsAMO)
        Me.Panel2.Location = New System.Drawing.Point(335, 59)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(301, 154)
        Me.Panel2.TabIndex = 68
        '
        'Chb_TPAMO
        '
        Me.Chb_TPAMO.AutoSize = True
        Me.Chb_TPAMO.Location = New System.Drawing.Point(12, 132)
        Me.Chb_TPAMO.Name = "Chb_TPAMO"
        Me.Chb_TPAMO.Size = New System.Drawing.Size(170, 17)
        Me.Chb_TPAMO.TabIndex = 63
        Me.Chb_TPAMO.Text = "Appliquer le Tiers-Payant AMO"
        Me.Chb_TPAMO.UseVisualStyleBackColor = True
        '
        'L_Affiliation
        '
        Me.L_Affiliation.AutoSize = True
        Me.L_Affiliation.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Affiliation.Location = New System.Drawing.Point(9, 32)
        Me.L_Affiliation.Name = "L_Affiliation"
        Me.L_Affiliation.Size = New System.Drawing.Size(50, 13)
        Me.L_Affiliation.TabIndex = 51
        Me.L_Affiliation.Text = "Label5"
        '
        'L_NomCaisse
        '
        Me.L_NomCaisse.AutoSize = True
        Me.L_NomCaisse.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NomCaisse.Location = New System.Drawing.Point(9, 10)
        Me.L_NomCaisse.Name = "L_NomCaisse"
        Me.L_NomCaisse.Size = New System.Drawing.Size(50, 13)
        Me.L_NomCaisse.TabIndex = 50
        Me.L_NomCaisse.Text = "Label5"
        '
        'L_InfosDroits
        '
        Me.L_InfosDroits.AutoSize = True
        Me.L_InfosDroits.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_InfosDroits.Location = New System.Drawing.Point(9, 55)
        Me.L_InfosDroits.Name = "L_InfosDroits"
        Me.L_InfosDroits.Size = New System.Drawing.Size(50, 13)
        Me.L_InfosDroits.TabIndex = 49
        Me.L_InfosDroits.Text = "Label5"
        '
        'Chb_DroitsAMOOuverts
        '
        Me.Chb_DroitsAMOOuverts.AutoSize = True
        Me.Chb_DroitsAMOOuverts.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chb_DroitsAMOOuverts.Location = New System.Drawing.Point(94, 78)
        Me.Chb_DroitsAMOOuverts.Name = "Chb_DroitsAMOOuverts"
        Me.Chb_DroitsAMOOuverts.Size = New System.Drawing.Size(137, 17)
        Me.Chb_DroitsAMOOuverts.TabIndex = 47
        Me.Chb_DroitsAMOOuverts.Text = "Droits AMO ouverts"
        Me.Chb_DroitsAMOOuverts.UseVisualStyleBackColor = True
        '
        'Dt_DateDroitDeb
        '
        Me.Dt_DateDroitDeb.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_DateDroitDeb.Location = New System.Drawing.Point(80, 103)
        Me.Dt_DateDroitDeb.Name = "Dt_DateDroitDeb"
        Me.Dt_DateDroitDeb.Size = New System.Drawing.Size(102, 20)
        Me.Dt_DateDroitDeb.TabIndex = 44
        '
        'Chb_Migrant
        '
        Me.Chb_Migrant.AutoSize = True
        Me.Chb_Migrant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chb_Migrant.Location = New System.Drawing.Point(12, 78)
        Me.Chb_Migrant.Name = "Chb_Migrant"
        Me.Chb_Migrant.Size = New System.Drawing.Size(68, 17)
        Me.Chb_Migrant.TabIndex = 43
        Me.Chb_Migrant.Text = "Migrant"
        Me.Chb_Migrant.UseVisualStyleBackColor = True
        '
        'Dt_DateDroitFin
        '
        Me.Dt_DateDroitFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_DateDroitFin.Location = New System.Drawing.Point(188, 103)
        Me.Dt_DateDroitFin.Name = "Dt_DateDroitFin"
        Me.Dt_DateDroitFin.Size = New System.Drawing.Size(102, 20)
        Me.Dt_DateDroitFin.TabIndex = 45
        '
        'L_DroitsAMO
        '
        Me.L_DroitsAMO.AutoSize = True
        Me.L_DroitsAMO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DroitsAMO.Location = New System.Drawing.Point(9, 105)
        Me.L_DroitsAMO.Name = "L_DroitsAMO"
        Me.L_DroitsAMO.Size = New System.Drawing.Size(71, 13)
        Me.L_DroitsAMO.TabIndex = 46
        Me.L_DroitsAMO.Text = "Droits AMO"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(9, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "ASSURE"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.L_NirAssure)
        Me.Panel1.Controls.Add(Me.L_cpVille)
        Me.Panel1.Controls.Add(Me.L_Adresse2Assure)
        Me.Panel1.Controls.Add(Me.L_adresse1Assure)
        Me.Panel1.Controls.Add(Me.L_nomAssure)
        Me.Panel1.Location = New System.Drawing.Point(9, 59)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(319, 154)
        Me.Panel1.TabIndex = 66
        '
        'L_NirAssure
        '
        Me.L_NirAssure.AutoSize = True
        Me.L_NirAssure.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NirAssure.Location = New System.Drawing.Point(17, 103)
        Me.L_NirAssure.Name = "L_NirAssure"
        Me.L_NirAssure.Size = New System.Drawing.Size(50, 13)
        Me.L_NirAssure.TabIndex = 48
        Me.L_NirAssure.Text = "Label5"
        '
        'L_cpVille
        '
        Me.L_cpVille.AutoSize = True
        Me.L_cpVille.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_cpVille.Location = New System.Drawing.Point(17, 78)
        Me.L_cpVille.Name = "L_cpVille"
        Me.L_cpVille.Size = New System.Drawing.Size(44, 13)
        Me.L_cpVille.TabIndex = 47
        Me.L_cpVille.Text = "Label5"
        '
        'L_Adresse2Assure
        '
        Me.L_Adresse2Assure.AutoSize = True
        Me.L_Adresse2Assure.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Adresse2Assure.Location = New System.Drawing.Point(17, 55)
        Me.L_Adresse2Assure.Name = "L_Adresse2Assure"
        Me.L_Adresse2Assure.Size = New System.Drawing.Size(44, 13)
        Me.L_Adresse2Assure.TabIndex = 46
        Me.L_Adresse2Assure.Text = "Label5"
        '
        'L_adresse1Assure
        '
        Me.L_adresse1Assure.AutoSize = True
        Me.L_adresse1Assure.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_adresse1Assure.Location = New System.Drawing.Point(17, 32)
        Me.L_adresse1Assure.Name = "L_adresse1Assure"
        Me.L_adresse1Assure.Size = New System.Drawing.Size(44, 13)
        Me.L_adresse1Assure.TabIndex = 45
        Me.L_adresse1Assure.Text = "Label4"
        '
        'L_nomAssure
        '
        Me.L_nomAssure.AutoSize = True
        Me.L_nomAssure.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_nomAssure.Location = New System.Drawing.Point(17, 10)
        Me.L_nomAssure.Name = "L_nomAssure"
        Me.L_nomAssure.Size = New System.Drawing.Size(50, 13)
        Me.L_nomAssure.TabIndex = 44
        Me.L_nomAssure.Text = "Label4"
        '
        'L_CodeExos
        '
        Me.L_CodeExos.AutoSize = True
        Me.L_CodeExos.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CodeExos.Location = New System.Drawing.Point(1, 261)
        Me.L_CodeExos.Name = "L_CodeExos"
        Me.L_CodeExos.Size = New System.Drawing.Size(111, 13)
        Me.L_CodeExos.TabIndex = 65
        Me.L_CodeExos.Text = "Liste Exonerations"
        '
        'Cb_Exonerations
        '
        Me.Cb_Exonerations.Enabled = False
        Me.Cb_Exonerations.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cb_Exonerations.FormattingEnabled = True
        Me.Cb_Exonerations.Location = New System.Drawing.Point(127, 261)
        Me.Cb_Exonerations.Name = "Cb_Exonerations"
        Me.Cb_Exonerations.Size = New System.Drawing.Size(846, 21)
        Me.Cb_Exonerations.TabIndex = 64
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(1, 237)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 13)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "Mode Sécurisation"
        '
        'Cb_modeSecur
        '
        Me.Cb_modeSecur.Enabled = False
        Me.Cb_modeSecur.FormattingEnabled = True
        Me.Cb_modeSecur.Location = New System.Drawing.Point(127, 234)
        Me.Cb_modeSecur.Name = "Cb_modeSecur"
        Me.Cb_modeSecur.Size = New System.Drawing.Size(440, 21)
        Me.Cb_modeSecur.TabIndex = 62
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Zt_Url)
        Me.TabPage2.Controls.Add(Me.Rt_xml)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1102, 434)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "XML"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Zt_Url
        '
        Me.Zt_Url.Location = New System.Drawing.Point(21, 390)
        Me.Zt_Url.Name = "Zt_Url"
        Me.Zt_Url.Size = New System.Drawing.Size(1061, 34)
        Me.Zt_Url.TabIndex = 16
        Me.Zt_Url.Text = ""
        '
        'Rt_xml
        '
        Me.Rt_xml.Location = New System.Drawing.Point(21, 27)
        Me.Rt_xml.Name = "Rt_xml"
        Me.Rt_xml.Size = New System.Drawing.Size(1061, 351)
        Me.Rt_xml.TabIndex = 15
        Me.Rt_xml.Text = ""
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Tb_Response)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1102, 434)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Resultat"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Tb_Response
        '
        Me.Tb_Response.Location = New System.Drawing.Point(21, 50)
        Me.Tb_Response.Name = "Tb_Response"
        Me.Tb_Response.Size = New System.Drawing.Size(1049, 351)
        Me.Tb_Response.TabIndex = 0
        Me.Tb_Response.Text = ""
        '
        'Chb_CloseAuto
        '
        Me.Chb_CloseAuto.AutoSize = True
        Me.Chb_CloseAuto.Checked = True
        Me.Chb_CloseAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chb_CloseAuto.Location = New System.Drawing.Point(844, 488)
        Me.Chb_CloseAuto.Name = "Chb_CloseAuto"
        Me.Chb_CloseAuto.Size = New System.Drawing.Size(171, 17)
        Me.Chb_CloseAuto.TabIndex = 66
        Me.Chb_CloseAuto.Text = "Fermer Automatiquement si OK"
        Me.Chb_CloseAuto.UseVisualStyleBackColor = True
        '
        'Date_Heure
        '
        Me.Date_Heure.AutoSize = True
        Me.Date_Heure.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Date_Heure.Location = New System.Drawing.Point(409, 479)
        Me.Date_Heure.Name = "Date_Heure"
        Me.Date_Heure.Size = New System.Drawing.Size(55, 16)
        Me.Date_Heure.TabIndex = 68
        Me.Date_Heure.Text = "Label9"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Label10.Location = New System.Drawing.Point(829, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 13)
        Me.Label10.TabIndex = 85
        Me.Label10.Text = "OptoLPP 05/07/2021"
        '
        'Facturer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Bt_Undo
        Me.ClientSize = New System.Drawing.Size(984, 517)
        Me.Controls.Add(Me.Date_Heure)
        Me.Controls.Add(Me.Chb_CloseAuto)
        Me.Controls.Add(Me.Tbc_Ctrl)
        Me.Controls.Add(Me.BtFacturer)
        Me.Controls.Add(Me.Bt_Undo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Facturer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Facturer"
        Me.Tbc_Ctrl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Bt_Undo As System.Windows.Forms.Button
    Friend WithEvents BtFacturer As System.Windows.Forms.Button
    Friend WithEvents Tbc_Ctrl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Cb_AttestationAMC As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Cb_AttestationAMO As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Cb_ServiceAMO As System.Windows.Forms.ComboBox
    Friend WithEvents Chb_TopAlsaceMoselle As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cb_NatureAssurance As System.Windows.Forms.ComboBox
    Friend WithEvents Tb_IdAssure As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Chb_TRAMC As System.Windows.Forms.CheckBox
    Friend WithEvents L_InfosDroits_AMC As System.Windows.Forms.Label
    Friend WithEvents L_Complementaire As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Chb_TPAMO As System.Windows.Forms.CheckBox
    Friend WithEvents L_Affiliation As System.Windows.Forms.Label
    Friend WithEvents L_NomCaisse As System.Windows.Forms.Label
    Friend WithEvents L_InfosDroits As System.Windows.Forms.Label
    Friend WithEvents Chb_DroitsAMOOuverts As System.Windows.Forms.CheckBox
    Friend WithEvents Dt_DateDroitDeb As System.Windows.Forms.DateTimePicker
    Friend WithEvents Chb_Migrant As System.Windows.Forms.CheckBox
    Friend WithEvents Dt_DateDroitFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DroitsAMO As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_NirAssure As System.Windows.Forms.Label
    Friend WithEvents L_cpVille As System.Windows.Forms.Label
    Friend WithEvents L_Adresse2Assure As System.Windows.Forms.Label
    Friend WithEvents L_adresse1Assure As System.Windows.Forms.Label
    Friend WithEvents L_nomAssure As System.Windows.Forms.Label
    Friend WithEvents L_CodeExos As System.Windows.Forms.Label
    Friend WithEvents Cb_Exonerations As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cb_modeSecur As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Rt_xml As System.Windows.Forms.RichTextBox
    Friend WithEvents Zt_Url As System.Windows.Forms.RichTextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Tb_Response As System.Windows.Forms.RichTextBox
    Friend WithEvents Chb_CloseAuto As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_TPAMC As System.Windows.Forms.CheckBox
    Friend WithEvents chb_DreSeule As System.Windows.Forms.CheckBox
    Friend WithEvents Date_Heure As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cb_DateRefAMC As System.Windows.Forms.ComboBox
    Friend WithEvents Chb_PatientALD As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
