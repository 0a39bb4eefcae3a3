<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModifierActe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModifierActe))
        Me.Bt_Undo = New System.Windows.Forms.Button()
        Me.Bt_CreerModifier = New System.Windows.Forms.Button()
        Me.Bt_Delete = New System.Windows.Forms.Button()
        Me.Tb_IdActe = New System.Windows.Forms.TextBox()
        Me.Tab_Control = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Chb_ForceJU = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Cb_CodeJustification = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Dt_FinLocation = New System.Windows.Forms.DateTimePicker()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Dt_DebutLocation = New System.Windows.Forms.DateTimePicker()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Cb_TypePrestaLPP = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Cb_GroupeDetail = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cb_GroupeGeneral = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cb_TypeCodeActe = New System.Windows.Forms.ComboBox()
        Me.Chb_ALD = New System.Windows.Forms.CheckBox()
        Me.Tb_Coefficient = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Cb_QualificatifDepense = New System.Windows.Forms.ComboBox()
        Me.Tb_PartRO = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Tb_BaseRO = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_TauxExoneration = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cb_TypePrestation = New System.Windows.Forms.ComboBox()
        Me.Tb_CodeLPP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Chb_Forcage = New System.Windows.Forms.CheckBox()
        Me.Tb_CodeActe = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tb_LibelPdt = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Chb_ForceEP = New System.Windows.Forms.CheckBox()
        Me.Tb_NoAccord = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Dt_Accord = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Cb_accordEP = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Chb_ForceEX = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Cb_Executant = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Tb_valeur = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Tb_idParam = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Tb_idFormule = New System.Windows.Forms.TextBox()
        Me.Tab_Control.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bt_Undo
        '
        Me.Bt_Undo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Undo.ForeColor = System.Drawing.Color.Black
        Me.Bt_Undo.Location = New System.Drawing.Point(122, 395)
        Me.Bt_Undo.Name = "Bt_Undo"
        Me.Bt_Undo.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Undo.TabIndex = 14
        Me.Bt_Undo.Text = "&Annuler"
        Me.Bt_Undo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Undo.UseVisualStyleBackColor = True
        '
        'Bt_CreerModifier
        '
        Me.Bt_CreerModifier.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_CreerModifier.ForeColor = System.Drawing.Color.Black
        Me.Bt_CreerModifier.Location = New System.Drawing.Point(18, 395)
        Me.Bt_CreerModifier.Name = "Bt_CreerModifier"
        Me.Bt_CreerModifier.Size = New System.Drawing.Size(89, 23)
        Me.Bt_CreerModifier.TabIndex = 13
        Me.Bt_CreerModifier.Text = "&Enregistrer"
        Me.Bt_CreerModifier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_CreerModifier.UseVisualStyleBackColor = True
        '
        'Bt_Delete
        '
        Me.Bt_Delete.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Delete.ForeColor = System.Drawing.Color.Black
        Me.Bt_Delete.Location = New System.Drawing.Point(228, 395)
        Me.Bt_Delete.Name = "Bt_Delete"
        Me.Bt_Delete.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Delete.TabIndex = 47
        Me.Bt_Delete.Text = "&Supprimer"
        Me.Bt_Delete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Delete.UseVisualStyleBackColor = True
        '
        'Tb_IdActe
        '
        Me.Tb_IdActe.BackColor = System.Drawing.SystemColors.Control
        Me.Tb_IdActe.Enabled = False
        Me.Tb_IdActe.Location = New System.Drawing.Point(500, 395)
        Me.Tb_IdActe.Name = "Tb_IdActe"
        Me.Tb_IdActe.Size = New System.Drawing.Size(86, 20)
        Me.Tb_IdActe.TabIndex = 48
        Me.Tb_IdActe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tab_Control
        '
        Me.Tab_Control.Controls.Add(Me.TabPage4)
        Me.Tab_Control.Controls.Add(Me.TabPage1)
        Me.Tab_Control.Controls.Add(Me.TabPage2)
        Me.Tab_Control.Controls.Add(Me.TabPage3)
        Me.Tab_Control.Controls.Add(Me.TabPage5)
        Me.Tab_Control.Location = New System.Drawing.Point(0, 0)
        Me.Tab_Control.Name = "Tab_Control"
        Me.Tab_Control.SelectedIndex = 0
        Me.Tab_Control.Size = New System.Drawing.Size(606, 380)
        Me.Tab_Control.TabIndex = 57
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Chb_ForceJU)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Cb_CodeJustification)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(598, 354)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Exonération"
        '
        'Chb_ForceJU
        '
        Me.Chb_ForceJU.AutoSize = True
        Me.Chb_ForceJU.Location = New System.Drawing.Point(466, 318)
        Me.Chb_ForceJU.Name = "Chb_ForceJU"
        Me.Chb_ForceJU.Size = New System.Drawing.Size(123, 17)
        Me.Chb_ForceJU.TabIndex = 83
        Me.Chb_ForceJU.Text = "Appliqer Exoneration"
        Me.Chb_ForceJU.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(24, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 82
        Me.Label10.Text = "Code Justification"
        '
        'Cb_CodeJustification
        '
        Me.Cb_CodeJustification.FormattingEnabled = True
        Me.Cb_CodeJustification.Location = New System.Drawing.Point(137, 21)
        Me.Cb_CodeJustification.Name = "Cb_CodeJustification"
        Me.Cb_CodeJustification.Size = New System.Drawing.Size(425, 21)
        Me.Cb_CodeJustification.TabIndex = 81
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.Dt_FinLocation)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Dt_DebutLocation)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Cb_TypePrestaLPP)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Cb_GroupeDetail)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Cb_GroupeGeneral)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Cb_TypeCodeActe)
        Me.TabPage1.Controls.Add(Me.Chb_ALD)
        Me.TabPage1.Controls.Add(Me.Tb_Coefficient)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Cb_QualificatifDepense)
        Me.TabPage1.Controls.Add(Me.Tb_PartRO)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Tb_BaseRO)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Tb_TauxExoneration)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Cb_TypePrestation)
        Me.TabPage1.Controls.Add(Me.Tb_CodeLPP)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Chb_Forcage)
        Me.TabPage1.Controls.Add(Me.Tb_CodeActe)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Tb_LibelPdt)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(598, 354)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Infos Acte"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(349, 278)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(23, 13)
        Me.Label21.TabIndex = 93
        Me.Label21.Text = "Fin"
        '
        'Dt_FinLocation
        '
        Me.Dt_FinLocation.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_FinLocation.Location = New System.Drawing.Point(396, 275)
        Me.Dt_FinLocation.Name = "Dt_FinLocation"
        Me.Dt_FinLocation.Size = New System.Drawing.Size(96, 20)
        Me.Dt_FinLocation.TabIndex = 87
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(175, 278)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 13)
        Me.Label20.TabIndex = 91
        Me.Label20.Text = "Début"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(27, 281)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(99, 13)
        Me.Label19.TabIndex = 90
        Me.Label19.Text = "Location / Achat"
        '
        'Dt_DebutLocation
        '
        Me.Dt_DebutLocation.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_DebutLocation.Location = New System.Drawing.Point(222, 275)
        Me.Dt_DebutLocation.Name = "Dt_DebutLocation"
        Me.Dt_DebutLocation.Size = New System.Drawing.Size(96, 20)
        Me.Dt_DebutLocation.TabIndex = 86
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(264, 116)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(119, 13)
        Me.Label18.TabIndex = 88
        Me.Label18.Text = "Type Prestation LPP"
        '
        'Cb_TypePrestaLPP
        '
        Me.Cb_TypePrestaLPP.FormattingEnabled = True
        Me.Cb_TypePrestaLPP.Location = New System.Drawing.Point(419, 113)
        Me.Cb_TypePrestaLPP.Name = "Cb_TypePrestaLPP"
        Me.Cb_TypePrestaLPP.Size = New System.Drawing.Size(161, 21)
        Me.Cb_TypePrestaLPP.TabIndex = 87
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(24, 252)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 13)
        Me.Label14.TabIndex = 86
        Me.Label14.Text = "Groupé Détaillé"
        '
        'Cb_GroupeDetail
        '
        Me.Cb_GroupeDetail.FormattingEnabled = True
        Me.Cb_GroupeDetail.Location = New System.Drawing.Point(124, 248)
        Me.Cb_GroupeDetail.Name = "Cb_GroupeDetail"
        Me.Cb_GroupeDetail.Size = New System.Drawing.Size(456, 21)
        Me.Cb_GroupeDetail.TabIndex = 85
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(24, 225)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(98, 13)
        Me.Label13.TabIndex = 84
        Me.Label13.Text = "Groupe Général"
        '
        'Cb_GroupeGeneral
        '
        Me.Cb_GroupeGeneral.FormattingEnabled = True
        Me.Cb_GroupeGeneral.Location = New System.Drawing.Point(124, 221)
        Me.Cb_GroupeGeneral.Name = "Cb_GroupeGeneral"
        Me.Cb_GroupeGeneral.Size = New System.Drawing.Size(456, 21)
        Me.Cb_GroupeGeneral.TabIndex = 83
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(202, 77)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 82
        Me.Label12.Text = "Type"
        '
        'Cb_TypeCodeActe
        '
        Me.Cb_TypeCodeActe.FormattingEnabled = True
        Me.Cb_TypeCodeActe.Location = New System.Drawing.Point(242, 74)
        Me.Cb_TypeCodeActe.Name = "Cb_TypeCodeActe"
        Me.Cb_TypeCodeActe.Size = New System.Drawing.Size(159, 21)
        Me.Cb_TypeCodeActe.TabIndex = 59
        '
        'Chb_ALD
        '
        Me.Chb_ALD.AutoSize = True
        Me.Chb_ALD.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chb_ALD.Location = New System.Drawing.Point(23, 318)
        Me.Chb_ALD.Name = "Chb_ALD"
        Me.Chb_ALD.Size = New System.Drawing.Size(182, 17)
        Me.Chb_ALD.TabIndex = 88
        Me.Chb_ALD.Text = "Soins en Rapport avec ALD"
        Me.Chb_ALD.UseVisualStyleBackColor = True
        '
        'Tb_Coefficient
        '
        Me.Tb_Coefficient.Location = New System.Drawing.Point(124, 184)
        Me.Tb_Coefficient.Name = "Tb_Coefficient"
        Me.Tb_Coefficient.Size = New System.Drawing.Size(47, 20)
        Me.Tb_Coefficient.TabIndex = 66
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(23, 187)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 79
        Me.Label9.Text = "Coefficient"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(233, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 13)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "Qualif.  Depense"
        '
        'Cb_QualificatifDepense
        '
        Me.Cb_QualificatifDepense.FormattingEnabled = True
        Me.Cb_QualificatifDepense.Location = New System.Drawing.Point(347, 183)
        Me.Cb_QualificatifDepense.Name = "Cb_QualificatifDepense"
        Me.Cb_QualificatifDepense.Size = New System.Drawing.Size(233, 21)
        Me.Cb_QualificatifDepense.TabIndex = 67
        '
        'Tb_PartRO
        '
        Me.Tb_PartRO.Location = New System.Drawing.Point(494, 146)
        Me.Tb_PartRO.Name = "Tb_PartRO"
        Me.Tb_PartRO.Size = New System.Drawing.Size(86, 20)
        Me.Tb_PartRO.TabIndex = 65
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(432, 149)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Part RO"
        '
        'Tb_BaseRO
        '
        Me.Tb_BaseRO.Location = New System.Drawing.Point(310, 146)
        Me.Tb_BaseRO.Name = "Tb_BaseRO"
        Me.Tb_BaseRO.Size = New System.Drawing.Size(84, 20)
        Me.Tb_BaseRO.TabIndex = 64
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(233, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "Px Unitaire"
        '
        'Tb_TauxExoneration
        '
        Me.Tb_TauxExoneration.Location = New System.Drawing.Point(124, 146)
        Me.Tb_TauxExoneration.Name = "Tb_TauxExoneration"
        Me.Tb_TauxExoneration.Size = New System.Drawing.Size(72, 20)
        Me.Tb_TauxExoneration.TabIndex = 63
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(23, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 75
        Me.Label5.Text = "Taux Rembours."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(23, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Type Prestation"
        '
        'Cb_TypePrestation
        '
        Me.Cb_TypePrestation.FormattingEnabled = True
        Me.Cb_TypePrestation.Location = New System.Drawing.Point(124, 110)
        Me.Cb_TypePrestation.Name = "Cb_TypePrestation"
        Me.Cb_TypePrestation.Size = New System.Drawing.Size(103, 21)
        Me.Cb_TypePrestation.TabIndex = 61
        '
        'Tb_CodeLPP
        '
        Me.Tb_CodeLPP.Location = New System.Drawing.Point(459, 74)
        Me.Tb_CodeLPP.Name = "Tb_CodeLPP"
        Me.Tb_CodeLPP.Size = New System.Drawing.Size(121, 20)
        Me.Tb_CodeLPP.TabIndex = 60
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(416, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "Code"
        '
        'Chb_Forcage
        '
        Me.Chb_Forcage.AutoSize = True
        Me.Chb_Forcage.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chb_Forcage.Location = New System.Drawing.Point(466, 318)
        Me.Chb_Forcage.Name = "Chb_Forcage"
        Me.Chb_Forcage.Size = New System.Drawing.Size(100, 17)
        Me.Chb_Forcage.TabIndex = 89
        Me.Chb_Forcage.Text = "Modifier Acte"
        Me.Chb_Forcage.UseVisualStyleBackColor = True
        '
        'Tb_CodeActe
        '
        Me.Tb_CodeActe.Location = New System.Drawing.Point(124, 74)
        Me.Tb_CodeActe.Name = "Tb_CodeActe"
        Me.Tb_CodeActe.Size = New System.Drawing.Size(72, 20)
        Me.Tb_CodeActe.TabIndex = 58
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(23, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Code Acte"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(234, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 14)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Désignation Produit"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Tb_LibelPdt
        '
        Me.Tb_LibelPdt.BackColor = System.Drawing.SystemColors.Control
        Me.Tb_LibelPdt.Enabled = False
        Me.Tb_LibelPdt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_LibelPdt.Location = New System.Drawing.Point(26, 41)
        Me.Tb_LibelPdt.Name = "Tb_LibelPdt"
        Me.Tb_LibelPdt.Size = New System.Drawing.Size(554, 20)
        Me.Tb_LibelPdt.TabIndex = 57
        Me.Tb_LibelPdt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Chb_ForceEP)
        Me.TabPage2.Controls.Add(Me.Tb_NoAccord)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Dt_Accord)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Cb_accordEP)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(598, 354)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Entente Préalable"
        '
        'Chb_ForceEP
        '
        Me.Chb_ForceEP.AutoSize = True
        Me.Chb_ForceEP.Location = New System.Drawing.Point(466, 318)
        Me.Chb_ForceEP.Name = "Chb_ForceEP"
        Me.Chb_ForceEP.Size = New System.Drawing.Size(87, 17)
        Me.Chb_ForceEP.TabIndex = 89
        Me.Chb_ForceEP.Text = "Appliquer EP"
        Me.Chb_ForceEP.UseVisualStyleBackColor = True
        '
        'Tb_NoAccord
        '
        Me.Tb_NoAccord.Enabled = False
        Me.Tb_NoAccord.Location = New System.Drawing.Point(413, 60)
        Me.Tb_NoAccord.Name = "Tb_NoAccord"
        Me.Tb_NoAccord.Size = New System.Drawing.Size(169, 20)
        Me.Tb_NoAccord.TabIndex = 88
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(312, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(95, 13)
        Me.Label17.TabIndex = 87
        Me.Label17.Text = "Numéro Accord"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(28, 63)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 13)
        Me.Label16.TabIndex = 86
        Me.Label16.Text = "Date Accord"
        '
        'Dt_Accord
        '
        Me.Dt_Accord.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_Accord.Location = New System.Drawing.Point(111, 60)
        Me.Dt_Accord.Name = "Dt_Accord"
        Me.Dt_Accord.Size = New System.Drawing.Size(96, 20)
        Me.Dt_Accord.TabIndex = 85
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(27, 33)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 13)
        Me.Label15.TabIndex = 84
        Me.Label15.Text = "Type Accord"
        '
        'Cb_accordEP
        '
        Me.Cb_accordEP.FormattingEnabled = True
        Me.Cb_accordEP.Location = New System.Drawing.Point(111, 30)
        Me.Cb_accordEP.Name = "Cb_accordEP"
        Me.Cb_accordEP.Size = New System.Drawing.Size(471, 21)
        Me.Cb_accordEP.TabIndex = 83
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Chb_ForceEX)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Cb_Executant)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(598, 354)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Executant"
        '
        'Chb_ForceEX
        '
        Me.Chb_ForceEX.AutoSize = True
        Me.Chb_ForceEX.Location = New System.Drawing.Point(466, 318)
        Me.Chb_ForceEX.Name = "Chb_ForceEX"
        Me.Chb_ForceEX.Size = New System.Drawing.Size(121, 17)
        Me.Chb_ForceEX.TabIndex = 84
        Me.Chb_ForceEX.Text = "Appliquer Executant"
        Me.Chb_ForceEX.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(21, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 13)
        Me.Label11.TabIndex = 83
        Me.Label11.Text = "Exécutant"
        '
        'Cb_Executant
        '
        Me.Cb_Executant.FormattingEnabled = True
        Me.Cb_Executant.Location = New System.Drawing.Point(118, 23)
        Me.Cb_Executant.Name = "Cb_Executant"
        Me.Cb_Executant.Size = New System.Drawing.Size(456, 21)
        Me.Cb_Executant.TabIndex = 82
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.Button1)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.Tb_valeur)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.Tb_idParam)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.Tb_idFormule)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(598, 354)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Formule AMC"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(330, 43)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 23)
        Me.Button1.TabIndex = 65
        Me.Button1.Text = "Remise à Zéro"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(21, 79)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(36, 13)
        Me.Label24.TabIndex = 64
        Me.Label24.Text = "valeur"
        '
        'Tb_valeur
        '
        Me.Tb_valeur.Enabled = False
        Me.Tb_valeur.Location = New System.Drawing.Point(92, 79)
        Me.Tb_valeur.Name = "Tb_valeur"
        Me.Tb_valeur.Size = New System.Drawing.Size(72, 20)
        Me.Tb_valeur.TabIndex = 63
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(21, 53)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 62
        Me.Label23.Text = "idParam"
        '
        'Tb_idParam
        '
        Me.Tb_idParam.Enabled = False
        Me.Tb_idParam.Location = New System.Drawing.Point(92, 53)
        Me.Tb_idParam.Name = "Tb_idParam"
        Me.Tb_idParam.Size = New System.Drawing.Size(72, 20)
        Me.Tb_idParam.TabIndex = 61
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(21, 27)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 60
        Me.Label22.Text = "id Formule"
        '
        'Tb_idFormule
        '
        Me.Tb_idFormule.Enabled = False
        Me.Tb_idFormule.Location = New System.Drawing.Point(92, 27)
        Me.Tb_idFormule.Name = "Tb_idFormule"
        Me.Tb_idFormule.Size = New System.Drawing.Size(72, 20)
        Me.Tb_idFormule.TabIndex = 59
        '
        'ModifierActe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 428)
        Me.Controls.Add(Me.Tab_Control)
        Me.Controls.Add(Me.Tb_IdActe)
        Me.Controls.Add(Me.Bt_Delete)
        Me.Controls.Add(Me.Bt_Undo)
        Me.Controls.Add(Me.Bt_CreerModifier)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ModifierActe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Modifier un Acte"
        Me.Tab_Control.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Bt_Undo As System.Windows.Forms.Button
    Friend WithEvents Bt_CreerModifier As System.Windows.Forms.Button
    Friend WithEvents Bt_Delete As System.Windows.Forms.Button
    Friend WithEvents Tb_IdActe As System.Windows.Forms.TextBox
    Friend WithEvents Tab_Control As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Cb_GroupeDetail As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Cb_GroupeGeneral As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Cb_TypeCodeActe As System.Windows.Forms.ComboBox
    Friend WithEvents Chb_ALD As System.Windows.Forms.CheckBox
    Friend WithEvents Tb_Coefficient As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Cb_QualificatifDepense As System.Windows.Forms.ComboBox
    Friend WithEvents Tb_PartRO As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Tb_BaseRO As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Tb_TauxExoneration As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Cb_TypePrestation As System.Windows.Forms.ComboBox
    Friend WithEvents Tb_CodeLPP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Chb_Forcage As System.Windows.Forms.CheckBox
    Friend WithEvents Tb_CodeActe As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tb_LibelPdt As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Cb_accordEP As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Dt_Accord As System.Windows.Forms.DateTimePicker
    Friend WithEvents Chb_ForceEP As System.Windows.Forms.CheckBox
    Friend WithEvents Tb_NoAccord As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Chb_ForceEX As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Cb_Executant As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Chb_ForceJU As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Cb_CodeJustification As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Cb_TypePrestaLPP As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Dt_FinLocation As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Dt_DebutLocation As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Tb_valeur As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Tb_idParam As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Tb_idFormule As System.Windows.Forms.TextBox
End Class
