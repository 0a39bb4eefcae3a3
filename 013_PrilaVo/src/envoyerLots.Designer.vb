<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class envoyerLots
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(envoyerLots))
        Me.Lb_MiseenLot = New System.Windows.Forms.ListView()
        Me.nom_Beneficaire = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.No_Facture = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Date_Facture = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TypeTP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Certification = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.idFacture = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Bt_Undo = New System.Windows.Forms.Button()
        Me.Bt_MettreEnLots = New System.Windows.Forms.Button()
        Me.Bt_MettreEnFichiers = New System.Windows.Forms.Button()
        Me.Bt_Teletranmettre = New System.Windows.Forms.Button()
        Me.Tb_ZoneMsg = New System.Windows.Forms.TextBox()
        Me.Lb_ZoneMessage = New System.Windows.Forms.Label()
        Me.Cb_VidageBAL = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Lb_MiseenLot
        '
        Me.Lb_MiseenLot.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.Lb_MiseenLot.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.nom_Beneficaire, Me.No_Facture, Me.Date_Facture, Me.TypeTP, Me.Certification, Me.idFacture})
        Me.Lb_MiseenLot.Enabled = False
        Me.Lb_MiseenLot.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_MiseenLot.FullRowSelect = True
        Me.Lb_MiseenLot.GridLines = True
        Me.Lb_MiseenLot.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Lb_MiseenLot.LabelWrap = False
        Me.Lb_MiseenLot.Location = New System.Drawing.Point(23, 31)
        Me.Lb_MiseenLot.Name = "Lb_MiseenLot"
        Me.Lb_MiseenLot.Size = New System.Drawing.Size(637, 341)
        Me.Lb_MiseenLot.TabIndex = 4
        Me.Lb_MiseenLot.UseCompatibleStateImageBehavior = False
        Me.Lb_MiseenLot.View = System.Windows.Forms.View.Details
        '
        'nom_Beneficaire
        '
        Me.nom_Beneficaire.Text = "Beneficiaire"
        Me.nom_Beneficaire.Width = 76
        '
        'No_Facture
        '
        Me.No_Facture.Text = "No Facture"
        '
        'Date_Facture
        '
        Me.Date_Facture.Text = "en date du"
        '
        'TypeTP
        '
        Me.TypeTP.DisplayIndex = 4
        Me.TypeTP.Text = "T.P"
        '
        'Certification
        '
        Me.Certification.DisplayIndex = 5
        Me.Certification.Text = "Certif"
        '
        'idFacture
        '
        Me.idFacture.DisplayIndex = 3
        Me.idFacture.Text = "ifFacture"
        '
        'Bt_Undo
        '
        Me.Bt_Undo.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Undo.ForeColor = System.Drawing.Color.Black
        Me.Bt_Undo.Location = New System.Drawing.Point(23, 391)
        Me.Bt_Undo.Name = "Bt_Undo"
        Me.Bt_Undo.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Undo.TabIndex = 39
        Me.Bt_Undo.Text = "&Fermer"
        Me.Bt_Undo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Undo.UseVisualStyleBackColor = True
        '
        'Bt_MettreEnLots
        '
        Me.Bt_MettreEnLots.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_MettreEnLots.Location = New System.Drawing.Point(723, 68)
        Me.Bt_MettreEnLots.Name = "Bt_MettreEnLots"
        Me.Bt_MettreEnLots.Size = New System.Drawing.Size(142, 26)
        Me.Bt_MettreEnLots.TabIndex = 40
        Me.Bt_MettreEnLots.Text = "&Mettre en Lots"
        Me.Bt_MettreEnLots.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_MettreEnLots.UseVisualStyleBackColor = True
        '
        'Bt_MettreEnFichiers
        '
        Me.Bt_MettreEnFichiers.Enabled = False
        Me.Bt_MettreEnFichiers.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_MettreEnFichiers.Location = New System.Drawing.Point(723, 111)
        Me.Bt_MettreEnFichiers.Name = "Bt_MettreEnFichiers"
        Me.Bt_MettreEnFichiers.Size = New System.Drawing.Size(142, 29)
        Me.Bt_MettreEnFichiers.TabIndex = 41
        Me.Bt_MettreEnFichiers.Text = "Mettre en &Fichiers"
        Me.Bt_MettreEnFichiers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_MettreEnFichiers.UseVisualStyleBackColor = True
        '
        'Bt_Teletranmettre
        '
        Me.Bt_Teletranmettre.Enabled = False
        Me.Bt_Teletranmettre.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Teletranmettre.Location = New System.Drawing.Point(723, 155)
        Me.Bt_Teletranmettre.Name = "Bt_Teletranmettre"
        Me.Bt_Teletranmettre.Size = New System.Drawing.Size(142, 30)
        Me.Bt_Teletranmettre.TabIndex = 42
        Me.Bt_Teletranmettre.Text = "&Télétransmettre"
        Me.Bt_Teletranmettre.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Teletranmettre.UseVisualStyleBackColor = True
        '
        'Tb_ZoneMsg
        '
        Me.Tb_ZoneMsg.Location = New System.Drawing.Point(337, 394)
        Me.Tb_ZoneMsg.Name = "Tb_ZoneMsg"
        Me.Tb_ZoneMsg.Size = New System.Drawing.Size(323, 20)
        Me.Tb_ZoneMsg.TabIndex = 43
        '
        'Lb_ZoneMessage
        '
        Me.Lb_ZoneMessage.AutoSize = True
        Me.Lb_ZoneMessage.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_ZoneMessage.Location = New System.Drawing.Point(130, 395)
        Me.Lb_ZoneMessage.Name = "Lb_ZoneMessage"
        Me.Lb_ZoneMessage.Size = New System.Drawing.Size(201, 14)
        Me.Lb_ZoneMessage.TabIndex = 44
        Me.Lb_ZoneMessage.Text = "Contenu de la Zone Message :"
        '
        'Cb_VidageBAL
        '
        Me.Cb_VidageBAL.AutoSize = True
        Me.Cb_VidageBAL.Location = New System.Drawing.Point(706, 395)
        Me.Cb_VidageBAL.Name = "Cb_VidageBAL"
        Me.Cb_VidageBAL.Size = New System.Drawing.Size(178, 17)
        Me.Cb_VidageBAL.TabIndex = 45
        Me.Cb_VidageBAL.Text = "Vidage de la BAL exclusivement"
        Me.Cb_VidageBAL.UseVisualStyleBackColor = True
        '
        'envoyerLots
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(899, 426)
        Me.Controls.Add(Me.Cb_VidageBAL)
        Me.Controls.Add(Me.Lb_ZoneMessage)
        Me.Controls.Add(Me.Tb_ZoneMsg)
        Me.Controls.Add(Me.Bt_Teletranmettre)
        Me.Controls.Add(Me.Bt_MettreEnFichiers)
        Me.Controls.Add(Me.Bt_MettreEnLots)
        Me.Controls.Add(Me.Bt_Undo)
        Me.Controls.Add(Me.Lb_MiseenLot)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "envoyerLots"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Emission des Factures"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lb_MiseenLot As System.Windows.Forms.ListView
    Friend WithEvents nom_Beneficaire As System.Windows.Forms.ColumnHeader
    Friend WithEvents No_Facture As System.Windows.Forms.ColumnHeader
    Friend WithEvents Date_Facture As System.Windows.Forms.ColumnHeader
    Friend WithEvents idFacture As System.Windows.Forms.ColumnHeader
    Friend WithEvents Bt_Undo As System.Windows.Forms.Button
    Friend WithEvents Bt_MettreEnLots As System.Windows.Forms.Button
    Friend WithEvents Bt_MettreEnFichiers As System.Windows.Forms.Button
    Friend WithEvents Bt_Teletranmettre As System.Windows.Forms.Button
    Friend WithEvents Tb_ZoneMsg As System.Windows.Forms.TextBox
    Friend WithEvents Lb_ZoneMessage As System.Windows.Forms.Label
    Friend WithEvents TypeTP As System.Windows.Forms.ColumnHeader
    Friend WithEvents Certification As System.Windows.Forms.ColumnHeader
    Friend WithEvents Cb_VidageBAL As System.Windows.Forms.CheckBox
End Class
