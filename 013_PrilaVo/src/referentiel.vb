''' <summary>
''' Reference form that, on load, writes fixed code and label values into the Accueil form and shows
''' the application version. Its buttons open the organisme-creation dialog or close the form. Two
''' links build a web address from Accueil's URL box and the billing number returned by
''' Get_noFacturation, a third runs Verifier_Session, and a fourth launches a Java jar without a
''' window.
''' </summary>
Public Class referentiel

    Private Sub referentiel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each time this form loads, these three Accueil boxes are overwritten, whatever they held
        ' before.
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"
        tb_Version.Text = Application.ProductVersion
    End Sub

    Private Sub bt_CreerOrganisme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CreerOrganisme.Click
        creerOrganisme.ShowDialog()
    End Sub

    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim StartProgram As String
        Dim BD_noFacturation As String = ""
        StartProgram = ""
        Dim BD_noOrganisme As String = ""
        Dim BD_Droit_Facturation As Boolean = False
        Dim BD_coloris As String = ""
        Dim BD_taille As String = ""
        Dim BD_vDetail As String = ""
        ' Of the six variables passed here, only BD_noFacturation is read afterwards.
        Get_noFacturation(BD_noFacturation, BD_noOrganisme, BD_Droit_Facturation, BD_coloris, BD_taille, BD_vDetail)
        StartProgram = "http://" & Accueil.ZtUrl.Text & "/areafse-ihm?idFact=" & Trim(BD_noFacturation)
        Process.Start(StartProgram)
    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim StartProgram As String
        Dim BD_noFacturation As String = ""
        StartProgram = ""
        Dim BD_noOrganisme As String = ""
        Dim BD_Droit_Facturation As Boolean = False
        Dim BD_coloris As String = ""
        Dim BD_taille As String = ""
        Dim BD_vDetail As String = ""
        Get_noFacturation(BD_noFacturation, BD_noOrganisme, BD_Droit_Facturation, BD_coloris, BD_taille, BD_vDetail)
        ' Same lookup as LinkLabel1; only the page path differs.
        StartProgram = "http://" & Accueil.ZtUrl.Text & "/areafse-ihm/facturesSuiviTp.xhtml?idFact=" & Trim(BD_noFacturation)
        Process.Start(StartProgram)
    End Sub
    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Verifier_Session()
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Dim p As New Process
        Dim argument As String = ""
        Dim javaJar As New IO.FileInfo("C:\Optimum_Classic\PrilaVo\jre\bin\java.exe")
        Dim args As String = " -jar C:\optimum_Classic\AreaFse\areaFseCore.jar"

        ' UseShellExecute must be False for the output redirection and CreateNoWindow settings to
        ' apply.
        p.StartInfo.UseShellExecute = False
        p.StartInfo.FileName = javaJar.FullName
        p.StartInfo.Arguments = args
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.WorkingDirectory = "C:\optimum_Classic\AreaFse"
        p.StartInfo.CreateNoWindow = True
        Try
            With p.StartInfo
                .WindowStyle = ProcessWindowStyle.Hidden
            End With
            p.Start()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not p Is Nothing Then
                ' Disposing releases only this Process object; the started java process keeps
                ' running.
                p.Dispose()
            End If
        End Try
    End Sub
End Class
