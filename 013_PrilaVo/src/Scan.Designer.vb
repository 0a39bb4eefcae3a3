<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Scan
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
        Me.Gb_Fse = New System.Windows.Forms.GroupBox()
        Me.Lbl_Qual_fs = New System.Windows.Forms.Label()
        Me.Zt_Qual_fs = New System.Windows.Forms.TextBox()
        Me.Lbl_Lumin_fs = New System.Windows.Forms.Label()
        Me.Zt_Lumin_fs = New System.Windows.Forms.TextBox()
        Me.Lbl_DPI_fs = New System.Windows.Forms.Label()
        Me.Zt_DPI_fs = New System.Windows.Forms.TextBox()
        Me.Lbl_Contrast_fs = New System.Windows.Forms.Label()
        Me.Zt_Contrast_fs = New System.Windows.Forms.TextBox()
        Me.Rb_Fse_NB = New System.Windows.Forms.RadioButton()
        Me.Rb_Fse_GR = New System.Windows.Forms.RadioButton()
        Me.Rb_Fse_CL = New System.Windows.Forms.RadioButton()
        Me.Gb_ORD = New System.Windows.Forms.GroupBox()
        Me.Lbl_Qual_ORD = New System.Windows.Forms.Label()
        Me.Zt_Qual_ORD = New System.Windows.Forms.TextBox()
        Me.Lbl_Lumin_ORD = New System.Windows.Forms.Label()
        Me.Zt_Lumin_ORD = New System.Windows.Forms.TextBox()
        Me.Lbl_DPI_ORD = New System.Windows.Forms.Label()
        Me.Zt_DPI_ORD = New System.Windows.Forms.TextBox()
        Me.Lbl_Contrast_ORD = New System.Windows.Forms.Label()
        Me.Zt_Contrast_ORD = New System.Windows.Forms.TextBox()
        Me.Rb_ORD_NB = New System.Windows.Forms.RadioButton()
        Me.Rb_ORD_GR = New System.Windows.Forms.RadioButton()
        Me.Rb_ORD_CL = New System.Windows.Forms.RadioButton()
        Me.Gb_AUT = New System.Windows.Forms.GroupBox()
        Me.Lbl_Qual_AUT = New System.Windows.Forms.Label()
        Me.Zt_Qual_AUT = New System.Windows.Forms.TextBox()
        Me.Lbl_Lumin_AUT = New System.Windows.Forms.Label()
        Me.Zt_Lumin_AUT = New System.Windows.Forms.TextBox()
        Me.Lbl_DPI_AUT = New System.Windows.Forms.Label()
        Me.Zt_DPI_AUT = New System.Windows.Forms.TextBox()
        Me.Lbl_Contrast_AUT = New System.Windows.Forms.Label()
        Me.Zt_Contrast_AUT = New System.Windows.Forms.TextBox()
        Me.Rb_AUT_NB = New System.Windows.Forms.RadioButton()
        Me.Rb_AUT_GR = New System.Windows.Forms.RadioButton()
        Me.Rb_AUT_CL = New System.Windows.Forms.RadioButton()
        Me.Bt_Enregistrer = New System.Windows.Forms.Button()
        Me.Bt_Fermer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Gb_Fse
        '
        Me.Gb_Fse.Location = New System.Drawing.Point(12, 12)
        Me.Gb_Fse.Name = "Gb_Fse"
        Me.Gb_Fse.Size = New System.Drawing.Size(180, 230)
        Me.Gb_Fse.TabIndex = 0
        Me.Gb_Fse.Text = "Feuilles de soins"
        '
        'Lbl_Qual_fs
        '
        Me.Lbl_Qual_fs.Location = New System.Drawing.Point(10, 25)
        Me.Lbl_Qual_fs.Name = "Lbl_Qual_fs"
        Me.Lbl_Qual_fs.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Qual_fs.TabIndex = 1
        Me.Lbl_Qual_fs.Text = "Qualité"
        Me.Gb_Fse.Controls.Add(Me.Lbl_Qual_fs)
        '
        'Zt_Qual_fs
        '
        Me.Zt_Qual_fs.Location = New System.Drawing.Point(95, 22)
        Me.Zt_Qual_fs.Name = "Zt_Qual_fs"
        Me.Zt_Qual_fs.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Qual_fs.TabIndex = 2
        Me.Gb_Fse.Controls.Add(Me.Zt_Qual_fs)
        '
        'Lbl_Lumin_fs
        '
        Me.Lbl_Lumin_fs.Location = New System.Drawing.Point(10, 53)
        Me.Lbl_Lumin_fs.Name = "Lbl_Lumin_fs"
        Me.Lbl_Lumin_fs.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Lumin_fs.TabIndex = 3
        Me.Lbl_Lumin_fs.Text = "Luminosité"
        Me.Gb_Fse.Controls.Add(Me.Lbl_Lumin_fs)
        '
        'Zt_Lumin_fs
        '
        Me.Zt_Lumin_fs.Location = New System.Drawing.Point(95, 50)
        Me.Zt_Lumin_fs.Name = "Zt_Lumin_fs"
        Me.Zt_Lumin_fs.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Lumin_fs.TabIndex = 4
        Me.Gb_Fse.Controls.Add(Me.Zt_Lumin_fs)
        '
        'Lbl_DPI_fs
        '
        Me.Lbl_DPI_fs.Location = New System.Drawing.Point(10, 81)
        Me.Lbl_DPI_fs.Name = "Lbl_DPI_fs"
        Me.Lbl_DPI_fs.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_DPI_fs.TabIndex = 5
        Me.Lbl_DPI_fs.Text = "DPI"
        Me.Gb_Fse.Controls.Add(Me.Lbl_DPI_fs)
        '
        'Zt_DPI_fs
        '
        Me.Zt_DPI_fs.Location = New System.Drawing.Point(95, 78)
        Me.Zt_DPI_fs.Name = "Zt_DPI_fs"
        Me.Zt_DPI_fs.Size = New System.Drawing.Size(70, 20)
        Me.Zt_DPI_fs.TabIndex = 6
        Me.Gb_Fse.Controls.Add(Me.Zt_DPI_fs)
        '
        'Lbl_Contrast_fs
        '
        Me.Lbl_Contrast_fs.Location = New System.Drawing.Point(10, 109)
        Me.Lbl_Contrast_fs.Name = "Lbl_Contrast_fs"
        Me.Lbl_Contrast_fs.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Contrast_fs.TabIndex = 7
        Me.Lbl_Contrast_fs.Text = "Contraste"
        Me.Gb_Fse.Controls.Add(Me.Lbl_Contrast_fs)
        '
        'Zt_Contrast_fs
        '
        Me.Zt_Contrast_fs.Location = New System.Drawing.Point(95, 106)
        Me.Zt_Contrast_fs.Name = "Zt_Contrast_fs"
        Me.Zt_Contrast_fs.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Contrast_fs.TabIndex = 8
        Me.Gb_Fse.Controls.Add(Me.Zt_Contrast_fs)
        '
        'Rb_Fse_NB
        '
        Me.Rb_Fse_NB.Location = New System.Drawing.Point(10, 140)
        Me.Rb_Fse_NB.Name = "Rb_Fse_NB"
        Me.Rb_Fse_NB.Size = New System.Drawing.Size(150, 20)
        Me.Rb_Fse_NB.TabIndex = 9
        Me.Rb_Fse_NB.Text = "Noir et blanc"
        Me.Gb_Fse.Controls.Add(Me.Rb_Fse_NB)
        '
        'Rb_Fse_GR
        '
        Me.Rb_Fse_GR.Location = New System.Drawing.Point(10, 165)
        Me.Rb_Fse_GR.Name = "Rb_Fse_GR"
        Me.Rb_Fse_GR.Size = New System.Drawing.Size(150, 20)
        Me.Rb_Fse_GR.TabIndex = 10
        Me.Rb_Fse_GR.Text = "Niveaux de gris"
        Me.Gb_Fse.Controls.Add(Me.Rb_Fse_GR)
        '
        'Rb_Fse_CL
        '
        Me.Rb_Fse_CL.Location = New System.Drawing.Point(10, 190)
        Me.Rb_Fse_CL.Name = "Rb_Fse_CL"
        Me.Rb_Fse_CL.Size = New System.Drawing.Size(150, 20)
        Me.Rb_Fse_CL.TabIndex = 11
        Me.Rb_Fse_CL.Text = "Couleur"
        Me.Gb_Fse.Controls.Add(Me.Rb_Fse_CL)
        '
        'Gb_ORD
        '
        Me.Gb_ORD.Location = New System.Drawing.Point(202, 12)
        Me.Gb_ORD.Name = "Gb_ORD"
        Me.Gb_ORD.Size = New System.Drawing.Size(180, 230)
        Me.Gb_ORD.TabIndex = 12
        Me.Gb_ORD.Text = "Ordonnances"
        '
        'Lbl_Qual_ORD
        '
        Me.Lbl_Qual_ORD.Location = New System.Drawing.Point(10, 25)
        Me.Lbl_Qual_ORD.Name = "Lbl_Qual_ORD"
        Me.Lbl_Qual_ORD.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Qual_ORD.TabIndex = 13
        Me.Lbl_Qual_ORD.Text = "Qualité"
        Me.Gb_ORD.Controls.Add(Me.Lbl_Qual_ORD)
        '
        'Zt_Qual_ORD
        '
        Me.Zt_Qual_ORD.Location = New System.Drawing.Point(95, 22)
        Me.Zt_Qual_ORD.Name = "Zt_Qual_ORD"
        Me.Zt_Qual_ORD.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Qual_ORD.TabIndex = 14
        Me.Gb_ORD.Controls.Add(Me.Zt_Qual_ORD)
        '
        'Lbl_Lumin_ORD
        '
        Me.Lbl_Lumin_ORD.Location = New System.Drawing.Point(10, 53)
        Me.Lbl_Lumin_ORD.Name = "Lbl_Lumin_ORD"
        Me.Lbl_Lumin_ORD.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Lumin_ORD.TabIndex = 15
        Me.Lbl_Lumin_ORD.Text = "Luminosité"
        Me.Gb_ORD.Controls.Add(Me.Lbl_Lumin_ORD)
        '
        'Zt_Lumin_ORD
        '
        Me.Zt_Lumin_ORD.Location = New System.Drawing.Point(95, 50)
        Me.Zt_Lumin_ORD.Name = "Zt_Lumin_ORD"
        Me.Zt_Lumin_ORD.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Lumin_ORD.TabIndex = 16
        Me.Gb_ORD.Controls.Add(Me.Zt_Lumin_ORD)
        '
        'Lbl_DPI_ORD
        '
        Me.Lbl_DPI_ORD.Location = New System.Drawing.Point(10, 81)
        Me.Lbl_DPI_ORD.Name = "Lbl_DPI_ORD"
        Me.Lbl_DPI_ORD.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_DPI_ORD.TabIndex = 17
        Me.Lbl_DPI_ORD.Text = "DPI"
        Me.Gb_ORD.Controls.Add(Me.Lbl_DPI_ORD)
        '
        'Zt_DPI_ORD
        '
        Me.Zt_DPI_ORD.Location = New System.Drawing.Point(95, 78)
        Me.Zt_DPI_ORD.Name = "Zt_DPI_ORD"
        Me.Zt_DPI_ORD.Size = New System.Drawing.Size(70, 20)
        Me.Zt_DPI_ORD.TabIndex = 18
        Me.Gb_ORD.Controls.Add(Me.Zt_DPI_ORD)
        '
        'Lbl_Contrast_ORD
        '
        Me.Lbl_Contrast_ORD.Location = New System.Drawing.Point(10, 109)
        Me.Lbl_Contrast_ORD.Name = "Lbl_Contrast_ORD"
        Me.Lbl_Contrast_ORD.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Contrast_ORD.TabIndex = 19
        Me.Lbl_Contrast_ORD.Text = "Contraste"
        Me.Gb_ORD.Controls.Add(Me.Lbl_Contrast_ORD)
        '
        'Zt_Contrast_ORD
        '
        Me.Zt_Contrast_ORD.Location = New System.Drawing.Point(95, 106)
        Me.Zt_Contrast_ORD.Name = "Zt_Contrast_ORD"
        Me.Zt_Contrast_ORD.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Contrast_ORD.TabIndex = 20
        Me.Gb_ORD.Controls.Add(Me.Zt_Contrast_ORD)
        '
        'Rb_ORD_NB
        '
        Me.Rb_ORD_NB.Location = New System.Drawing.Point(10, 140)
        Me.Rb_ORD_NB.Name = "Rb_ORD_NB"
        Me.Rb_ORD_NB.Size = New System.Drawing.Size(150, 20)
        Me.Rb_ORD_NB.TabIndex = 21
        Me.Rb_ORD_NB.Text = "Noir et blanc"
        Me.Gb_ORD.Controls.Add(Me.Rb_ORD_NB)
        '
        'Rb_ORD_GR
        '
        Me.Rb_ORD_GR.Location = New System.Drawing.Point(10, 165)
        Me.Rb_ORD_GR.Name = "Rb_ORD_GR"
        Me.Rb_ORD_GR.Size = New System.Drawing.Size(150, 20)
        Me.Rb_ORD_GR.TabIndex = 22
        Me.Rb_ORD_GR.Text = "Niveaux de gris"
        Me.Gb_ORD.Controls.Add(Me.Rb_ORD_GR)
        '
        'Rb_ORD_CL
        '
        Me.Rb_ORD_CL.Location = New System.Drawing.Point(10, 190)
        Me.Rb_ORD_CL.Name = "Rb_ORD_CL"
        Me.Rb_ORD_CL.Size = New System.Drawing.Size(150, 20)
        Me.Rb_ORD_CL.TabIndex = 23
        Me.Rb_ORD_CL.Text = "Couleur"
        Me.Gb_ORD.Controls.Add(Me.Rb_ORD_CL)
        '
        'Gb_AUT
        '
        Me.Gb_AUT.Location = New System.Drawing.Point(392, 12)
        Me.Gb_AUT.Name = "Gb_AUT"
        Me.Gb_AUT.Size = New System.Drawing.Size(180, 230)
        Me.Gb_AUT.TabIndex = 24
        Me.Gb_AUT.Text = "Autres pièces"
        '
        'Lbl_Qual_AUT
        '
        Me.Lbl_Qual_AUT.Location = New System.Drawing.Point(10, 25)
        Me.Lbl_Qual_AUT.Name = "Lbl_Qual_AUT"
        Me.Lbl_Qual_AUT.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Qual_AUT.TabIndex = 25
        Me.Lbl_Qual_AUT.Text = "Qualité"
        Me.Gb_AUT.Controls.Add(Me.Lbl_Qual_AUT)
        '
        'Zt_Qual_AUT
        '
        Me.Zt_Qual_AUT.Location = New System.Drawing.Point(95, 22)
        Me.Zt_Qual_AUT.Name = "Zt_Qual_AUT"
        Me.Zt_Qual_AUT.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Qual_AUT.TabIndex = 26
        Me.Gb_AUT.Controls.Add(Me.Zt_Qual_AUT)
        '
        'Lbl_Lumin_AUT
        '
        Me.Lbl_Lumin_AUT.Location = New System.Drawing.Point(10, 53)
        Me.Lbl_Lumin_AUT.Name = "Lbl_Lumin_AUT"
        Me.Lbl_Lumin_AUT.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Lumin_AUT.TabIndex = 27
        Me.Lbl_Lumin_AUT.Text = "Luminosité"
        Me.Gb_AUT.Controls.Add(Me.Lbl_Lumin_AUT)
        '
        'Zt_Lumin_AUT
        '
        Me.Zt_Lumin_AUT.Location = New System.Drawing.Point(95, 50)
        Me.Zt_Lumin_AUT.Name = "Zt_Lumin_AUT"
        Me.Zt_Lumin_AUT.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Lumin_AUT.TabIndex = 28
        Me.Gb_AUT.Controls.Add(Me.Zt_Lumin_AUT)
        '
        'Lbl_DPI_AUT
        '
        Me.Lbl_DPI_AUT.Location = New System.Drawing.Point(10, 81)
        Me.Lbl_DPI_AUT.Name = "Lbl_DPI_AUT"
        Me.Lbl_DPI_AUT.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_DPI_AUT.TabIndex = 29
        Me.Lbl_DPI_AUT.Text = "DPI"
        Me.Gb_AUT.Controls.Add(Me.Lbl_DPI_AUT)
        '
        'Zt_DPI_AUT
        '
        Me.Zt_DPI_AUT.Location = New System.Drawing.Point(95, 78)
        Me.Zt_DPI_AUT.Name = "Zt_DPI_AUT"
        Me.Zt_DPI_AUT.Size = New System.Drawing.Size(70, 20)
        Me.Zt_DPI_AUT.TabIndex = 30
        Me.Gb_AUT.Controls.Add(Me.Zt_DPI_AUT)
        '
        'Lbl_Contrast_AUT
        '
        Me.Lbl_Contrast_AUT.Location = New System.Drawing.Point(10, 109)
        Me.Lbl_Contrast_AUT.Name = "Lbl_Contrast_AUT"
        Me.Lbl_Contrast_AUT.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_Contrast_AUT.TabIndex = 31
        Me.Lbl_Contrast_AUT.Text = "Contraste"
        Me.Gb_AUT.Controls.Add(Me.Lbl_Contrast_AUT)
        '
        'Zt_Contrast_AUT
        '
        Me.Zt_Contrast_AUT.Location = New System.Drawing.Point(95, 106)
        Me.Zt_Contrast_AUT.Name = "Zt_Contrast_AUT"
        Me.Zt_Contrast_AUT.Size = New System.Drawing.Size(70, 20)
        Me.Zt_Contrast_AUT.TabIndex = 32
        Me.Gb_AUT.Controls.Add(Me.Zt_Contrast_AUT)
        '
        'Rb_AUT_NB
        '
        Me.Rb_AUT_NB.Location = New System.Drawing.Point(10, 140)
        Me.Rb_AUT_NB.Name = "Rb_AUT_NB"
        Me.Rb_AUT_NB.Size = New System.Drawing.Size(150, 20)
        Me.Rb_AUT_NB.TabIndex = 33
        Me.Rb_AUT_NB.Text = "Noir et blanc"
        Me.Gb_AUT.Controls.Add(Me.Rb_AUT_NB)
        '
        'Rb_AUT_GR
        '
        Me.Rb_AUT_GR.Location = New System.Drawing.Point(10, 165)
        Me.Rb_AUT_GR.Name = "Rb_AUT_GR"
        Me.Rb_AUT_GR.Size = New System.Drawing.Size(150, 20)
        Me.Rb_AUT_GR.TabIndex = 34
        Me.Rb_AUT_GR.Text = "Niveaux de gris"
        Me.Gb_AUT.Controls.Add(Me.Rb_AUT_GR)
        '
        'Rb_AUT_CL
        '
        Me.Rb_AUT_CL.Location = New System.Drawing.Point(10, 190)
        Me.Rb_AUT_CL.Name = "Rb_AUT_CL"
        Me.Rb_AUT_CL.Size = New System.Drawing.Size(150, 20)
        Me.Rb_AUT_CL.TabIndex = 35
        Me.Rb_AUT_CL.Text = "Couleur"
        Me.Gb_AUT.Controls.Add(Me.Rb_AUT_CL)
        '
        'Bt_Enregistrer
        '
        Me.Bt_Enregistrer.Location = New System.Drawing.Point(380, 250)
        Me.Bt_Enregistrer.Name = "Bt_Enregistrer"
        Me.Bt_Enregistrer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Enregistrer.TabIndex = 36
        Me.Bt_Enregistrer.Text = "Enregistrer"
        '
        'Bt_Fermer
        '
        Me.Bt_Fermer.Location = New System.Drawing.Point(476, 250)
        Me.Bt_Fermer.Name = "Bt_Fermer"
        Me.Bt_Fermer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Fermer.TabIndex = 37
        Me.Bt_Fermer.Text = "Fermer"
        '
        'Scan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 285)
        Me.Controls.Add(Me.Bt_Fermer)
        Me.Controls.Add(Me.Bt_Enregistrer)
        Me.Controls.Add(Me.Gb_AUT)
        Me.Controls.Add(Me.Gb_ORD)
        Me.Controls.Add(Me.Gb_Fse)
        Me.Name = "Scan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Paramètres de numérisation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Gb_Fse As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Qual_fs As System.Windows.Forms.Label
    Friend WithEvents Zt_Qual_fs As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Lumin_fs As System.Windows.Forms.Label
    Friend WithEvents Zt_Lumin_fs As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DPI_fs As System.Windows.Forms.Label
    Friend WithEvents Zt_DPI_fs As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Contrast_fs As System.Windows.Forms.Label
    Friend WithEvents Zt_Contrast_fs As System.Windows.Forms.TextBox
    Friend WithEvents Rb_Fse_NB As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_Fse_GR As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_Fse_CL As System.Windows.Forms.RadioButton
    Friend WithEvents Gb_ORD As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Qual_ORD As System.Windows.Forms.Label
    Friend WithEvents Zt_Qual_ORD As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Lumin_ORD As System.Windows.Forms.Label
    Friend WithEvents Zt_Lumin_ORD As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DPI_ORD As System.Windows.Forms.Label
    Friend WithEvents Zt_DPI_ORD As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Contrast_ORD As System.Windows.Forms.Label
    Friend WithEvents Zt_Contrast_ORD As System.Windows.Forms.TextBox
    Friend WithEvents Rb_ORD_NB As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_ORD_GR As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_ORD_CL As System.Windows.Forms.RadioButton
    Friend WithEvents Gb_AUT As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Qual_AUT As System.Windows.Forms.Label
    Friend WithEvents Zt_Qual_AUT As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Lumin_AUT As System.Windows.Forms.Label
    Friend WithEvents Zt_Lumin_AUT As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DPI_AUT As System.Windows.Forms.Label
    Friend WithEvents Zt_DPI_AUT As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Contrast_AUT As System.Windows.Forms.Label
    Friend WithEvents Zt_Contrast_AUT As System.Windows.Forms.TextBox
    Friend WithEvents Rb_AUT_NB As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_AUT_GR As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_AUT_CL As System.Windows.Forms.RadioButton
    Friend WithEvents Bt_Enregistrer As System.Windows.Forms.Button
    Friend WithEvents Bt_Fermer As System.Windows.Forms.Button
End Class
