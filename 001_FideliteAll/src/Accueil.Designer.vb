<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Accueil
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Accueil))
        Me.Zt_Option5 = New System.Windows.Forms.TextBox()
        Me.Zt_Option4 = New System.Windows.Forms.TextBox()
        Me.Zt_Option3 = New System.Windows.Forms.TextBox()
        Me.Zt_Option2 = New System.Windows.Forms.TextBox()
        Me.Zt_Option1 = New System.Windows.Forms.TextBox()
        Me.ZtFidDb = New System.Windows.Forms.TextBox()
        Me.ZtWrkDb = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ZtTmpDb = New System.Windows.Forms.TextBox()
        Me.LFunction = New System.Windows.Forms.Label()
        Me.LVersion = New System.Windows.Forms.Label()
        Me.ZtDescription = New System.Windows.Forms.TextBox()
        Me.ZtCode = New System.Windows.Forms.TextBox()
        Me.ZtLibelle = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Zt_Option5
        '
        Me.Zt_Option5.Location = New System.Drawing.Point(451, 100)
        Me.Zt_Option5.Name = "Zt_Option5"
        Me.Zt_Option5.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option5.TabIndex = 32
        Me.Zt_Option5.Visible = False
        '
        'Zt_Option4
        '
        Me.Zt_Option4.Location = New System.Drawing.Point(391, 100)
        Me.Zt_Option4.Name = "Zt_Option4"
        Me.Zt_Option4.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option4.TabIndex = 31
        Me.Zt_Option4.Visible = False
        '
        'Zt_Option3
        '
        Me.Zt_Option3.Location = New System.Drawing.Point(331, 100)
        Me.Zt_Option3.Name = "Zt_Option3"
        Me.Zt_Option3.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option3.TabIndex = 30
        Me.Zt_Option3.Visible = False
        '
        'Zt_Option2
        '
        Me.Zt_Option2.Location = New System.Drawing.Point(435, 149)
        Me.Zt_Option2.Name = "Zt_Option2"
        Me.Zt_Option2.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option2.TabIndex = 29
        Me.Zt_Option2.Visible = False
        '
        'Zt_Option1
        '
        Me.Zt_Option1.Location = New System.Drawing.Point(358, 149)
        Me.Zt_Option1.Name = "Zt_Option1"
        Me.Zt_Option1.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option1.TabIndex = 28
        Me.Zt_Option1.Visible = False
        '
        'ZtFidDb
        '
        Me.ZtFidDb.Location = New System.Drawing.Point(358, 55)
        Me.ZtFidDb.Name = "ZtFidDb"
        Me.ZtFidDb.Size = New System.Drawing.Size(54, 20)
        Me.ZtFidDb.TabIndex = 34
        Me.ZtFidDb.Visible = False
        '
        'ZtWrkDb
        '
        Me.ZtWrkDb.Location = New System.Drawing.Point(298, 55)
        Me.ZtWrkDb.Name = "ZtWrkDb"
        Me.ZtWrkDb.Size = New System.Drawing.Size(54, 20)
        Me.ZtWrkDb.TabIndex = 33
        Me.ZtWrkDb.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(32, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(189, 170)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 35
        Me.PictureBox1.TabStop = False
        '
        'ZtTmpDb
        '
        Me.ZtTmpDb.Location = New System.Drawing.Point(435, 55)
        Me.ZtTmpDb.Name = "ZtTmpDb"
        Me.ZtTmpDb.Size = New System.Drawing.Size(54, 20)
        Me.ZtTmpDb.TabIndex = 36
        Me.ZtTmpDb.Visible = False
        '
        'LFunction
        '
        Me.LFunction.AutoSize = True
        Me.LFunction.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LFunction.ForeColor = System.Drawing.Color.Crimson
        Me.LFunction.Location = New System.Drawing.Point(166, 235)
        Me.LFunction.Name = "LFunction"
        Me.LFunction.Size = New System.Drawing.Size(202, 18)
        Me.LFunction.TabIndex = 37
        Me.LFunction.Text = "Fonctionnalité exécutée"
        '
        'LVersion
        '
        Me.LVersion.AutoSize = True
        Me.LVersion.Location = New System.Drawing.Point(388, 28)
        Me.LVersion.Name = "LVersion"
        Me.LVersion.Size = New System.Drawing.Size(42, 13)
        Me.LVersion.TabIndex = 38
        Me.LVersion.Text = "Version"
        '
        'ZtDescription
        '
        Me.ZtDescription.Location = New System.Drawing.Point(227, 110)
        Me.ZtDescription.Name = "ZtDescription"
        Me.ZtDescription.Size = New System.Drawing.Size(54, 20)
        Me.ZtDescription.TabIndex = 41
        Me.ZtDescription.Visible = False
        '
        'ZtCode
        '
        Me.ZtCode.Location = New System.Drawing.Point(227, 84)
        Me.ZtCode.Name = "ZtCode"
        Me.ZtCode.Size = New System.Drawing.Size(54, 20)
        Me.ZtCode.TabIndex = 40
        Me.ZtCode.Visible = False
        '
        'ZtLibelle
        '
        Me.ZtLibelle.Location = New System.Drawing.Point(227, 55)
        Me.ZtLibelle.Name = "ZtLibelle"
        Me.ZtLibelle.Size = New System.Drawing.Size(54, 20)
        Me.ZtLibelle.TabIndex = 39
        Me.ZtLibelle.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(43, 273)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(462, 23)
        Me.ProgressBar1.TabIndex = 42
        '
        'Accueil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 342)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ZtDescription)
        Me.Controls.Add(Me.ZtCode)
        Me.Controls.Add(Me.ZtLibelle)
        Me.Controls.Add(Me.LVersion)
        Me.Controls.Add(Me.LFunction)
        Me.Controls.Add(Me.ZtTmpDb)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ZtFidDb)
        Me.Controls.Add(Me.ZtWrkDb)
        Me.Controls.Add(Me.Zt_Option5)
        Me.Controls.Add(Me.Zt_Option4)
        Me.Controls.Add(Me.Zt_Option3)
        Me.Controls.Add(Me.Zt_Option2)
        Me.Controls.Add(Me.Zt_Option1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Accueil"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Zt_Option5 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option4 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option3 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option2 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option1 As System.Windows.Forms.TextBox
    Friend WithEvents ZtFidDb As System.Windows.Forms.TextBox
    Friend WithEvents ZtWrkDb As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ZtTmpDb As System.Windows.Forms.TextBox
    Friend WithEvents LFunction As System.Windows.Forms.Label
    Friend WithEvents LVersion As System.Windows.Forms.Label
    Friend WithEvents ZtDescription As System.Windows.Forms.TextBox
    Friend WithEvents ZtCode As System.Windows.Forms.TextBox
    Friend WithEvents ZtLibelle As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
