<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class creerOrganisme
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
        Me.label1 = New System.Windows.Forms.Label()
        Me.tb_regime = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.tb_Caisse = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.tb_Centre = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.tb_Libelle = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.tb_Destinataire = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.tb_CentreInformatique = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.Rt_xml = New System.Windows.Forms.RichTextBox()
        Me.Bt_Creer = New System.Windows.Forms.Button()
        Me.Bt_Fermer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(150, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Régime"
        '
        'tb_regime
        '
        Me.tb_regime.Location = New System.Drawing.Point(170, 12)
        Me.tb_regime.Name = "tb_regime"
        Me.tb_regime.Size = New System.Drawing.Size(220, 20)
        Me.tb_regime.TabIndex = 1
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(12, 43)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(150, 13)
        Me.label2.TabIndex = 2
        Me.label2.Text = "Caisse"
        '
        'tb_Caisse
        '
        Me.tb_Caisse.Location = New System.Drawing.Point(170, 40)
        Me.tb_Caisse.Name = "tb_Caisse"
        Me.tb_Caisse.Size = New System.Drawing.Size(220, 20)
        Me.tb_Caisse.TabIndex = 3
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(12, 71)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(150, 13)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Centre"
        '
        'tb_Centre
        '
        Me.tb_Centre.Location = New System.Drawing.Point(170, 68)
        Me.tb_Centre.Name = "tb_Centre"
        Me.tb_Centre.Size = New System.Drawing.Size(220, 20)
        Me.tb_Centre.TabIndex = 5
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(12, 99)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(150, 13)
        Me.label4.TabIndex = 6
        Me.label4.Text = "Libellé"
        '
        'tb_Libelle
        '
        Me.tb_Libelle.Location = New System.Drawing.Point(170, 96)
        Me.tb_Libelle.Name = "tb_Libelle"
        Me.tb_Libelle.Size = New System.Drawing.Size(220, 20)
        Me.tb_Libelle.TabIndex = 7
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(12, 127)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(150, 13)
        Me.label5.TabIndex = 8
        Me.label5.Text = "Organisme destinataire"
        '
        'tb_Destinataire
        '
        Me.tb_Destinataire.Location = New System.Drawing.Point(170, 124)
        Me.tb_Destinataire.Name = "tb_Destinataire"
        Me.tb_Destinataire.Size = New System.Drawing.Size(220, 20)
        Me.tb_Destinataire.TabIndex = 9
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(12, 155)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(150, 13)
        Me.label7.TabIndex = 10
        Me.label7.Text = "Centre informatique"
        '
        'tb_CentreInformatique
        '
        Me.tb_CentreInformatique.Location = New System.Drawing.Point(170, 152)
        Me.tb_CentreInformatique.Name = "tb_CentreInformatique"
        Me.tb_CentreInformatique.Size = New System.Drawing.Size(220, 20)
        Me.tb_CentreInformatique.TabIndex = 11
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(12, 183)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(378, 13)
        Me.label6.TabIndex = 12
        Me.label6.Text = ""
        '
        'Rt_xml
        '
        Me.Rt_xml.Location = New System.Drawing.Point(12, 200)
        Me.Rt_xml.Name = "Rt_xml"
        Me.Rt_xml.Size = New System.Drawing.Size(378, 105)
        Me.Rt_xml.TabIndex = 13
        '
        'Bt_Creer
        '
        Me.Bt_Creer.Location = New System.Drawing.Point(204, 315)
        Me.Bt_Creer.Name = "Bt_Creer"
        Me.Bt_Creer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Creer.TabIndex = 14
        Me.Bt_Creer.Text = "Créer"
        '
        'Bt_Fermer
        '
        Me.Bt_Fermer.Location = New System.Drawing.Point(300, 315)
        Me.Bt_Fermer.Name = "Bt_Fermer"
        Me.Bt_Fermer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Fermer.TabIndex = 15
        Me.Bt_Fermer.Text = "Fermer"
        '
        'creerOrganisme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(402, 350)
        Me.Controls.Add(Me.Bt_Fermer)
        Me.Controls.Add(Me.Bt_Creer)
        Me.Controls.Add(Me.Rt_xml)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.tb_CentreInformatique)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.tb_Destinataire)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.tb_Libelle)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.tb_Centre)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.tb_Caisse)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.tb_regime)
        Me.Controls.Add(Me.label1)
        Me.Name = "creerOrganisme"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Créer un organisme"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents tb_regime As System.Windows.Forms.TextBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents tb_Caisse As System.Windows.Forms.TextBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents tb_Centre As System.Windows.Forms.TextBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents tb_Libelle As System.Windows.Forms.TextBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents tb_Destinataire As System.Windows.Forms.TextBox
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents tb_CentreInformatique As System.Windows.Forms.TextBox
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents Rt_xml As System.Windows.Forms.RichTextBox
    Friend WithEvents Bt_Creer As System.Windows.Forms.Button
    Friend WithEvents Bt_Fermer As System.Windows.Forms.Button
End Class
