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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tss = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panelTV = New System.Windows.Forms.Panel()
        Me.WB = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tslPage = New System.Windows.Forms.ToolStripTextBox()
        Me.tslInterface = New System.Windows.Forms.ToolStripLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpDivers = New System.Windows.Forms.TabPage()
        Me.btLancementAuto = New System.Windows.Forms.Button()
        Me.tpLogon = New System.Windows.Forms.TabPage()
        Me.btFichierReponse = New System.Windows.Forms.Button()
        Me.btParamsLogon = New System.Windows.Forms.Button()
        Me.btFichierAppel = New System.Windows.Forms.Button()
        Me.tpIcom = New System.Windows.Forms.TabPage()
        Me.tpACEP = New System.Windows.Forms.TabPage()
        Me.btAcepShowLastFile = New System.Windows.Forms.Button()
        Me.btAcepCreerExFile = New System.Windows.Forms.Button()
        Me.tpObnovik = New System.Windows.Forms.TabPage()
        Me.tvObnovik = New System.Windows.Forms.TreeView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsbFichierEchange = New System.Windows.Forms.ToolStripButton()
        Me.tsbFichierRetour = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbParams = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.panelTV.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpDivers.SuspendLayout()
        Me.tpLogon.SuspendLayout()
        Me.tpACEP.SuspendLayout()
        Me.tpObnovik.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tss})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 539)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1027, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tss
        '
        Me.tss.Name = "tss"
        Me.tss.Size = New System.Drawing.Size(16, 17)
        Me.tss.Text = "..."
        '
        'panelTV
        '
        Me.panelTV.Controls.Add(Me.WB)
        Me.panelTV.Controls.Add(Me.ToolStrip1)
        Me.panelTV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTV.Location = New System.Drawing.Point(250, 0)
        Me.panelTV.Name = "panelTV"
        Me.panelTV.Size = New System.Drawing.Size(777, 539)
        Me.panelTV.TabIndex = 7
        '
        'WB
        '
        Me.WB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WB.Location = New System.Drawing.Point(0, 25)
        Me.WB.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB.Name = "WB"
        Me.WB.Size = New System.Drawing.Size(777, 514)
        Me.WB.TabIndex = 8
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslPage, Me.tslInterface})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(777, 25)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tslPage
        '
        Me.tslPage.Name = "tslPage"
        Me.tslPage.Size = New System.Drawing.Size(350, 25)
        Me.tslPage.Text = "Chargement du document ..."
        '
        'tslInterface
        '
        Me.tslInterface.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslInterface.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslInterface.ForeColor = System.Drawing.Color.MediumSlateBlue
        Me.tslInterface.Name = "tslInterface"
        Me.tslInterface.Size = New System.Drawing.Size(21, 22)
        Me.tslInterface.Text = "..."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.ToolStrip2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(250, 539)
        Me.Panel1.TabIndex = 8
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpDivers)
        Me.TabControl1.Controls.Add(Me.tpLogon)
        Me.TabControl1.Controls.Add(Me.tpIcom)
        Me.TabControl1.Controls.Add(Me.tpACEP)
        Me.TabControl1.Controls.Add(Me.tpObnovik)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 39)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(250, 500)
        Me.TabControl1.TabIndex = 1
        '
        'tpDivers
        '
        Me.tpDivers.Controls.Add(Me.btLancementAuto)
        Me.tpDivers.Location = New System.Drawing.Point(4, 22)
        Me.tpDivers.Name = "tpDivers"
        Me.tpDivers.Size = New System.Drawing.Size(242, 474)
        Me.tpDivers.TabIndex = 3
        Me.tpDivers.Text = "Divers"
        Me.tpDivers.UseVisualStyleBackColor = True
        '
        'btLancementAuto
        '
        Me.btLancementAuto.Dock = System.Windows.Forms.DockStyle.Top
        Me.btLancementAuto.Image = CType(resources.GetObject("btLancementAuto.Image"), System.Drawing.Image)
        Me.btLancementAuto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btLancementAuto.Location = New System.Drawing.Point(0, 0)
        Me.btLancementAuto.Margin = New System.Windows.Forms.Padding(0)
        Me.btLancementAuto.Name = "btLancementAuto"
        Me.btLancementAuto.Size = New System.Drawing.Size(242, 30)
        Me.btLancementAuto.TabIndex = 0
        Me.btLancementAuto.Text = "      Lancement automatique"
        Me.btLancementAuto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btLancementAuto.UseVisualStyleBackColor = True
        '
        'tpLogon
        '
        Me.tpLogon.Controls.Add(Me.btFichierReponse)
        Me.tpLogon.Controls.Add(Me.btParamsLogon)
        Me.tpLogon.Controls.Add(Me.btFichierAppel)
        Me.tpLogon.Location = New System.Drawing.Point(4, 22)
        Me.tpLogon.Name = "tpLogon"
        Me.tpLogon.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLogon.Size = New System.Drawing.Size(242, 474)
        Me.tpLogon.TabIndex = 0
        Me.tpLogon.Text = "Logon"
        Me.tpLogon.UseVisualStyleBackColor = True
        '
        'btFichierReponse
        '
        Me.btFichierReponse.Dock = System.Windows.Forms.DockStyle.Top
        Me.btFichierReponse.Image = CType(resources.GetObject("btFichierReponse.Image"), System.Drawing.Image)
        Me.btFichierReponse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFichierReponse.Location = New System.Drawing.Point(3, 31)
        Me.btFichierReponse.Margin = New System.Windows.Forms.Padding(1)
        Me.btFichierReponse.Name = "btFichierReponse"
        Me.btFichierReponse.Size = New System.Drawing.Size(236, 28)
        Me.btFichierReponse.TabIndex = 1
        Me.btFichierReponse.Text = "      Voir fichier de réponse du WS"
        Me.btFichierReponse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFichierReponse.UseVisualStyleBackColor = True
        '
        'btParamsLogon
        '
        Me.btParamsLogon.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btParamsLogon.Image = CType(resources.GetObject("btParamsLogon.Image"), System.Drawing.Image)
        Me.btParamsLogon.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btParamsLogon.Location = New System.Drawing.Point(3, 440)
        Me.btParamsLogon.Margin = New System.Windows.Forms.Padding(1)
        Me.btParamsLogon.Name = "btParamsLogon"
        Me.btParamsLogon.Size = New System.Drawing.Size(236, 31)
        Me.btParamsLogon.TabIndex = 2
        Me.btParamsLogon.Text = "      Gestion des paramètres LOGON"
        Me.btParamsLogon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btParamsLogon.UseVisualStyleBackColor = True
        '
        'btFichierAppel
        '
        Me.btFichierAppel.Dock = System.Windows.Forms.DockStyle.Top
        Me.btFichierAppel.Image = CType(resources.GetObject("btFichierAppel.Image"), System.Drawing.Image)
        Me.btFichierAppel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFichierAppel.Location = New System.Drawing.Point(3, 3)
        Me.btFichierAppel.Margin = New System.Windows.Forms.Padding(1)
        Me.btFichierAppel.Name = "btFichierAppel"
        Me.btFichierAppel.Size = New System.Drawing.Size(236, 28)
        Me.btFichierAppel.TabIndex = 0
        Me.btFichierAppel.Text = "      Voir fichier d'appel du WS"
        Me.btFichierAppel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btFichierAppel.UseVisualStyleBackColor = True
        '
        'tpIcom
        '
        Me.tpIcom.Location = New System.Drawing.Point(4, 22)
        Me.tpIcom.Name = "tpIcom"
        Me.tpIcom.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIcom.Size = New System.Drawing.Size(242, 474)
        Me.tpIcom.TabIndex = 1
        Me.tpIcom.Text = "iCom"
        Me.tpIcom.UseVisualStyleBackColor = True
        '
        'tpACEP
        '
        Me.tpACEP.Controls.Add(Me.btAcepShowLastFile)
        Me.tpACEP.Controls.Add(Me.btAcepCreerExFile)
        Me.tpACEP.Location = New System.Drawing.Point(4, 22)
        Me.tpACEP.Name = "tpACEP"
        Me.tpACEP.Size = New System.Drawing.Size(242, 474)
        Me.tpACEP.TabIndex = 2
        Me.tpACEP.Text = "ACEP"
        Me.tpACEP.UseVisualStyleBackColor = True
        '
        'btAcepShowLastFile
        '
        Me.btAcepShowLastFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.btAcepShowLastFile.Image = CType(resources.GetObject("btAcepShowLastFile.Image"), System.Drawing.Image)
        Me.btAcepShowLastFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAcepShowLastFile.Location = New System.Drawing.Point(0, 28)
        Me.btAcepShowLastFile.Margin = New System.Windows.Forms.Padding(1)
        Me.btAcepShowLastFile.Name = "btAcepShowLastFile"
        Me.btAcepShowLastFile.Size = New System.Drawing.Size(242, 28)
        Me.btAcepShowLastFile.TabIndex = 1
        Me.btAcepShowLastFile.Text = "      Voir le dernier fichier généré"
        Me.btAcepShowLastFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAcepShowLastFile.UseVisualStyleBackColor = True
        '
        'btAcepCreerExFile
        '
        Me.btAcepCreerExFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.btAcepCreerExFile.Image = CType(resources.GetObject("btAcepCreerExFile.Image"), System.Drawing.Image)
        Me.btAcepCreerExFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAcepCreerExFile.Location = New System.Drawing.Point(0, 0)
        Me.btAcepCreerExFile.Margin = New System.Windows.Forms.Padding(1)
        Me.btAcepCreerExFile.Name = "btAcepCreerExFile"
        Me.btAcepCreerExFile.Size = New System.Drawing.Size(242, 28)
        Me.btAcepCreerExFile.TabIndex = 0
        Me.btAcepCreerExFile.Text = "      Générer le fichier d'échange"
        Me.btAcepCreerExFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAcepCreerExFile.UseVisualStyleBackColor = True
        '
        'tpObnovik
        '
        Me.tpObnovik.Controls.Add(Me.tvObnovik)
        Me.tpObnovik.Controls.Add(Me.Label1)
        Me.tpObnovik.Location = New System.Drawing.Point(4, 22)
        Me.tpObnovik.Name = "tpObnovik"
        Me.tpObnovik.Padding = New System.Windows.Forms.Padding(3)
        Me.tpObnovik.Size = New System.Drawing.Size(242, 474)
        Me.tpObnovik.TabIndex = 4
        Me.tpObnovik.Text = "Obnovik"
        Me.tpObnovik.UseVisualStyleBackColor = True
        '
        'tvObnovik
        '
        Me.tvObnovik.Dock = System.Windows.Forms.DockStyle.Top
        Me.tvObnovik.ForeColor = System.Drawing.Color.Purple
        Me.tvObnovik.Location = New System.Drawing.Point(3, 16)
        Me.tvObnovik.Name = "tvObnovik"
        Me.tvObnovik.ShowLines = False
        Me.tvObnovik.ShowNodeToolTips = True
        Me.tvObnovik.ShowPlusMinus = False
        Me.tvObnovik.ShowRootLines = False
        Me.tvObnovik.Size = New System.Drawing.Size(236, 168)
        Me.tvObnovik.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Liste des sessions en cours"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFichierEchange, Me.tsbFichierRetour, Me.ToolStripSeparator1, Me.tsbParams})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(250, 39)
        Me.ToolStrip2.Stretch = True
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'tsbFichierEchange
        '
        Me.tsbFichierEchange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFichierEchange.Image = Global.BraraRix.My.Resources.Resources.backward_32
        Me.tsbFichierEchange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFichierEchange.Name = "tsbFichierEchange"
        Me.tsbFichierEchange.Size = New System.Drawing.Size(36, 36)
        Me.tsbFichierEchange.Text = "Visualiser le fichier d'échange"
        '
        'tsbFichierRetour
        '
        Me.tsbFichierRetour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFichierRetour.Enabled = False
        Me.tsbFichierRetour.Image = Global.BraraRix.My.Resources.Resources.forward_32
        Me.tsbFichierRetour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFichierRetour.Name = "tsbFichierRetour"
        Me.tsbFichierRetour.Size = New System.Drawing.Size(36, 36)
        Me.tsbFichierRetour.Text = "Visualiser le fichier de retour"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tsbParams
        '
        Me.tsbParams.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbParams.Image = CType(resources.GetObject("tsbParams.Image"), System.Drawing.Image)
        Me.tsbParams.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParams.Name = "tsbParams"
        Me.tsbParams.Size = New System.Drawing.Size(36, 36)
        Me.tsbParams.Text = "Gestion des paramètres d'BraraRix"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.BackColor = System.Drawing.Color.Thistle
        Me.ToolTip1.ForeColor = System.Drawing.Color.Indigo
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 50
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1027, 561)
        Me.Controls.Add(Me.panelTV)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interfacage LORRONIX"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panelTV.ResumeLayout(False)
        Me.panelTV.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpDivers.ResumeLayout(False)
        Me.tpLogon.ResumeLayout(False)
        Me.tpACEP.ResumeLayout(False)
        Me.tpObnovik.ResumeLayout(False)
        Me.tpObnovik.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tss As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panelTV As System.Windows.Forms.Panel
    Friend WithEvents WB As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btFichierAppel As System.Windows.Forms.Button
    Friend WithEvents btFichierReponse As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpLogon As System.Windows.Forms.TabPage
    Friend WithEvents tpIcom As System.Windows.Forms.TabPage
    Friend WithEvents tpACEP As System.Windows.Forms.TabPage
    Friend WithEvents tslInterface As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btParamsLogon As System.Windows.Forms.Button
    Friend WithEvents tpDivers As System.Windows.Forms.TabPage
    Friend WithEvents btLancementAuto As System.Windows.Forms.Button
    Friend WithEvents tslPage As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbFichierEchange As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFichierRetour As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbParams As System.Windows.Forms.ToolStripButton
    Friend WithEvents btAcepShowLastFile As System.Windows.Forms.Button
    Friend WithEvents btAcepCreerExFile As System.Windows.Forms.Button
    Friend WithEvents tpObnovik As System.Windows.Forms.TabPage
    Friend WithEvents tvObnovik As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
