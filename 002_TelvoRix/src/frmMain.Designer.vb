<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btInstaller = New System.Windows.Forms.Button()
        Me.btAnnuler = New System.Windows.Forms.Button()
        Me.lblTelechargement = New System.Windows.Forms.Label()
        Me.lblVersionCourante = New System.Windows.Forms.Label()
        Me.lblVersionDispo = New System.Windows.Forms.Label()
        Me.btTelecharger = New System.Windows.Forms.Button()
        Me.llNews = New System.Windows.Forms.LinkLabel()
        Me.llSiteWeb = New System.Windows.Forms.LinkLabel()
        Me.Progressbar1 = New TelvoRix.LORRONIX_Progressbar()
        Me.SuspendLayout()
        '
        'btInstaller
        '
        Me.btInstaller.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btInstaller.ForeColor = System.Drawing.Color.Indigo
        Me.btInstaller.Location = New System.Drawing.Point(255, 238)
        Me.btInstaller.Name = "btInstaller"
        Me.btInstaller.Size = New System.Drawing.Size(139, 23)
        Me.btInstaller.TabIndex = 2
        Me.btInstaller.Text = "Lancer la mise à jour"
        Me.btInstaller.UseVisualStyleBackColor = True
        Me.btInstaller.Visible = False
        '
        'btAnnuler
        '
        Me.btAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btAnnuler.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAnnuler.ForeColor = System.Drawing.Color.Indigo
        Me.btAnnuler.Location = New System.Drawing.Point(401, 238)
        Me.btAnnuler.Name = "btAnnuler"
        Me.btAnnuler.Size = New System.Drawing.Size(75, 23)
        Me.btAnnuler.TabIndex = 3
        Me.btAnnuler.Text = "&Annuler"
        Me.btAnnuler.UseVisualStyleBackColor = True
        '
        'lblTelechargement
        '
        Me.lblTelechargement.AutoSize = True
        Me.lblTelechargement.BackColor = System.Drawing.Color.Transparent
        Me.lblTelechargement.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelechargement.ForeColor = System.Drawing.Color.Indigo
        Me.lblTelechargement.Location = New System.Drawing.Point(26, 185)
        Me.lblTelechargement.Name = "lblTelechargement"
        Me.lblTelechargement.Size = New System.Drawing.Size(161, 13)
        Me.lblTelechargement.TabIndex = 4
        Me.lblTelechargement.Text = "Téléchargement en attente"
        '
        'lblVersionCourante
        '
        Me.lblVersionCourante.AutoSize = True
        Me.lblVersionCourante.BackColor = System.Drawing.Color.Transparent
        Me.lblVersionCourante.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionCourante.ForeColor = System.Drawing.Color.Indigo
        Me.lblVersionCourante.Location = New System.Drawing.Point(148, 88)
        Me.lblVersionCourante.Name = "lblVersionCourante"
        Me.lblVersionCourante.Size = New System.Drawing.Size(126, 13)
        Me.lblVersionCourante.TabIndex = 5
        Me.lblVersionCourante.Text = "Version courante :"
        '
        'lblVersionDispo
        '
        Me.lblVersionDispo.AutoSize = True
        Me.lblVersionDispo.BackColor = System.Drawing.Color.Transparent
        Me.lblVersionDispo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionDispo.ForeColor = System.Drawing.Color.Indigo
        Me.lblVersionDispo.Location = New System.Drawing.Point(148, 107)
        Me.lblVersionDispo.Name = "lblVersionDispo"
        Me.lblVersionDispo.Size = New System.Drawing.Size(135, 13)
        Me.lblVersionDispo.TabIndex = 5
        Me.lblVersionDispo.Text = "Version disponible :"
        '
        'btTelecharger
        '
        Me.btTelecharger.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTelecharger.ForeColor = System.Drawing.Color.Indigo
        Me.btTelecharger.Location = New System.Drawing.Point(20, 238)
        Me.btTelecharger.Name = "btTelecharger"
        Me.btTelecharger.Size = New System.Drawing.Size(188, 23)
        Me.btTelecharger.TabIndex = 2
        Me.btTelecharger.Text = "Démarrer le téléchargement"
        Me.btTelecharger.UseVisualStyleBackColor = True
        Me.btTelecharger.Visible = False
        '
        'llNews
        '
        Me.llNews.ActiveLinkColor = System.Drawing.Color.MediumPurple
        Me.llNews.AutoSize = True
        Me.llNews.BackColor = System.Drawing.Color.Transparent
        Me.llNews.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llNews.ForeColor = System.Drawing.Color.MediumPurple
        Me.llNews.LinkColor = System.Drawing.Color.MediumPurple
        Me.llNews.Location = New System.Drawing.Point(140, 144)
        Me.llNews.Name = "llNews"
        Me.llNews.Size = New System.Drawing.Size(94, 13)
        Me.llNews.TabIndex = 1
        Me.llNews.TabStop = True
        Me.llNews.Text = "lien vers le site"
        '
        'llSiteWeb
        '
        Me.llSiteWeb.ActiveLinkColor = System.Drawing.Color.MediumPurple
        Me.llSiteWeb.AutoSize = True
        Me.llSiteWeb.BackColor = System.Drawing.Color.Transparent
        Me.llSiteWeb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llSiteWeb.ForeColor = System.Drawing.Color.MediumPurple
        Me.llSiteWeb.LinkColor = System.Drawing.Color.MediumPurple
        Me.llSiteWeb.Location = New System.Drawing.Point(140, 159)
        Me.llSiteWeb.Name = "llSiteWeb"
        Me.llSiteWeb.Size = New System.Drawing.Size(137, 13)
        Me.llSiteWeb.TabIndex = 1
        Me.llSiteWeb.TabStop = True
        Me.llSiteWeb.Text = "www.site-editeur.example"
        '
        'Progressbar1
        '
        Me.Progressbar1.BackColor = System.Drawing.Color.LavenderBlush
        Me.Progressbar1.Colorize = True
        Me.Progressbar1.Current = 0.0R
        Me.Progressbar1.DarkColor = System.Drawing.Color.Indigo
        Me.Progressbar1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Progressbar1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Progressbar1.Lightcolor = System.Drawing.Color.MediumOrchid
        Me.Progressbar1.Location = New System.Drawing.Point(20, 201)
        Me.Progressbar1.Maximum = 100.0R
        Me.Progressbar1.Name = "Progressbar1"
        Me.Progressbar1.ShowText = True
        Me.Progressbar1.Size = New System.Drawing.Size(456, 24)
        Me.Progressbar1.TabIndex = 8
        Me.Progressbar1.Value = 0.0R
        Me.Progressbar1.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.fond
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btAnnuler
        Me.ClientSize = New System.Drawing.Size(499, 278)
        Me.Controls.Add(Me.Progressbar1)
        Me.Controls.Add(Me.llSiteWeb)
        Me.Controls.Add(Me.llNews)
        Me.Controls.Add(Me.lblVersionDispo)
        Me.Controls.Add(Me.lblVersionCourante)
        Me.Controls.Add(Me.lblTelechargement)
        Me.Controls.Add(Me.btAnnuler)
        Me.Controls.Add(Me.btTelecharger)
        Me.Controls.Add(Me.btInstaller)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Optimum Classic"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btInstaller As System.Windows.Forms.Button
    Friend WithEvents btAnnuler As System.Windows.Forms.Button
    Friend WithEvents lblTelechargement As System.Windows.Forms.Label
    Friend WithEvents lblVersionCourante As System.Windows.Forms.Label
    Friend WithEvents lblVersionDispo As System.Windows.Forms.Label
    Friend WithEvents btTelecharger As System.Windows.Forms.Button
    Friend WithEvents llNews As System.Windows.Forms.LinkLabel
    Friend WithEvents llSiteWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents Progressbar1 As TelvoRix.LORRONIX_Progressbar

End Class
