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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LFunction = New System.Windows.Forms.Label()
        Me.LVersion = New System.Windows.Forms.Label()
        Me.ZtSvDb = New System.Windows.Forms.TextBox()
        Me.ZtWrkDb = New System.Windows.Forms.TextBox()
        Me.ZtUrl = New System.Windows.Forms.TextBox()
        Me.ZtDescription = New System.Windows.Forms.TextBox()
        Me.ZtCode = New System.Windows.Forms.TextBox()
        Me.ZtLibelle = New System.Windows.Forms.TextBox()
        Me.Zt_Option1 = New System.Windows.Forms.TextBox()
        Me.ZtTmpDb = New System.Windows.Forms.TextBox()
        Me.ZT_IDSession = New System.Windows.Forms.TextBox()
        Me.Zt_Option2 = New System.Windows.Forms.TextBox()
        Me.Zt_IdentifiantFacturation = New System.Windows.Forms.TextBox()
        Me.Zt_NumSituation = New System.Windows.Forms.TextBox()
        Me.Zt_Option3 = New System.Windows.Forms.TextBox()
        Me.Zt_Option4 = New System.Windows.Forms.TextBox()
        Me.Zt_Option5 = New System.Windows.Forms.TextBox()
        Me.Zt_Option6 = New System.Windows.Forms.TextBox()
        Me.Zt_Option7 = New System.Windows.Forms.TextBox()
        Me.Zt_Option8 = New System.Windows.Forms.TextBox()
        Me.Zt_Option9 = New System.Windows.Forms.TextBox()
        Me.Zt_Option10 = New System.Windows.Forms.TextBox()
        Me.Zt_Option11 = New System.Windows.Forms.TextBox()
        Me.Zt_Option12 = New System.Windows.Forms.TextBox()
        Me.Zt_noFacturation = New System.Windows.Forms.TextBox()
        Me.Zt_noSituation = New System.Windows.Forms.TextBox()
        Me.zt_modeSecur = New System.Windows.Forms.TextBox()
        Me.ZT_Caisse_Def = New System.Windows.Forms.TextBox()
        Me.ZT_Caisse_AT1 = New System.Windows.Forms.TextBox()
        Me.ZT_Caisse_AT2 = New System.Windows.Forms.TextBox()
        Me.ZT_Caisse_NU1 = New System.Windows.Forms.TextBox()
        Me.ZT_Caisse_NU2 = New System.Windows.Forms.TextBox()
        Me.ZT_Caisse_AT_F = New System.Windows.Forms.TextBox()
        Me.ZT_Numero_AT_F = New System.Windows.Forms.TextBox()
        Me.ZT_Date_AT_F = New System.Windows.Forms.TextBox()
        Me.ZT_ACCDRCommun_AT_F = New System.Windows.Forms.TextBox()
        Me.ZT_SupportAT = New System.Windows.Forms.TextBox()
        Me.ZT_ATHorsCV = New System.Windows.Forms.TextBox()
        Me.ZT_XML = New System.Windows.Forms.TextBox()
        Me.ZT_FlagSession = New System.Windows.Forms.TextBox()
        Me.cb_newsession = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(26, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(189, 170)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'LFunction
        '
        Me.LFunction.AutoSize = True
        Me.LFunction.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LFunction.ForeColor = System.Drawing.Color.Crimson
        Me.LFunction.Location = New System.Drawing.Point(122, 237)
        Me.LFunction.Name = "LFunction"
        Me.LFunction.Size = New System.Drawing.Size(202, 18)
        Me.LFunction.TabIndex = 3
        Me.LFunction.Text = "Fonctionnalité exécutée"
        '
        'LVersion
        '
        Me.LVersion.AutoSize = True
        Me.LVersion.Location = New System.Drawing.Point(313, 24)
        Me.LVersion.Name = "LVersion"
        Me.LVersion.Size = New System.Drawing.Size(42, 13)
        Me.LVersion.TabIndex = 4
        Me.LVersion.Text = "Version"
        '
        'ZtSvDb
        '
        Me.ZtSvDb.Location = New System.Drawing.Point(289, 83)
        Me.ZtSvDb.Name = "ZtSvDb"
        Me.ZtSvDb.Size = New System.Drawing.Size(54, 20)
        Me.ZtSvDb.TabIndex = 14
        Me.ZtSvDb.Visible = False
        '
        'ZtWrkDb
        '
        Me.ZtWrkDb.Location = New System.Drawing.Point(229, 83)
        Me.ZtWrkDb.Name = "ZtWrkDb"
        Me.ZtWrkDb.Size = New System.Drawing.Size(54, 20)
        Me.ZtWrkDb.TabIndex = 13
        Me.ZtWrkDb.Visible = False
        '
        'ZtUrl
        '
        Me.ZtUrl.Location = New System.Drawing.Point(229, 112)
        Me.ZtUrl.Name = "ZtUrl"
        Me.ZtUrl.Size = New System.Drawing.Size(54, 20)
        Me.ZtUrl.TabIndex = 15
        Me.ZtUrl.Visible = False
        '
        'ZtDescription
        '
        Me.ZtDescription.Location = New System.Drawing.Point(358, 138)
        Me.ZtDescription.Name = "ZtDescription"
        Me.ZtDescription.Size = New System.Drawing.Size(54, 20)
        Me.ZtDescription.TabIndex = 18
        Me.ZtDescription.Visible = False
        '
        'ZtCode
        '
        Me.ZtCode.Location = New System.Drawing.Point(358, 112)
        Me.ZtCode.Name = "ZtCode"
        Me.ZtCode.Size = New System.Drawing.Size(54, 20)
        Me.ZtCode.TabIndex = 17
        Me.ZtCode.Visible = False
        '
        'ZtLibelle
        '
        Me.ZtLibelle.Location = New System.Drawing.Point(358, 83)
        Me.ZtLibelle.Name = "ZtLibelle"
        Me.ZtLibelle.Size = New System.Drawing.Size(54, 20)
        Me.ZtLibelle.TabIndex = 16
        Me.ZtLibelle.Visible = False
        '
        'Zt_Option1
        '
        Me.Zt_Option1.Location = New System.Drawing.Point(13, 258)
        Me.Zt_Option1.Name = "Zt_Option1"
        Me.Zt_Option1.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option1.TabIndex = 19
        Me.Zt_Option1.Visible = False
        '
        'ZtTmpDb
        '
        Me.ZtTmpDb.Location = New System.Drawing.Point(289, 112)
        Me.ZtTmpDb.Name = "ZtTmpDb"
        Me.ZtTmpDb.Size = New System.Drawing.Size(54, 20)
        Me.ZtTmpDb.TabIndex = 20
        Me.ZtTmpDb.Visible = False
        '
        'ZT_IDSession
        '
        Me.ZT_IDSession.Location = New System.Drawing.Point(229, 57)
        Me.ZT_IDSession.Name = "ZT_IDSession"
        Me.ZT_IDSession.Size = New System.Drawing.Size(54, 20)
        Me.ZT_IDSession.TabIndex = 21
        Me.ZT_IDSession.Visible = False
        '
        'Zt_Option2
        '
        Me.Zt_Option2.Location = New System.Drawing.Point(73, 258)
        Me.Zt_Option2.Name = "Zt_Option2"
        Me.Zt_Option2.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option2.TabIndex = 22
        Me.Zt_Option2.Visible = False
        '
        'Zt_IdentifiantFacturation
        '
        Me.Zt_IdentifiantFacturation.Location = New System.Drawing.Point(229, 138)
        Me.Zt_IdentifiantFacturation.Name = "Zt_IdentifiantFacturation"
        Me.Zt_IdentifiantFacturation.Size = New System.Drawing.Size(54, 20)
        Me.Zt_IdentifiantFacturation.TabIndex = 23
        Me.Zt_IdentifiantFacturation.Visible = False
        '
        'Zt_NumSituation
        '
        Me.Zt_NumSituation.Location = New System.Drawing.Point(289, 138)
        Me.Zt_NumSituation.Name = "Zt_NumSituation"
        Me.Zt_NumSituation.Size = New System.Drawing.Size(54, 20)
        Me.Zt_NumSituation.TabIndex = 24
        Me.Zt_NumSituation.Visible = False
        '
        'Zt_Option3
        '
        Me.Zt_Option3.Location = New System.Drawing.Point(136, 258)
        Me.Zt_Option3.Name = "Zt_Option3"
        Me.Zt_Option3.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option3.TabIndex = 25
        Me.Zt_Option3.Visible = False
        '
        'Zt_Option4
        '
        Me.Zt_Option4.Location = New System.Drawing.Point(196, 258)
        Me.Zt_Option4.Name = "Zt_Option4"
        Me.Zt_Option4.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option4.TabIndex = 26
        Me.Zt_Option4.Visible = False
        '
        'Zt_Option5
        '
        Me.Zt_Option5.Location = New System.Drawing.Point(256, 258)
        Me.Zt_Option5.Name = "Zt_Option5"
        Me.Zt_Option5.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option5.TabIndex = 27
        Me.Zt_Option5.Visible = False
        '
        'Zt_Option6
        '
        Me.Zt_Option6.Location = New System.Drawing.Point(316, 258)
        Me.Zt_Option6.Name = "Zt_Option6"
        Me.Zt_Option6.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option6.TabIndex = 28
        Me.Zt_Option6.Visible = False
        '
        'Zt_Option7
        '
        Me.Zt_Option7.Location = New System.Drawing.Point(376, 258)
        Me.Zt_Option7.Name = "Zt_Option7"
        Me.Zt_Option7.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option7.TabIndex = 29
        Me.Zt_Option7.Visible = False
        '
        'Zt_Option8
        '
        Me.Zt_Option8.Location = New System.Drawing.Point(16, 284)
        Me.Zt_Option8.Name = "Zt_Option8"
        Me.Zt_Option8.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option8.TabIndex = 30
        Me.Zt_Option8.Visible = False
        '
        'Zt_Option9
        '
        Me.Zt_Option9.Location = New System.Drawing.Point(76, 284)
        Me.Zt_Option9.Name = "Zt_Option9"
        Me.Zt_Option9.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option9.TabIndex = 31
        Me.Zt_Option9.Visible = False
        '
        'Zt_Option10
        '
        Me.Zt_Option10.Location = New System.Drawing.Point(136, 284)
        Me.Zt_Option10.Name = "Zt_Option10"
        Me.Zt_Option10.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option10.TabIndex = 32
        Me.Zt_Option10.Visible = False
        '
        'Zt_Option11
        '
        Me.Zt_Option11.Location = New System.Drawing.Point(196, 284)
        Me.Zt_Option11.Name = "Zt_Option11"
        Me.Zt_Option11.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option11.TabIndex = 33
        Me.Zt_Option11.Visible = False
        '
        'Zt_Option12
        '
        Me.Zt_Option12.Location = New System.Drawing.Point(256, 284)
        Me.Zt_Option12.Name = "Zt_Option12"
        Me.Zt_Option12.Size = New System.Drawing.Size(54, 20)
        Me.Zt_Option12.TabIndex = 34
        Me.Zt_Option12.Visible = False
        '
        'Zt_noFacturation
        '
        Me.Zt_noFacturation.Location = New System.Drawing.Point(289, 57)
        Me.Zt_noFacturation.Name = "Zt_noFacturation"
        Me.Zt_noFacturation.Size = New System.Drawing.Size(54, 20)
        Me.Zt_noFacturation.TabIndex = 35
        Me.Zt_noFacturation.Visible = False
        '
        'Zt_noSituation
        '
        Me.Zt_noSituation.Location = New System.Drawing.Point(358, 57)
        Me.Zt_noSituation.Name = "Zt_noSituation"
        Me.Zt_noSituation.Size = New System.Drawing.Size(54, 20)
        Me.Zt_noSituation.TabIndex = 36
        Me.Zt_noSituation.Visible = False
        '
        'zt_modeSecur
        '
        Me.zt_modeSecur.Location = New System.Drawing.Point(229, 164)
        Me.zt_modeSecur.Name = "zt_modeSecur"
        Me.zt_modeSecur.Size = New System.Drawing.Size(54, 20)
        Me.zt_modeSecur.TabIndex = 37
        Me.zt_modeSecur.Visible = False
        '
        'ZT_Caisse_Def
        '
        Me.ZT_Caisse_Def.Location = New System.Drawing.Point(26, 200)
        Me.ZT_Caisse_Def.Name = "ZT_Caisse_Def"
        Me.ZT_Caisse_Def.Size = New System.Drawing.Size(12, 20)
        Me.ZT_Caisse_Def.TabIndex = 38
        Me.ZT_Caisse_Def.Visible = False
        '
        'ZT_Caisse_AT1
        '
        Me.ZT_Caisse_AT1.Location = New System.Drawing.Point(44, 200)
        Me.ZT_Caisse_AT1.Name = "ZT_Caisse_AT1"
        Me.ZT_Caisse_AT1.Size = New System.Drawing.Size(11, 20)
        Me.ZT_Caisse_AT1.TabIndex = 39
        Me.ZT_Caisse_AT1.Visible = False
        '
        'ZT_Caisse_AT2
        '
        Me.ZT_Caisse_AT2.Location = New System.Drawing.Point(61, 200)
        Me.ZT_Caisse_AT2.Name = "ZT_Caisse_AT2"
        Me.ZT_Caisse_AT2.Size = New System.Drawing.Size(10, 20)
        Me.ZT_Caisse_AT2.TabIndex = 40
        Me.ZT_Caisse_AT2.Visible = False
        '
        'ZT_Caisse_NU1
        '
        Me.ZT_Caisse_NU1.Location = New System.Drawing.Point(77, 200)
        Me.ZT_Caisse_NU1.Name = "ZT_Caisse_NU1"
        Me.ZT_Caisse_NU1.Size = New System.Drawing.Size(10, 20)
        Me.ZT_Caisse_NU1.TabIndex = 41
        Me.ZT_Caisse_NU1.Visible = False
        '
        'ZT_Caisse_NU2
        '
        Me.ZT_Caisse_NU2.Location = New System.Drawing.Point(93, 200)
        Me.ZT_Caisse_NU2.Name = "ZT_Caisse_NU2"
        Me.ZT_Caisse_NU2.Size = New System.Drawing.Size(10, 20)
        Me.ZT_Caisse_NU2.TabIndex = 42
        Me.ZT_Caisse_NU2.Visible = False
        '
        'ZT_Caisse_AT_F
        '
        Me.ZT_Caisse_AT_F.Location = New System.Drawing.Point(125, 200)
        Me.ZT_Caisse_AT_F.Name = "ZT_Caisse_AT_F"
        Me.ZT_Caisse_AT_F.Size = New System.Drawing.Size(10, 20)
        Me.ZT_Caisse_AT_F.TabIndex = 43
        Me.ZT_Caisse_AT_F.Visible = False
        '
        'ZT_Numero_AT_F
        '
        Me.ZT_Numero_AT_F.Location = New System.Drawing.Point(141, 200)
        Me.ZT_Numero_AT_F.Name = "ZT_Numero_AT_F"
        Me.ZT_Numero_AT_F.Size = New System.Drawing.Size(10, 20)
        Me.ZT_Numero_AT_F.TabIndex = 44
        Me.ZT_Numero_AT_F.Visible = False
        '
        'ZT_Date_AT_F
        '
        Me.ZT_Date_AT_F.Location = New System.Drawing.Point(157, 200)
        Me.ZT_Date_AT_F.Name = "ZT_Date_AT_F"
        Me.ZT_Date_AT_F.Size = New System.Drawing.Size(10, 20)
        Me.ZT_Date_AT_F.TabIndex = 45
        Me.ZT_Date_AT_F.Visible = False
        '
        'ZT_ACCDRCommun_AT_F
        '
        Me.ZT_ACCDRCommun_AT_F.Location = New System.Drawing.Point(173, 200)
        Me.ZT_ACCDRCommun_AT_F.Name = "ZT_ACCDRCommun_AT_F"
        Me.ZT_ACCDRCommun_AT_F.Size = New System.Drawing.Size(10, 20)
        Me.ZT_ACCDRCommun_AT_F.TabIndex = 46
        Me.ZT_ACCDRCommun_AT_F.Visible = False
        '
        'ZT_SupportAT
        '
        Me.ZT_SupportAT.Location = New System.Drawing.Point(189, 200)
        Me.ZT_SupportAT.Name = "ZT_SupportAT"
        Me.ZT_SupportAT.Size = New System.Drawing.Size(10, 20)
        Me.ZT_SupportAT.TabIndex = 47
        Me.ZT_SupportAT.Visible = False
        '
        'ZT_ATHorsCV
        '
        Me.ZT_ATHorsCV.Location = New System.Drawing.Point(205, 200)
        Me.ZT_ATHorsCV.Name = "ZT_ATHorsCV"
        Me.ZT_ATHorsCV.Size = New System.Drawing.Size(10, 20)
        Me.ZT_ATHorsCV.TabIndex = 48
        Me.ZT_ATHorsCV.Visible = False
        '
        'ZT_XML
        '
        Me.ZT_XML.Location = New System.Drawing.Point(289, 164)
        Me.ZT_XML.Name = "ZT_XML"
        Me.ZT_XML.Size = New System.Drawing.Size(54, 20)
        Me.ZT_XML.TabIndex = 49
        Me.ZT_XML.Visible = False
        '
        'ZT_FlagSession
        '
        Me.ZT_FlagSession.Location = New System.Drawing.Point(358, 200)
        Me.ZT_FlagSession.Name = "ZT_FlagSession"
        Me.ZT_FlagSession.Size = New System.Drawing.Size(54, 20)
        Me.ZT_FlagSession.TabIndex = 50
        Me.ZT_FlagSession.Visible = False
        '
        'cb_newsession
        '
        Me.cb_newsession.AutoSize = True
        Me.cb_newsession.Location = New System.Drawing.Point(330, 226)
        Me.cb_newsession.Name = "cb_newsession"
        Me.cb_newsession.Size = New System.Drawing.Size(85, 17)
        Me.cb_newsession.TabIndex = 52
        Me.cb_newsession.Text = "NewSession"
        Me.cb_newsession.UseVisualStyleBackColor = True
        '
        'Accueil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 311)
        Me.Controls.Add(Me.cb_newsession)
        Me.Controls.Add(Me.ZT_FlagSession)
        Me.Controls.Add(Me.ZT_XML)
        Me.Controls.Add(Me.ZT_ATHorsCV)
        Me.Controls.Add(Me.ZT_SupportAT)
        Me.Controls.Add(Me.ZT_ACCDRCommun_AT_F)
        Me.Controls.Add(Me.ZT_Date_AT_F)
        Me.Controls.Add(Me.ZT_Numero_AT_F)
        Me.Controls.Add(Me.ZT_Caisse_AT_F)
        Me.Controls.Add(Me.ZT_Caisse_NU2)
        Me.Controls.Add(Me.ZT_Caisse_NU1)
        Me.Controls.Add(Me.ZT_Caisse_AT2)
        Me.Controls.Add(Me.ZT_Caisse_AT1)
        Me.Controls.Add(Me.ZT_Caisse_Def)
        Me.Controls.Add(Me.zt_modeSecur)
        Me.Controls.Add(Me.Zt_noSituation)
        Me.Controls.Add(Me.Zt_noFacturation)
        Me.Controls.Add(Me.Zt_Option12)
        Me.Controls.Add(Me.Zt_Option11)
        Me.Controls.Add(Me.Zt_Option10)
        Me.Controls.Add(Me.Zt_Option9)
        Me.Controls.Add(Me.Zt_Option8)
        Me.Controls.Add(Me.Zt_Option7)
        Me.Controls.Add(Me.Zt_Option6)
        Me.Controls.Add(Me.Zt_Option5)
        Me.Controls.Add(Me.Zt_Option4)
        Me.Controls.Add(Me.Zt_Option3)
        Me.Controls.Add(Me.Zt_NumSituation)
        Me.Controls.Add(Me.Zt_IdentifiantFacturation)
        Me.Controls.Add(Me.Zt_Option2)
        Me.Controls.Add(Me.ZT_IDSession)
        Me.Controls.Add(Me.ZtTmpDb)
        Me.Controls.Add(Me.Zt_Option1)
        Me.Controls.Add(Me.ZtDescription)
        Me.Controls.Add(Me.ZtCode)
        Me.Controls.Add(Me.ZtLibelle)
        Me.Controls.Add(Me.ZtUrl)
        Me.Controls.Add(Me.ZtSvDb)
        Me.Controls.Add(Me.ZtWrkDb)
        Me.Controls.Add(Me.LVersion)
        Me.Controls.Add(Me.LFunction)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Accueil"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LFunction As System.Windows.Forms.Label
    Friend WithEvents LVersion As System.Windows.Forms.Label
    Friend WithEvents ZtSvDb As System.Windows.Forms.TextBox
    Friend WithEvents ZtWrkDb As System.Windows.Forms.TextBox
    Friend WithEvents ZtUrl As System.Windows.Forms.TextBox
    Friend WithEvents ZtDescription As System.Windows.Forms.TextBox
    Friend WithEvents ZtCode As System.Windows.Forms.TextBox
    Friend WithEvents ZtLibelle As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option1 As System.Windows.Forms.TextBox
    Friend WithEvents ZtTmpDb As System.Windows.Forms.TextBox
    Friend WithEvents ZT_IDSession As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option2 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_IdentifiantFacturation As System.Windows.Forms.TextBox
    Friend WithEvents Zt_NumSituation As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option3 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option4 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option5 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option6 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option7 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option8 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option9 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option10 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option11 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_Option12 As System.Windows.Forms.TextBox
    Friend WithEvents Zt_noFacturation As System.Windows.Forms.TextBox
    Friend WithEvents Zt_noSituation As System.Windows.Forms.TextBox
    Friend WithEvents zt_modeSecur As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Caisse_Def As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Caisse_AT1 As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Caisse_AT2 As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Caisse_NU1 As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Caisse_NU2 As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Caisse_AT_F As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Numero_AT_F As System.Windows.Forms.TextBox
    Friend WithEvents ZT_Date_AT_F As System.Windows.Forms.TextBox
    Friend WithEvents ZT_ACCDRCommun_AT_F As System.Windows.Forms.TextBox
    Friend WithEvents ZT_SupportAT As System.Windows.Forms.TextBox
    Friend WithEvents ZT_ATHorsCV As System.Windows.Forms.TextBox
    Friend WithEvents ZT_XML As System.Windows.Forms.TextBox
    Friend WithEvents ZT_FlagSession As System.Windows.Forms.TextBox
    Friend WithEvents cb_newsession As System.Windows.Forms.CheckBox
End Class
