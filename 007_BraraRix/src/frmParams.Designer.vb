<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParams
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParams))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.btEditeXML = New System.Windows.Forms.Button()
        Me.btGenereParamsFile = New System.Windows.Forms.Button()
        Me.chkInfoBulles = New System.Windows.Forms.CheckBox()
        Me.LORRONIX_Schema = New System.Windows.Forms.Button()
        Me.btLORRONIX_Exchange = New System.Windows.Forms.Button()
        Me.txtLORRONIX_Schema = New System.Windows.Forms.TextBox()
        Me.txtLORRONIX_Exchange = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpLogon = New System.Windows.Forms.TabPage()
        Me.btFeuilleStyleCSS = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFeuilleStyleCSS = New System.Windows.Forms.TextBox()
        Me.btChercheRepLogon = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLogonDirectory = New System.Windows.Forms.TextBox()
        Me.txtLogonURI = New System.Windows.Forms.TextBox()
        Me.txtLogonFileResponse = New System.Windows.Forms.TextBox()
        Me.txtLogonFileRequest = New System.Windows.Forms.TextBox()
        Me.tpICom = New System.Windows.Forms.TabPage()
        Me.tpACEP = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btChercheSmartCenter = New System.Windows.Forms.Button()
        Me.btChercheRepACEP = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSmartCenter = New System.Windows.Forms.TextBox()
        Me.txtAcepDirectory = New System.Windows.Forms.TextBox()
        Me.txtAcepPMS2OMA = New System.Windows.Forms.TextBox()
        Me.txtAcepOMA2PMS = New System.Windows.Forms.TextBox()
        Me.tpObnovik = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtSecurityKey = New System.Windows.Forms.TextBox()
        Me.txtObnovikFileResponse = New System.Windows.Forms.TextBox()
        Me.txtObnovikFileRequest = New System.Windows.Forms.TextBox()
        Me.btChercheRepObnovik = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtObnovikDirectory = New System.Windows.Forms.TextBox()
        Me.txtObnovikAppelWeb = New System.Windows.Forms.TextBox()
        Me.txtObnovikURL = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tpSpecial = New System.Windows.Forms.TabPage()
        Me.txtValeurNode = New System.Windows.Forms.TextBox()
        Me.lblValeur = New System.Windows.Forms.Label()
        Me.tvParams = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpLogon.SuspendLayout()
        Me.tpACEP.SuspendLayout()
        Me.tpObnovik.SuspendLayout()
        Me.tpSpecial.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 263)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(556, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpGeneral)
        Me.TabControl1.Controls.Add(Me.tpLogon)
        Me.TabControl1.Controls.Add(Me.tpICom)
        Me.TabControl1.Controls.Add(Me.tpACEP)
        Me.TabControl1.Controls.Add(Me.tpObnovik)
        Me.TabControl1.Controls.Add(Me.tpSpecial)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(556, 263)
        Me.TabControl1.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.btEditeXML)
        Me.tpGeneral.Controls.Add(Me.btGenereParamsFile)
        Me.tpGeneral.Controls.Add(Me.chkInfoBulles)
        Me.tpGeneral.Controls.Add(Me.LORRONIX_Schema)
        Me.tpGeneral.Controls.Add(Me.btLORRONIX_Exchange)
        Me.tpGeneral.Controls.Add(Me.txtLORRONIX_Schema)
        Me.tpGeneral.Controls.Add(Me.txtLORRONIX_Exchange)
        Me.tpGeneral.Controls.Add(Me.Label2)
        Me.tpGeneral.Controls.Add(Me.Label1)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(548, 237)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "Général"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'btEditeXML
        '
        Me.btEditeXML.Location = New System.Drawing.Point(11, 160)
        Me.btEditeXML.Name = "btEditeXML"
        Me.btEditeXML.Size = New System.Drawing.Size(520, 23)
        Me.btEditeXML.TabIndex = 8
        Me.btEditeXML.Text = "Editer le fichier des paramètres"
        Me.btEditeXML.UseVisualStyleBackColor = True
        '
        'btGenereParamsFile
        '
        Me.btGenereParamsFile.Location = New System.Drawing.Point(11, 134)
        Me.btGenereParamsFile.Name = "btGenereParamsFile"
        Me.btGenereParamsFile.Size = New System.Drawing.Size(520, 24)
        Me.btGenereParamsFile.TabIndex = 7
        Me.btGenereParamsFile.Text = "Générer le fichier params par défaut"
        Me.btGenereParamsFile.UseVisualStyleBackColor = True
        '
        'chkInfoBulles
        '
        Me.chkInfoBulles.AutoSize = True
        Me.chkInfoBulles.ForeColor = System.Drawing.Color.DimGray
        Me.chkInfoBulles.Location = New System.Drawing.Point(11, 111)
        Me.chkInfoBulles.Name = "chkInfoBulles"
        Me.chkInfoBulles.Size = New System.Drawing.Size(128, 17)
        Me.chkInfoBulles.TabIndex = 6
        Me.chkInfoBulles.Text = "Afficher les infobulles"
        Me.chkInfoBulles.UseVisualStyleBackColor = True
        '
        'LORRONIX_Schema
        '
        Me.LORRONIX_Schema.Location = New System.Drawing.Point(513, 73)
        Me.LORRONIX_Schema.Name = "LORRONIX_Schema"
        Me.LORRONIX_Schema.Size = New System.Drawing.Size(27, 21)
        Me.LORRONIX_Schema.TabIndex = 5
        Me.LORRONIX_Schema.Text = "..."
        Me.LORRONIX_Schema.UseVisualStyleBackColor = True
        '
        'btLORRONIX_Exchange
        '
        Me.btLORRONIX_Exchange.Location = New System.Drawing.Point(513, 28)
        Me.btLORRONIX_Exchange.Name = "btLORRONIX_Exchange"
        Me.btLORRONIX_Exchange.Size = New System.Drawing.Size(27, 21)
        Me.btLORRONIX_Exchange.TabIndex = 2
        Me.btLORRONIX_Exchange.Text = "..."
        Me.btLORRONIX_Exchange.UseVisualStyleBackColor = True
        '
        'txtLORRONIX_Schema
        '
        Me.txtLORRONIX_Schema.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtLORRONIX_Schema.Location = New System.Drawing.Point(11, 73)
        Me.txtLORRONIX_Schema.Name = "txtLORRONIX_Schema"
        Me.txtLORRONIX_Schema.Size = New System.Drawing.Size(496, 21)
        Me.txtLORRONIX_Schema.TabIndex = 4
        '
        'txtLORRONIX_Exchange
        '
        Me.txtLORRONIX_Exchange.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtLORRONIX_Exchange.Location = New System.Drawing.Point(11, 28)
        Me.txtLORRONIX_Exchange.Name = "txtLORRONIX_Exchange"
        Me.txtLORRONIX_Exchange.Size = New System.Drawing.Size(496, 21)
        Me.txtLORRONIX_Exchange.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(8, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(373, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Emplacement du fichier Schéma (.xsd) pour la validation du fichier d'échange"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Emplacement du fichier d'échange"
        '
        'tpLogon
        '
        Me.tpLogon.Controls.Add(Me.btFeuilleStyleCSS)
        Me.tpLogon.Controls.Add(Me.Label9)
        Me.tpLogon.Controls.Add(Me.txtFeuilleStyleCSS)
        Me.tpLogon.Controls.Add(Me.btChercheRepLogon)
        Me.tpLogon.Controls.Add(Me.Label8)
        Me.tpLogon.Controls.Add(Me.Label6)
        Me.tpLogon.Controls.Add(Me.Label7)
        Me.tpLogon.Controls.Add(Me.Label5)
        Me.tpLogon.Controls.Add(Me.Label4)
        Me.tpLogon.Controls.Add(Me.Label3)
        Me.tpLogon.Controls.Add(Me.txtLogonDirectory)
        Me.tpLogon.Controls.Add(Me.txtLogonURI)
        Me.tpLogon.Controls.Add(Me.txtLogonFileResponse)
        Me.tpLogon.Controls.Add(Me.txtLogonFileRequest)
        Me.tpLogon.Location = New System.Drawing.Point(4, 22)
        Me.tpLogon.Name = "tpLogon"
        Me.tpLogon.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLogon.Size = New System.Drawing.Size(548, 237)
        Me.tpLogon.TabIndex = 1
        Me.tpLogon.Text = "Logon"
        Me.tpLogon.UseVisualStyleBackColor = True
        '
        'btFeuilleStyleCSS
        '
        Me.btFeuilleStyleCSS.Location = New System.Drawing.Point(513, 52)
        Me.btFeuilleStyleCSS.Name = "btFeuilleStyleCSS"
        Me.btFeuilleStyleCSS.Size = New System.Drawing.Size(27, 21)
        Me.btFeuilleStyleCSS.TabIndex = 6
        Me.btFeuilleStyleCSS.Text = "..."
        Me.btFeuilleStyleCSS.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(8, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Feuille de style CSS"
        '
        'txtFeuilleStyleCSS
        '
        Me.txtFeuilleStyleCSS.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtFeuilleStyleCSS.Location = New System.Drawing.Point(133, 52)
        Me.txtFeuilleStyleCSS.Name = "txtFeuilleStyleCSS"
        Me.txtFeuilleStyleCSS.Size = New System.Drawing.Size(374, 21)
        Me.txtFeuilleStyleCSS.TabIndex = 5
        '
        'btChercheRepLogon
        '
        Me.btChercheRepLogon.Location = New System.Drawing.Point(513, 24)
        Me.btChercheRepLogon.Name = "btChercheRepLogon"
        Me.btChercheRepLogon.Size = New System.Drawing.Size(27, 21)
        Me.btChercheRepLogon.TabIndex = 3
        Me.btChercheRepLogon.Text = "..."
        Me.btChercheRepLogon.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.DarkOrchid
        Me.Label8.Location = New System.Drawing.Point(8, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "DIVERS"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Location = New System.Drawing.Point(8, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Répertoire Logon"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.DarkOrchid
        Me.Label7.Location = New System.Drawing.Point(8, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "WEBSERVICE"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(8, 183)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "URI Logon"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(8, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Nom du fichier réponse"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(8, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Nom du fichier d'appel"
        '
        'txtLogonDirectory
        '
        Me.txtLogonDirectory.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtLogonDirectory.Location = New System.Drawing.Point(133, 25)
        Me.txtLogonDirectory.Name = "txtLogonDirectory"
        Me.txtLogonDirectory.Size = New System.Drawing.Size(374, 21)
        Me.txtLogonDirectory.TabIndex = 2
        '
        'txtLogonURI
        '
        Me.txtLogonURI.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtLogonURI.Location = New System.Drawing.Point(133, 180)
        Me.txtLogonURI.Name = "txtLogonURI"
        Me.txtLogonURI.Size = New System.Drawing.Size(374, 21)
        Me.txtLogonURI.TabIndex = 13
        '
        'txtLogonFileResponse
        '
        Me.txtLogonFileResponse.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtLogonFileResponse.Location = New System.Drawing.Point(133, 106)
        Me.txtLogonFileResponse.Name = "txtLogonFileResponse"
        Me.txtLogonFileResponse.Size = New System.Drawing.Size(374, 21)
        Me.txtLogonFileResponse.TabIndex = 10
        '
        'txtLogonFileRequest
        '
        Me.txtLogonFileRequest.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtLogonFileRequest.Location = New System.Drawing.Point(133, 79)
        Me.txtLogonFileRequest.Name = "txtLogonFileRequest"
        Me.txtLogonFileRequest.Size = New System.Drawing.Size(374, 21)
        Me.txtLogonFileRequest.TabIndex = 8
        '
        'tpICom
        '
        Me.tpICom.Location = New System.Drawing.Point(4, 22)
        Me.tpICom.Name = "tpICom"
        Me.tpICom.Size = New System.Drawing.Size(548, 237)
        Me.tpICom.TabIndex = 2
        Me.tpICom.Text = "iCom"
        Me.tpICom.UseVisualStyleBackColor = True
        '
        'tpACEP
        '
        Me.tpACEP.Controls.Add(Me.Label14)
        Me.tpACEP.Controls.Add(Me.Label10)
        Me.tpACEP.Controls.Add(Me.btChercheSmartCenter)
        Me.tpACEP.Controls.Add(Me.btChercheRepACEP)
        Me.tpACEP.Controls.Add(Me.Label11)
        Me.tpACEP.Controls.Add(Me.Label21)
        Me.tpACEP.Controls.Add(Me.Label12)
        Me.tpACEP.Controls.Add(Me.Label13)
        Me.tpACEP.Controls.Add(Me.txtSmartCenter)
        Me.tpACEP.Controls.Add(Me.txtAcepDirectory)
        Me.tpACEP.Controls.Add(Me.txtAcepPMS2OMA)
        Me.tpACEP.Controls.Add(Me.txtAcepOMA2PMS)
        Me.tpACEP.Location = New System.Drawing.Point(4, 22)
        Me.tpACEP.Name = "tpACEP"
        Me.tpACEP.Size = New System.Drawing.Size(548, 237)
        Me.tpACEP.TabIndex = 3
        Me.tpACEP.Text = "ACEP"
        Me.tpACEP.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.DarkOrchid
        Me.Label14.Location = New System.Drawing.Point(8, 89)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "FICHIERS"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.DarkOrchid
        Me.Label10.Location = New System.Drawing.Point(8, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "DOSSIER"
        '
        'btChercheSmartCenter
        '
        Me.btChercheSmartCenter.Location = New System.Drawing.Point(513, 123)
        Me.btChercheSmartCenter.Name = "btChercheSmartCenter"
        Me.btChercheSmartCenter.Size = New System.Drawing.Size(27, 21)
        Me.btChercheSmartCenter.TabIndex = 7
        Me.btChercheSmartCenter.Text = "..."
        Me.btChercheSmartCenter.UseVisualStyleBackColor = True
        '
        'btChercheRepACEP
        '
        Me.btChercheRepACEP.Location = New System.Drawing.Point(513, 47)
        Me.btChercheRepACEP.Name = "btChercheRepACEP"
        Me.btChercheRepACEP.Size = New System.Drawing.Size(27, 21)
        Me.btChercheRepACEP.TabIndex = 3
        Me.btChercheRepACEP.Text = "..."
        Me.btChercheRepACEP.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.DimGray
        Me.Label11.Location = New System.Drawing.Point(8, 31)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Répertoire d'échange ACEP"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.DimGray
        Me.Label21.Location = New System.Drawing.Point(8, 107)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(220, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "SmartCenter (Emplacement du logiciel ACEP)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.DimGray
        Me.Label12.Location = New System.Drawing.Point(8, 180)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(152, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Fichier d'échange PMS to OMA"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.DimGray
        Me.Label13.Location = New System.Drawing.Point(8, 153)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(152, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Fichier d'échange OMA to PMS"
        '
        'txtSmartCenter
        '
        Me.txtSmartCenter.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtSmartCenter.Location = New System.Drawing.Point(11, 123)
        Me.txtSmartCenter.Name = "txtSmartCenter"
        Me.txtSmartCenter.Size = New System.Drawing.Size(496, 21)
        Me.txtSmartCenter.TabIndex = 6
        '
        'txtAcepDirectory
        '
        Me.txtAcepDirectory.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtAcepDirectory.Location = New System.Drawing.Point(11, 47)
        Me.txtAcepDirectory.Name = "txtAcepDirectory"
        Me.txtAcepDirectory.Size = New System.Drawing.Size(496, 21)
        Me.txtAcepDirectory.TabIndex = 2
        '
        'txtAcepPMS2OMA
        '
        Me.txtAcepPMS2OMA.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtAcepPMS2OMA.Location = New System.Drawing.Point(166, 177)
        Me.txtAcepPMS2OMA.Name = "txtAcepPMS2OMA"
        Me.txtAcepPMS2OMA.Size = New System.Drawing.Size(374, 21)
        Me.txtAcepPMS2OMA.TabIndex = 11
        '
        'txtAcepOMA2PMS
        '
        Me.txtAcepOMA2PMS.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtAcepOMA2PMS.Location = New System.Drawing.Point(166, 150)
        Me.txtAcepOMA2PMS.Name = "txtAcepOMA2PMS"
        Me.txtAcepOMA2PMS.Size = New System.Drawing.Size(374, 21)
        Me.txtAcepOMA2PMS.TabIndex = 9
        '
        'tpObnovik
        '
        Me.tpObnovik.Controls.Add(Me.Label19)
        Me.tpObnovik.Controls.Add(Me.Label17)
        Me.tpObnovik.Controls.Add(Me.Label18)
        Me.tpObnovik.Controls.Add(Me.txtSecurityKey)
        Me.tpObnovik.Controls.Add(Me.txtObnovikFileResponse)
        Me.tpObnovik.Controls.Add(Me.txtObnovikFileRequest)
        Me.tpObnovik.Controls.Add(Me.btChercheRepObnovik)
        Me.tpObnovik.Controls.Add(Me.Label16)
        Me.tpObnovik.Controls.Add(Me.txtObnovikDirectory)
        Me.tpObnovik.Controls.Add(Me.txtObnovikAppelWeb)
        Me.tpObnovik.Controls.Add(Me.txtObnovikURL)
        Me.tpObnovik.Controls.Add(Me.Label20)
        Me.tpObnovik.Controls.Add(Me.Label15)
        Me.tpObnovik.Location = New System.Drawing.Point(4, 22)
        Me.tpObnovik.Name = "tpObnovik"
        Me.tpObnovik.Size = New System.Drawing.Size(548, 237)
        Me.tpObnovik.TabIndex = 4
        Me.tpObnovik.Text = "Obnovik"
        Me.tpObnovik.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.DimGray
        Me.Label19.Location = New System.Drawing.Point(8, 119)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(78, 13)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "Clé de sécurité"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.DimGray
        Me.Label17.Location = New System.Drawing.Point(8, 92)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(117, 13)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Nom du fichier réponse"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.DimGray
        Me.Label18.Location = New System.Drawing.Point(8, 65)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(112, 13)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Nom du fichier d'appel"
        '
        'txtSecurityKey
        '
        Me.txtSecurityKey.Enabled = False
        Me.txtSecurityKey.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtSecurityKey.Location = New System.Drawing.Point(133, 116)
        Me.txtSecurityKey.Name = "txtSecurityKey"
        Me.txtSecurityKey.Size = New System.Drawing.Size(374, 21)
        Me.txtSecurityKey.TabIndex = 14
        '
        'txtObnovikFileResponse
        '
        Me.txtObnovikFileResponse.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtObnovikFileResponse.Location = New System.Drawing.Point(133, 89)
        Me.txtObnovikFileResponse.Name = "txtObnovikFileResponse"
        Me.txtObnovikFileResponse.Size = New System.Drawing.Size(374, 21)
        Me.txtObnovikFileResponse.TabIndex = 14
        '
        'txtObnovikFileRequest
        '
        Me.txtObnovikFileRequest.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtObnovikFileRequest.Location = New System.Drawing.Point(133, 62)
        Me.txtObnovikFileRequest.Name = "txtObnovikFileRequest"
        Me.txtObnovikFileRequest.Size = New System.Drawing.Size(374, 21)
        Me.txtObnovikFileRequest.TabIndex = 12
        '
        'btChercheRepObnovik
        '
        Me.btChercheRepObnovik.Location = New System.Drawing.Point(513, 35)
        Me.btChercheRepObnovik.Name = "btChercheRepObnovik"
        Me.btChercheRepObnovik.Size = New System.Drawing.Size(27, 21)
        Me.btChercheRepObnovik.TabIndex = 6
        Me.btChercheRepObnovik.Text = "..."
        Me.btChercheRepObnovik.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.DimGray
        Me.Label16.Location = New System.Drawing.Point(8, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(86, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Répertoire Obnovik"
        '
        'txtObnovikDirectory
        '
        Me.txtObnovikDirectory.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtObnovikDirectory.Location = New System.Drawing.Point(11, 35)
        Me.txtObnovikDirectory.Name = "txtObnovikDirectory"
        Me.txtObnovikDirectory.Size = New System.Drawing.Size(496, 21)
        Me.txtObnovikDirectory.TabIndex = 5
        '
        'txtObnovikAppelWeb
        '
        Me.txtObnovikAppelWeb.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtObnovikAppelWeb.Location = New System.Drawing.Point(11, 210)
        Me.txtObnovikAppelWeb.Name = "txtObnovikAppelWeb"
        Me.txtObnovikAppelWeb.Size = New System.Drawing.Size(529, 21)
        Me.txtObnovikAppelWeb.TabIndex = 3
        '
        'txtObnovikURL
        '
        Me.txtObnovikURL.ForeColor = System.Drawing.Color.DarkOrchid
        Me.txtObnovikURL.Location = New System.Drawing.Point(11, 170)
        Me.txtObnovikURL.Name = "txtObnovikURL"
        Me.txtObnovikURL.Size = New System.Drawing.Size(529, 21)
        Me.txtObnovikURL.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.DimGray
        Me.Label20.Location = New System.Drawing.Point(8, 194)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(207, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "URL pour affichage de la commande client"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.DimGray
        Me.Label15.Location = New System.Drawing.Point(8, 154)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(153, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "URL pour appel du webService"
        '
        'tpSpecial
        '
        Me.tpSpecial.Controls.Add(Me.txtValeurNode)
        Me.tpSpecial.Controls.Add(Me.lblValeur)
        Me.tpSpecial.Controls.Add(Me.tvParams)
        Me.tpSpecial.Location = New System.Drawing.Point(4, 22)
        Me.tpSpecial.Name = "tpSpecial"
        Me.tpSpecial.Size = New System.Drawing.Size(548, 237)
        Me.tpSpecial.TabIndex = 5
        Me.tpSpecial.Text = "Spécial"
        Me.tpSpecial.UseVisualStyleBackColor = True
        '
        'txtValeurNode
        '
        Me.txtValeurNode.Location = New System.Drawing.Point(236, 30)
        Me.txtValeurNode.Name = "txtValeurNode"
        Me.txtValeurNode.Size = New System.Drawing.Size(309, 21)
        Me.txtValeurNode.TabIndex = 2
        '
        'lblValeur
        '
        Me.lblValeur.AutoSize = True
        Me.lblValeur.Location = New System.Drawing.Point(236, 14)
        Me.lblValeur.Name = "lblValeur"
        Me.lblValeur.Size = New System.Drawing.Size(37, 13)
        Me.lblValeur.TabIndex = 1
        Me.lblValeur.Text = "Valeur"
        '
        'tvParams
        '
        Me.tvParams.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvParams.HideSelection = False
        Me.tvParams.ImageIndex = 0
        Me.tvParams.ImageList = Me.ImageList1
        Me.tvParams.Location = New System.Drawing.Point(0, 0)
        Me.tvParams.Name = "tvParams"
        Me.tvParams.SelectedImageIndex = 0
        Me.tvParams.ShowLines = False
        Me.tvParams.ShowRootLines = False
        Me.tvParams.Size = New System.Drawing.Size(230, 237)
        Me.tvParams.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "nothing.png")
        Me.ImageList1.Images.SetKeyName(1, "zenlelio_16.png")
        Me.ImageList1.Images.SetKeyName(2, "obnovik_16.png")
        Me.ImageList1.Images.SetKeyName(3, "acep_16.png")
        Me.ImageList1.Images.SetKeyName(4, "lorronix_16.png")
        '
        'frmParams
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(556, 285)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmParams"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Gestion des paramètres"
        Me.TabControl1.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpLogon.ResumeLayout(False)
        Me.tpLogon.PerformLayout()
        Me.tpACEP.ResumeLayout(False)
        Me.tpACEP.PerformLayout()
        Me.tpObnovik.ResumeLayout(False)
        Me.tpObnovik.PerformLayout()
        Me.tpSpecial.ResumeLayout(False)
        Me.tpSpecial.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpLogon As System.Windows.Forms.TabPage
    Friend WithEvents btLORRONIX_Exchange As System.Windows.Forms.Button
    Friend WithEvents txtLORRONIX_Exchange As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LORRONIX_Schema As System.Windows.Forms.Button
    Friend WithEvents txtLORRONIX_Schema As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLogonFileResponse As System.Windows.Forms.TextBox
    Friend WithEvents txtLogonFileRequest As System.Windows.Forms.TextBox
    Friend WithEvents tpICom As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLogonURI As System.Windows.Forms.TextBox
    Friend WithEvents chkInfoBulles As System.Windows.Forms.CheckBox
    Friend WithEvents btChercheRepLogon As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLogonDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btFeuilleStyleCSS As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFeuilleStyleCSS As System.Windows.Forms.TextBox
    Friend WithEvents tpACEP As System.Windows.Forms.TabPage
    Friend WithEvents btChercheRepACEP As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtAcepDirectory As System.Windows.Forms.TextBox
    Friend WithEvents txtAcepPMS2OMA As System.Windows.Forms.TextBox
    Friend WithEvents txtAcepOMA2PMS As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btGenereParamsFile As System.Windows.Forms.Button
    Friend WithEvents tpObnovik As System.Windows.Forms.TabPage
    Friend WithEvents txtObnovikURL As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btChercheRepObnovik As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtObnovikDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtObnovikFileResponse As System.Windows.Forms.TextBox
    Friend WithEvents txtObnovikFileRequest As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtSecurityKey As System.Windows.Forms.TextBox
    Friend WithEvents btEditeXML As System.Windows.Forms.Button
    Friend WithEvents tpSpecial As System.Windows.Forms.TabPage
    Friend WithEvents tvParams As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtValeurNode As System.Windows.Forms.TextBox
    Friend WithEvents lblValeur As System.Windows.Forms.Label
    Friend WithEvents txtObnovikAppelWeb As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btChercheSmartCenter As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtSmartCenter As System.Windows.Forms.TextBox
End Class
