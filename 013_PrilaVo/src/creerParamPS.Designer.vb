<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class creerParamPS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(creerParamPS))
        Me.Tbc_Page = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Tb_NoSituation = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Tb_NoFacturation = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tb_NoEmetteur = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tb_TypeEmetteur = New System.Windows.Forms.TextBox()
        Me.Cb_Specialite = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Lb_ListSituations = New System.Windows.Forms.ListView()
        Me.no_Situation = New System.Windows.Forms.ColumnHeader()
        Me.Raison_Sociale = New System.Windows.Forms.ColumnHeader()
        Me.Identifiant_Facturation = New System.Windows.Forms.ColumnHeader()
        Me.Cle_Facturation = New System.Windows.Forms.ColumnHeader()
        Me.Autorise_FSE = New System.Windows.Forms.ColumnHeader()
        Me.Autorise_lot = New System.Windows.Forms.ColumnHeader()
        Me.ForeignKy = New System.Windows.Forms.ColumnHeader()
        Me.ID = New System.Windows.Forms.ColumnHeader()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Tb_PortPOP3 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_MotPassePOP3 = New System.Windows.Forms.TextBox()
        Me.Tb_IdentifiantPOP3 = New System.Windows.Forms.TextBox()
        Me.Tb_UrlPop3 = New System.Windows.Forms.TextBox()
        Me.Tb_MotPasseSMTP = New System.Windows.Forms.TextBox()
        Me.Tb_IdentifiantSMTP = New System.Windows.Forms.TextBox()
        Me.Chb_AuthenSMTP = New System.Windows.Forms.CheckBox()
        Me.Chb_SSL = New System.Windows.Forms.CheckBox()
        Me.Tb_PortSMTP = New System.Windows.Forms.TextBox()
        Me.Tb_UrlSmtp = New System.Windows.Forms.TextBox()
        Me.Tb_AdresseMail = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Chb_TopMajSilencieuse = New System.Windows.Forms.CheckBox()
        Me.Chb_DesactiveSTS = New System.Windows.Forms.CheckBox()
        Me.Chb_FSE_Enrichies = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Tb_MailOCT = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Tb_ApplicationOCT = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Tb_TypeDestinataireOCT = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Tb_NoOCT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Cb_ModeFonc = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_NombreFSE_Lot = New System.Windows.Forms.TextBox()
        Me.Chb_TopADR = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Chb_SupprimeMAilNoSv = New System.Windows.Forms.CheckBox()
        Me.Chb_topAffichDiagSTS = New System.Windows.Forms.CheckBox()
        Me.Chb_topChiffrement = New System.Windows.Forms.CheckBox()
        Me.Chb_TopCompression = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Cb_DestinataireTALNEVEX = New System.Windows.Forms.ComboBox()
        Me.Cb_CodeRegionTalnevex = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Tb_TailleMAxiLot = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Tb_TailleMaxiDocument = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cb_ModeTALNEVEX = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Rt_xml = New System.Windows.Forms.RichTextBox()
        Me.Bt_CreerModifier = New System.Windows.Forms.Button()
        Me.Bt_Undo = New System.Windows.Forms.Button()
        Me.Bt_Supprimer = New System.Windows.Forms.Button()
        Me.TB_Statut = New System.Windows.Forms.TextBox()
        Me.Bt_Activer = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Tbc_Page.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tbc_Page
        '
        Me.Tbc_Page.Controls.Add(Me.TabPage1)
        Me.Tbc_Page.Controls.Add(Me.TabPage2)
        Me.Tbc_Page.Controls.Add(Me.TabPage3)
        Me.Tbc_Page.Controls.Add(Me.TabPage4)
        Me.Tbc_Page.Controls.Add(Me.TabPage5)
        Me.Tbc_Page.Location = New System.Drawing.Point(0, 0)
        Me.Tbc_Page.Name = "Tbc_Page"
        Me.Tbc_Page.SelectedIndex = 0
        Me.Tbc_Page.Size = New System.Drawing.Size(562, 342)
        Me.Tbc_Page.TabIndex = 34
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Tb_NoSituation)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.Tb_NoFacturation)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Tb_NoEmetteur)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Tb_TypeEmetteur)
        Me.TabPage1.Controls.Add(Me.Cb_Specialite)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Lb_ListSituations)
        Me.TabPage1.ForeColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(554, 316)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Général"
        '
        'Tb_NoSituation
        '
        Me.Tb_NoSituation.Location = New System.Drawing.Point(13, 290)
        Me.Tb_NoSituation.Name = "Tb_NoSituation"
        Me.Tb_NoSituation.Size = New System.Drawing.Size(38, 20)
        Me.Tb_NoSituation.TabIndex = 15
        Me.Tb_NoSituation.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(268, 172)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 13)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "Numero Facturation"
        '
        'Tb_NoFacturation
        '
        Me.Tb_NoFacturation.Location = New System.Drawing.Point(374, 169)
        Me.Tb_NoFacturation.Name = "Tb_NoFacturation"
        Me.Tb_NoFacturation.Size = New System.Drawing.Size(152, 20)
        Me.Tb_NoFacturation.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(268, 197)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Numero Emetteur"
        '
        'Tb_NoEmetteur
        '
        Me.Tb_NoEmetteur.Location = New System.Drawing.Point(374, 194)
        Me.Tb_NoEmetteur.Name = "Tb_NoEmetteur"
        Me.Tb_NoEmetteur.Size = New System.Drawing.Size(152, 20)
        Me.Tb_NoEmetteur.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(10, 169)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Type Emetteur"
        '
        'Tb_TypeEmetteur
        '
        Me.Tb_TypeEmetteur.Location = New System.Drawing.Point(108, 169)
        Me.Tb_TypeEmetteur.Name = "Tb_TypeEmetteur"
        Me.Tb_TypeEmetteur.Size = New System.Drawing.Size(46, 20)
        Me.Tb_TypeEmetteur.TabIndex = 9
        Me.Tb_TypeEmetteur.Text = "TP"
        '
        'Cb_Specialite
        '
        Me.Cb_Specialite.FormattingEnabled = True
        Me.Cb_Specialite.Location = New System.Drawing.Point(108, 142)
        Me.Cb_Specialite.Name = "Cb_Specialite"
        Me.Cb_Specialite.Size = New System.Drawing.Size(418, 21)
        Me.Cb_Specialite.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(10, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Code Spécialité"
        '
        'Lb_ListSituations
        '
        Me.Lb_ListSituations.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.Lb_ListSituations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.no_Situation, Me.Raison_Sociale, Me.Identifiant_Facturation, Me.Cle_Facturation, Me.Autorise_FSE, Me.Autorise_lot, Me.ForeignKy, Me.ID})
        Me.Lb_ListSituations.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_ListSituations.FullRowSelect = True
        Me.Lb_ListSituations.GridLines = True
        Me.Lb_ListSituations.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Lb_ListSituations.Location = New System.Drawing.Point(10, 6)
        Me.Lb_ListSituations.MultiSelect = False
        Me.Lb_ListSituations.Name = "Lb_ListSituations"
        Me.Lb_ListSituations.Size = New System.Drawing.Size(527, 118)
        Me.Lb_ListSituations.TabIndex = 2
        Me.Lb_ListSituations.UseCompatibleStateImageBehavior = False
        Me.Lb_ListSituations.View = System.Windows.Forms.View.Details
        '
        'no_Situation
        '
        Me.no_Situation.Text = "N° Situation"
        Me.no_Situation.Width = 76
        '
        'Raison_Sociale
        '
        Me.Raison_Sociale.Text = "RaisonSociale"
        '
        'Identifiant_Facturation
        '
        Me.Identifiant_Facturation.Text = "N° Facturation"
        '
        'Cle_Facturation
        '
        Me.Cle_Facturation.Text = "Clé"
        '
        'Autorise_FSE
        '
        Me.Autorise_FSE.Text = "FSE"
        '
        'Autorise_lot
        '
        Me.Autorise_lot.Text = "Lot"
        '
        'ForeignKy
        '
        Me.ForeignKy.Width = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.Tb_PortPOP3)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.Label24)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Tb_MotPassePOP3)
        Me.TabPage2.Controls.Add(Me.Tb_IdentifiantPOP3)
        Me.TabPage2.Controls.Add(Me.Tb_UrlPop3)
        Me.TabPage2.Controls.Add(Me.Tb_MotPasseSMTP)
        Me.TabPage2.Controls.Add(Me.Tb_IdentifiantSMTP)
        Me.TabPage2.Controls.Add(Me.Chb_AuthenSMTP)
        Me.TabPage2.Controls.Add(Me.Chb_SSL)
        Me.TabPage2.Controls.Add(Me.Tb_PortSMTP)
        Me.TabPage2.Controls.Add(Me.Tb_UrlSmtp)
        Me.TabPage2.Controls.Add(Me.Tb_AdresseMail)
        Me.TabPage2.ForeColor = System.Drawing.Color.Black
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(554, 316)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "SMP/POP"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(419, 158)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(57, 13)
        Me.Label27.TabIndex = 59
        Me.Label27.Text = "Port POP3"
        '
        'Tb_PortPOP3
        '
        Me.Tb_PortPOP3.Location = New System.Drawing.Point(487, 155)
        Me.Tb_PortPOP3.Name = "Tb_PortPOP3"
        Me.Tb_PortPOP3.Size = New System.Drawing.Size(46, 20)
        Me.Tb_PortPOP3.TabIndex = 58
        Me.Tb_PortPOP3.Text = "110"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(420, 84)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(59, 13)
        Me.Label26.TabIndex = 57
        Me.Label26.Text = "Port SMTP"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(293, 184)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 13)
        Me.Label24.TabIndex = 56
        Me.Label24.Text = "Mot de Passe"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(18, 184)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(70, 13)
        Me.Label23.TabIndex = 55
        Me.Label23.Text = "Identification "
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(18, 158)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(51, 13)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "Url POP3"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(293, 132)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(72, 13)
        Me.Label21.TabIndex = 53
        Me.Label21.Text = "Mot de Passe"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(18, 132)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 13)
        Me.Label20.TabIndex = 52
        Me.Label20.Text = "Identification "
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(18, 107)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 13)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "Authentification"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(18, 84)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(53, 13)
        Me.Label18.TabIndex = 50
        Me.Label18.Text = "Url SMTP"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(18, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Adresse Mail"
        '
        'Tb_MotPassePOP3
        '
        Me.Tb_MotPassePOP3.Location = New System.Drawing.Point(370, 181)
        Me.Tb_MotPassePOP3.Name = "Tb_MotPassePOP3"
        Me.Tb_MotPassePOP3.Size = New System.Drawing.Size(164, 20)
        Me.Tb_MotPassePOP3.TabIndex = 48
        Me.Tb_MotPassePOP3.Text = "nc"
        '
        'Tb_IdentifiantPOP3
        '
        Me.Tb_IdentifiantPOP3.Location = New System.Drawing.Point(116, 181)
        Me.Tb_IdentifiantPOP3.Name = "Tb_IdentifiantPOP3"
        Me.Tb_IdentifiantPOP3.Size = New System.Drawing.Size(164, 20)
        Me.Tb_IdentifiantPOP3.TabIndex = 46
        Me.Tb_IdentifiantPOP3.Text = "nc"
        '
        'Tb_UrlPop3
        '
        Me.Tb_UrlPop3.Location = New System.Drawing.Point(115, 155)
        Me.Tb_UrlPop3.Name = "Tb_UrlPop3"
        Me.Tb_UrlPop3.Size = New System.Drawing.Size(287, 20)
        Me.Tb_UrlPop3.TabIndex = 45
        Me.Tb_UrlPop3.Text = "nc"
        '
        'Tb_MotPasseSMTP
        '
        Me.Tb_MotPasseSMTP.Location = New System.Drawing.Point(369, 129)
        Me.Tb_MotPasseSMTP.Name = "Tb_MotPasseSMTP"
        Me.Tb_MotPasseSMTP.Size = New System.Drawing.Size(164, 20)
        Me.Tb_MotPasseSMTP.TabIndex = 42
        Me.Tb_MotPasseSMTP.Text = "nc"
        '
        'Tb_IdentifiantSMTP
        '
        Me.Tb_IdentifiantSMTP.Location = New System.Drawing.Point(115, 129)
        Me.Tb_IdentifiantSMTP.Name = "Tb_IdentifiantSMTP"
        Me.Tb_IdentifiantSMTP.Size = New System.Drawing.Size(164, 20)
        Me.Tb_IdentifiantSMTP.TabIndex = 40
        Me.Tb_IdentifiantSMTP.Text = "nc"
        '
        'Chb_AuthenSMTP
        '
        Me.Chb_AuthenSMTP.AutoSize = True
        Me.Chb_AuthenSMTP.ForeColor = System.Drawing.Color.Black
        Me.Chb_AuthenSMTP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_AuthenSMTP.Location = New System.Drawing.Point(115, 106)
        Me.Chb_AuthenSMTP.Name = "Chb_AuthenSMTP"
        Me.Chb_AuthenSMTP.Size = New System.Drawing.Size(132, 17)
        Me.Chb_AuthenSMTP.TabIndex = 39
        Me.Chb_AuthenSMTP.Text = "Authentification SMTP"
        Me.Chb_AuthenSMTP.UseVisualStyleBackColor = True
        '
        'Chb_SSL
        '
        Me.Chb_SSL.AutoSize = True
        Me.Chb_SSL.ForeColor = System.Drawing.Color.Black
        Me.Chb_SSL.Location = New System.Drawing.Point(433, 106)
        Me.Chb_SSL.Name = "Chb_SSL"
        Me.Chb_SSL.Size = New System.Drawing.Size(101, 17)
        Me.Chb_SSL.TabIndex = 22
        Me.Chb_SSL.Text = "Canal SSL/TLS"
        Me.Chb_SSL.UseVisualStyleBackColor = True
        '
        'Tb_PortSMTP
        '
        Me.Tb_PortSMTP.Location = New System.Drawing.Point(488, 81)
        Me.Tb_PortSMTP.Name = "Tb_PortSMTP"
        Me.Tb_PortSMTP.Size = New System.Drawing.Size(46, 20)
        Me.Tb_PortSMTP.TabIndex = 20
        Me.Tb_PortSMTP.Text = "25"
        '
        'Tb_UrlSmtp
        '
        Me.Tb_UrlSmtp.Location = New System.Drawing.Point(116, 81)
        Me.Tb_UrlSmtp.Name = "Tb_UrlSmtp"
        Me.Tb_UrlSmtp.Size = New System.Drawing.Size(286, 20)
        Me.Tb_UrlSmtp.TabIndex = 18
        Me.Tb_UrlSmtp.Text = "nc"
        '
        'Tb_AdresseMail
        '
        Me.Tb_AdresseMail.Location = New System.Drawing.Point(116, 55)
        Me.Tb_AdresseMail.Name = "Tb_AdresseMail"
        Me.Tb_AdresseMail.Size = New System.Drawing.Size(418, 20)
        Me.Tb_AdresseMail.TabIndex = 16
        Me.Tb_AdresseMail.Text = "@fse.tiers.example"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Chb_TopMajSilencieuse)
        Me.TabPage3.Controls.Add(Me.Chb_DesactiveSTS)
        Me.TabPage3.Controls.Add(Me.Chb_FSE_Enrichies)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.Tb_MailOCT)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Tb_ApplicationOCT)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.Tb_TypeDestinataireOCT)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Tb_NoOCT)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.Cb_ModeFonc)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Tb_NombreFSE_Lot)
        Me.TabPage3.Controls.Add(Me.Chb_TopADR)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.Chb_SupprimeMAilNoSv)
        Me.TabPage3.Controls.Add(Me.Chb_topAffichDiagSTS)
        Me.TabPage3.Controls.Add(Me.Chb_topChiffrement)
        Me.TabPage3.Controls.Add(Me.Chb_TopCompression)
        Me.TabPage3.Controls.Add(Me.Panel1)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(554, 316)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "OCT/Contrôles"
        '
        'Chb_TopMajSilencieuse
        '
        Me.Chb_TopMajSilencieuse.AutoSize = True
        Me.Chb_TopMajSilencieuse.BackColor = System.Drawing.Color.Transparent
        Me.Chb_TopMajSilencieuse.Checked = True
        Me.Chb_TopMajSilencieuse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chb_TopMajSilencieuse.ForeColor = System.Drawing.Color.Black
        Me.Chb_TopMajSilencieuse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_TopMajSilencieuse.Location = New System.Drawing.Point(354, 101)
        Me.Chb_TopMajSilencieuse.Name = "Chb_TopMajSilencieuse"
        Me.Chb_TopMajSilencieuse.Size = New System.Drawing.Size(104, 17)
        Me.Chb_TopMajSilencieuse.TabIndex = 56
        Me.Chb_TopMajSilencieuse.Text = "MAJ Silencieuse"
        Me.Chb_TopMajSilencieuse.UseVisualStyleBackColor = False
        '
        'Chb_DesactiveSTS
        '
        Me.Chb_DesactiveSTS.AutoSize = True
        Me.Chb_DesactiveSTS.BackColor = System.Drawing.Color.Transparent
        Me.Chb_DesactiveSTS.ForeColor = System.Drawing.Color.Black
        Me.Chb_DesactiveSTS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_DesactiveSTS.Location = New System.Drawing.Point(24, 79)
        Me.Chb_DesactiveSTS.Name = "Chb_DesactiveSTS"
        Me.Chb_DesactiveSTS.Size = New System.Drawing.Size(117, 17)
        Me.Chb_DesactiveSTS.TabIndex = 55
        Me.Chb_DesactiveSTS.Text = "Désactiver les STS"
        Me.Chb_DesactiveSTS.UseVisualStyleBackColor = False
        '
        'Chb_FSE_Enrichies
        '
        Me.Chb_FSE_Enrichies.AutoSize = True
        Me.Chb_FSE_Enrichies.BackColor = System.Drawing.Color.Transparent
        Me.Chb_FSE_Enrichies.ForeColor = System.Drawing.Color.Black
        Me.Chb_FSE_Enrichies.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_FSE_Enrichies.Location = New System.Drawing.Point(24, 257)
        Me.Chb_FSE_Enrichies.Name = "Chb_FSE_Enrichies"
        Me.Chb_FSE_Enrichies.Size = New System.Drawing.Size(92, 17)
        Me.Chb_FSE_Enrichies.TabIndex = 54
        Me.Chb_FSE_Enrichies.Text = "FSE Enrichies"
        Me.Chb_FSE_Enrichies.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(185, 230)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(51, 13)
        Me.Label12.TabIndex = 53
        Me.Label12.Text = "Mail OCT"
        '
        'Tb_MailOCT
        '
        Me.Tb_MailOCT.Location = New System.Drawing.Point(250, 227)
        Me.Tb_MailOCT.Name = "Tb_MailOCT"
        Me.Tb_MailOCT.Size = New System.Drawing.Size(248, 20)
        Me.Tb_MailOCT.TabIndex = 52
        Me.Tb_MailOCT.Text = "echange_sv@tiers.example"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(21, 230)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 13)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "Application OCT"
        '
        'Tb_ApplicationOCT
        '
        Me.Tb_ApplicationOCT.Location = New System.Drawing.Point(137, 227)
        Me.Tb_ApplicationOCT.Name = "Tb_ApplicationOCT"
        Me.Tb_ApplicationOCT.Size = New System.Drawing.Size(32, 20)
        Me.Tb_ApplicationOCT.TabIndex = 50
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(303, 204)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(115, 13)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Type Destinataire OCT"
        '
        'Tb_TypeDestinataireOCT
        '
        Me.Tb_TypeDestinataireOCT.Location = New System.Drawing.Point(443, 201)
        Me.Tb_TypeDestinataireOCT.Name = "Tb_TypeDestinataireOCT"
        Me.Tb_TypeDestinataireOCT.Size = New System.Drawing.Size(55, 20)
        Me.Tb_TypeDestinataireOCT.TabIndex = 48
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(21, 204)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "Numéro OCT"
        '
        'Tb_NoOCT
        '
        Me.Tb_NoOCT.Location = New System.Drawing.Point(137, 201)
        Me.Tb_NoOCT.Name = "Tb_NoOCT"
        Me.Tb_NoOCT.Size = New System.Drawing.Size(123, 20)
        Me.Tb_NoOCT.TabIndex = 46
        Me.Tb_NoOCT.Text = "12345678900011"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(12, 133)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "OCT :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(21, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 13)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Gestion des Envois"
        '
        'Cb_ModeFonc
        '
        Me.Cb_ModeFonc.FormattingEnabled = True
        Me.Cb_ModeFonc.Location = New System.Drawing.Point(137, 174)
        Me.Cb_ModeFonc.Name = "Cb_ModeFonc"
        Me.Cb_ModeFonc.Size = New System.Drawing.Size(361, 21)
        Me.Cb_ModeFonc.TabIndex = 43
        Me.Cb_ModeFonc.Text = "OCT_ECLATEMENT_SOURCE"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(21, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 13)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Nombre Maximum de FSE par Lot"
        '
        'Tb_NombreFSE_Lot
        '
        Me.Tb_NombreFSE_Lot.Location = New System.Drawing.Point(205, 102)
        Me.Tb_NombreFSE_Lot.Name = "Tb_NombreFSE_Lot"
        Me.Tb_NombreFSE_Lot.Size = New System.Drawing.Size(55, 20)
        Me.Tb_NombreFSE_Lot.TabIndex = 41
        Me.Tb_NombreFSE_Lot.Text = "999"
        '
        'Chb_TopADR
        '
        Me.Chb_TopADR.AutoSize = True
        Me.Chb_TopADR.BackColor = System.Drawing.Color.Transparent
        Me.Chb_TopADR.ForeColor = System.Drawing.Color.Black
        Me.Chb_TopADR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_TopADR.Location = New System.Drawing.Point(354, 79)
        Me.Chb_TopADR.Name = "Chb_TopADR"
        Me.Chb_TopADR.Size = New System.Drawing.Size(64, 17)
        Me.Chb_TopADR.TabIndex = 40
        Me.Chb_TopADR.Text = "Top Adr"
        Me.Chb_TopADR.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(12, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "CONTROLE  :"
        '
        'Chb_SupprimeMAilNoSv
        '
        Me.Chb_SupprimeMAilNoSv.AutoSize = True
        Me.Chb_SupprimeMAilNoSv.BackColor = System.Drawing.Color.Transparent
        Me.Chb_SupprimeMAilNoSv.ForeColor = System.Drawing.Color.Black
        Me.Chb_SupprimeMAilNoSv.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_SupprimeMAilNoSv.Location = New System.Drawing.Point(188, 79)
        Me.Chb_SupprimeMAilNoSv.Name = "Chb_SupprimeMAilNoSv"
        Me.Chb_SupprimeMAilNoSv.Size = New System.Drawing.Size(154, 17)
        Me.Chb_SupprimeMAilNoSv.TabIndex = 37
        Me.Chb_SupprimeMAilNoSv.Text = "Supprimer les Mails non SV"
        Me.Chb_SupprimeMAilNoSv.UseVisualStyleBackColor = False
        '
        'Chb_topAffichDiagSTS
        '
        Me.Chb_topAffichDiagSTS.AutoSize = True
        Me.Chb_topAffichDiagSTS.BackColor = System.Drawing.Color.Transparent
        Me.Chb_topAffichDiagSTS.ForeColor = System.Drawing.Color.Black
        Me.Chb_topAffichDiagSTS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_topAffichDiagSTS.Location = New System.Drawing.Point(354, 56)
        Me.Chb_topAffichDiagSTS.Name = "Chb_topAffichDiagSTS"
        Me.Chb_topAffichDiagSTS.Size = New System.Drawing.Size(158, 17)
        Me.Chb_topAffichDiagSTS.TabIndex = 36
        Me.Chb_topAffichDiagSTS.Text = "Afficher les diagnostics STS"
        Me.Chb_topAffichDiagSTS.UseVisualStyleBackColor = False
        '
        'Chb_topChiffrement
        '
        Me.Chb_topChiffrement.AutoSize = True
        Me.Chb_topChiffrement.BackColor = System.Drawing.Color.Transparent
        Me.Chb_topChiffrement.ForeColor = System.Drawing.Color.Black
        Me.Chb_topChiffrement.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_topChiffrement.Location = New System.Drawing.Point(188, 56)
        Me.Chb_topChiffrement.Name = "Chb_topChiffrement"
        Me.Chb_topChiffrement.Size = New System.Drawing.Size(101, 17)
        Me.Chb_topChiffrement.TabIndex = 35
        Me.Chb_topChiffrement.Text = "Top Chiffrement"
        Me.Chb_topChiffrement.UseVisualStyleBackColor = False
        '
        'Chb_TopCompression
        '
        Me.Chb_TopCompression.AutoSize = True
        Me.Chb_TopCompression.BackColor = System.Drawing.Color.Transparent
        Me.Chb_TopCompression.ForeColor = System.Drawing.Color.Black
        Me.Chb_TopCompression.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chb_TopCompression.Location = New System.Drawing.Point(24, 56)
        Me.Chb_TopCompression.Name = "Chb_TopCompression"
        Me.Chb_TopCompression.Size = New System.Drawing.Size(108, 17)
        Me.Chb_TopCompression.TabIndex = 34
        Me.Chb_TopCompression.Text = "Top Compression"
        Me.Chb_TopCompression.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.ForeColor = System.Drawing.Color.Transparent
        Me.Panel1.Location = New System.Drawing.Point(8, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(516, 106)
        Me.Panel1.TabIndex = 57
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.ForeColor = System.Drawing.Color.Transparent
        Me.Panel2.Location = New System.Drawing.Point(8, 148)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(516, 140)
        Me.Panel2.TabIndex = 58
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.Cb_DestinataireTALNEVEX)
        Me.TabPage4.Controls.Add(Me.Cb_CodeRegionTalnevex)
        Me.TabPage4.Controls.Add(Me.Label17)
        Me.TabPage4.Controls.Add(Me.Tb_TailleMAxiLot)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.Tb_TailleMaxiDocument)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.Cb_ModeTALNEVEX)
        Me.TabPage4.ForeColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(554, 316)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TALNEVEX"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(18, 49)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 13)
        Me.Label28.TabIndex = 56
        Me.Label28.Text = "Type Destinataire"
        '
        'Cb_DestinataireTALNEVEX
        '
        Me.Cb_DestinataireTALNEVEX.FormattingEnabled = True
        Me.Cb_DestinataireTALNEVEX.Location = New System.Drawing.Point(130, 46)
        Me.Cb_DestinataireTALNEVEX.Name = "Cb_DestinataireTALNEVEX"
        Me.Cb_DestinataireTALNEVEX.Size = New System.Drawing.Size(409, 21)
        Me.Cb_DestinataireTALNEVEX.TabIndex = 55
        Me.Cb_DestinataireTALNEVEX.Text = "OCT"
        '
        'Cb_CodeRegionTalnevex
        '
        Me.Cb_CodeRegionTalnevex.FormattingEnabled = True
        Me.Cb_CodeRegionTalnevex.Location = New System.Drawing.Point(326, 73)
        Me.Cb_CodeRegionTalnevex.Name = "Cb_CodeRegionTalnevex"
        Me.Cb_CodeRegionTalnevex.Size = New System.Drawing.Size(213, 21)
        Me.Cb_CodeRegionTalnevex.TabIndex = 54
        Me.Cb_CodeRegionTalnevex.Text = "TALNEVEX"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(214, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 13)
        Me.Label17.TabIndex = 53
        Me.Label17.Text = "Taille Lot  Talnevex"
        '
        'Tb_TailleMAxiLot
        '
        Me.Tb_TailleMAxiLot.Location = New System.Drawing.Point(326, 100)
        Me.Tb_TailleMAxiLot.Name = "Tb_TailleMAxiLot"
        Me.Tb_TailleMAxiLot.Size = New System.Drawing.Size(42, 20)
        Me.Tb_TailleMAxiLot.TabIndex = 52
        Me.Tb_TailleMAxiLot.Text = "4096"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(18, 102)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 13)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "Taille PDF Talnevex"
        '
        'Tb_TailleMaxiDocument
        '
        Me.Tb_TailleMaxiDocument.Location = New System.Drawing.Point(130, 99)
        Me.Tb_TailleMaxiDocument.Name = "Tb_TailleMaxiDocument"
        Me.Tb_TailleMaxiDocument.Size = New System.Drawing.Size(42, 20)
        Me.Tb_TailleMaxiDocument.TabIndex = 50
        Me.Tb_TailleMaxiDocument.Text = "250"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(214, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 13)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "Code Région"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(18, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Mode TALNEVEX"
        '
        'Cb_ModeTALNEVEX
        '
        Me.Cb_ModeTALNEVEX.FormattingEnabled = True
        Me.Cb_ModeTALNEVEX.Location = New System.Drawing.Point(130, 21)
        Me.Cb_ModeTALNEVEX.Name = "Cb_ModeTALNEVEX"
        Me.Cb_ModeTALNEVEX.Size = New System.Drawing.Size(409, 21)
        Me.Cb_ModeTALNEVEX.TabIndex = 44
        Me.Cb_ModeTALNEVEX.Text = "OCT_ROUTEUR"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Rt_xml)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(554, 316)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "xml"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Rt_xml
        '
        Me.Rt_xml.Location = New System.Drawing.Point(24, 25)
        Me.Rt_xml.Name = "Rt_xml"
        Me.Rt_xml.Size = New System.Drawing.Size(507, 267)
        Me.Rt_xml.TabIndex = 14
        Me.Rt_xml.Text = ""
        '
        'Bt_CreerModifier
        '
        Me.Bt_CreerModifier.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_CreerModifier.ForeColor = System.Drawing.Color.Black
        Me.Bt_CreerModifier.Location = New System.Drawing.Point(7, 348)
        Me.Bt_CreerModifier.Name = "Bt_CreerModifier"
        Me.Bt_CreerModifier.Size = New System.Drawing.Size(89, 23)
        Me.Bt_CreerModifier.TabIndex = 35
        Me.Bt_CreerModifier.Text = "&Enregistrer"
        Me.Bt_CreerModifier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_CreerModifier.UseVisualStyleBackColor = True
        '
        'Bt_Undo
        '
        Me.Bt_Undo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Undo.ForeColor = System.Drawing.Color.Black
        Me.Bt_Undo.Location = New System.Drawing.Point(111, 348)
        Me.Bt_Undo.Name = "Bt_Undo"
        Me.Bt_Undo.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Undo.TabIndex = 36
        Me.Bt_Undo.Text = "&Annuler"
        Me.Bt_Undo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Undo.UseVisualStyleBackColor = True
        '
        'Bt_Supprimer
        '
        Me.Bt_Supprimer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Supprimer.ForeColor = System.Drawing.Color.Black
        Me.Bt_Supprimer.Location = New System.Drawing.Point(215, 348)
        Me.Bt_Supprimer.Name = "Bt_Supprimer"
        Me.Bt_Supprimer.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Supprimer.TabIndex = 37
        Me.Bt_Supprimer.Text = "&Supprimer"
        Me.Bt_Supprimer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Supprimer.UseVisualStyleBackColor = True
        '
        'TB_Statut
        '
        Me.TB_Statut.BackColor = System.Drawing.SystemColors.Control
        Me.TB_Statut.Location = New System.Drawing.Point(489, 355)
        Me.TB_Statut.Name = "TB_Statut"
        Me.TB_Statut.Size = New System.Drawing.Size(39, 20)
        Me.TB_Statut.TabIndex = 38
        '
        'Bt_Activer
        '
        Me.Bt_Activer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Activer.ForeColor = System.Drawing.Color.Black
        Me.Bt_Activer.Location = New System.Drawing.Point(319, 348)
        Me.Bt_Activer.Name = "Bt_Activer"
        Me.Bt_Activer.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Activer.TabIndex = 39
        Me.Bt_Activer.Text = "&Activer"
        Me.Bt_Activer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Activer.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(414, 348)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(58, 23)
        Me.Button1.TabIndex = 40
        Me.Button1.Text = "Test"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'creerParamPS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(565, 386)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Bt_Activer)
        Me.Controls.Add(Me.TB_Statut)
        Me.Controls.Add(Me.Bt_Supprimer)
        Me.Controls.Add(Me.Bt_Undo)
        Me.Controls.Add(Me.Bt_CreerModifier)
        Me.Controls.Add(Me.Tbc_Page)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "creerParamPS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "creerParamPS"
        Me.Tbc_Page.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Tbc_Page As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Lb_ListSituations As System.Windows.Forms.ListView
    Friend WithEvents no_Situation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Raison_Sociale As System.Windows.Forms.ColumnHeader
    Friend WithEvents Identifiant_Facturation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Cle_Facturation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Autorise_FSE As System.Windows.Forms.ColumnHeader
    Friend WithEvents Autorise_lot As System.Windows.Forms.ColumnHeader
    Friend WithEvents ForeignKy As System.Windows.Forms.ColumnHeader
    Friend WithEvents Cb_Specialite As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Tb_NoEmetteur As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Tb_TypeEmetteur As System.Windows.Forms.TextBox
    Friend WithEvents Chb_SupprimeMAilNoSv As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_topAffichDiagSTS As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_topChiffrement As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_TopCompression As System.Windows.Forms.CheckBox
    Friend WithEvents Bt_CreerModifier As System.Windows.Forms.Button
    Friend WithEvents Bt_Undo As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Tb_MotPassePOP3 As System.Windows.Forms.TextBox
    Friend WithEvents Tb_IdentifiantPOP3 As System.Windows.Forms.TextBox
    Friend WithEvents Tb_UrlPop3 As System.Windows.Forms.TextBox
    Friend WithEvents Tb_MotPasseSMTP As System.Windows.Forms.TextBox
    Friend WithEvents Tb_IdentifiantSMTP As System.Windows.Forms.TextBox
    Friend WithEvents Chb_AuthenSMTP As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_SSL As System.Windows.Forms.CheckBox
    Friend WithEvents Tb_PortSMTP As System.Windows.Forms.TextBox
    Friend WithEvents Tb_UrlSmtp As System.Windows.Forms.TextBox
    Friend WithEvents Tb_AdresseMail As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Tb_NombreFSE_Lot As System.Windows.Forms.TextBox
    Friend WithEvents Chb_TopADR As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Cb_ModeFonc As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Tb_NoOCT As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Tb_TypeDestinataireOCT As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Tb_ApplicationOCT As System.Windows.Forms.TextBox
    Friend WithEvents Chb_FSE_Enrichies As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Tb_MailOCT As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Cb_ModeTALNEVEX As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Tb_TailleMAxiLot As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Tb_TailleMaxiDocument As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Rt_xml As System.Windows.Forms.RichTextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Tb_NoFacturation As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Tb_PortPOP3 As System.Windows.Forms.TextBox
    Friend WithEvents Chb_DesactiveSTS As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_TopMajSilencieuse As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_CodeRegionTalnevex As System.Windows.Forms.ComboBox
    Friend WithEvents Bt_Supprimer As System.Windows.Forms.Button
    Friend WithEvents TB_Statut As System.Windows.Forms.TextBox
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents Bt_Activer As System.Windows.Forms.Button
    Friend WithEvents Tb_NoSituation As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Cb_DestinataireTALNEVEX As System.Windows.Forms.ComboBox
End Class
