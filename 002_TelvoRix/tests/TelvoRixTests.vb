Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml
Imports Xunit

' Runs TelvoRix.exe as users do (mono, MONO_IOMAP=all) in a fresh folder, with its interface file.
' The setup file is served by python3 -m http.server on 127.0.0.1; it is the TelvoRixSetup stand-in
' (a managed exe, so Mono's Process.Start runs it). My Documents is HOME of the run. The help URL is
' opened through a recording script found on PATH under the URL's own name.
Public Class TelvoRixTests
    Implements IDisposable

    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), "telvorix_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly appDir As String = Path.Combine(dossier, "app")
    Private ReadOnly homeDir As String = Path.Combine(dossier, "home")
    Private ReadOnly binDir As String = Path.Combine(dossier, "bin")
    Private ReadOnly wwwDir As String = Path.Combine(dossier, "www")
    Private ReadOnly port As Integer
    Private ReadOnly serveur As Process

    Public Sub New()
        For Each d In {appDir, homeDir, binDir, wwwDir}
            Directory.CreateDirectory(d)
        Next
        Dim sortie As String = AppDomain.CurrentDomain.BaseDirectory
        Dim config As String = New DirectoryInfo(sortie).Parent.Name
        Dim src As String = Path.GetFullPath(Path.Combine(sortie, "..", "..", "..", "..", "src", "bin", config, "net48"))
        For Each f In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(appDir, Path.GetFileName(f)))
        Next
        File.Copy(Path.GetFullPath(Path.Combine(sortie, "..", "..", "..", "..", "..", "stubs", "TelvoRixSetup", "bin", config, "net48", "TelvoRixSetup.exe")), Path.Combine(wwwDir, "setup.exe"))
        File.WriteAllBytes(Path.Combine(wwwDir, "vide.exe"), New Byte() {})
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        serveur = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & port) With {.WorkingDirectory = wwwDir, .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        For i = 1 To 50
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' browser stand-in: Mono runs a URL given to Process.Start as a program looked up on PATH
        Dim aide As String = Path.Combine(binDir, "http:", "127.0.0.1:" & port, "aide.html")
        Directory.CreateDirectory(Path.GetDirectoryName(aide))
        File.WriteAllText(aide, "#!/bin/sh" & vbLf & "echo ""$0"" >> '" & Path.Combine(dossier, "opened.txt") & "'" & vbLf)
        Process.Start("chmod", "+x """ & aide & """").WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not serveur.HasExited Then serveur.Kill()
        Try
            Directory.Delete(dossier, True)
        Catch
        End Try
    End Sub

    Private Function Interface_(ByVal setup As String, ByVal autoExec As Boolean, ByVal autoDownload As Boolean) As String
        Dim f As String = Path.Combine(appDir, "interface.xml")
        File.WriteAllText(f, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<maj><versionCurrent>1.0</versionCurrent><versionUpgrade>2.0</versionUpgrade><versionInternal>200</versionInternal>" &
            "<urlSetupFileToDownload autoExec=""" & autoExec.ToString().ToLower() & """>http://127.0.0.1:" & port & "/" & setup & "</urlSetupFileToDownload><localNameSetupFile>setup.exe</localNameSetupFile>" &
            "<urlHelpWebSite autoExec=""true"">http://127.0.0.1:" & port & "/aide.html</urlHelpWebSite><urlNews></urlNews>" &
            "<returnFile>" & Path.Combine(appDir, "retour.xml") & "</returnFile><autoExecDownload>" & autoDownload.ToString().ToLower() & "</autoExecDownload></maj>")
        Return f
    End Function

    ' Starts the exe; touche (Escape) is sent to the main window once attente() holds; error
    ' dialogs are closed with Return. Returns True when the program ended by itself.
    Private Function Lancer(ByVal args As String, Optional ByVal touche As String = Nothing, Optional ByVal attente As Func(Of Boolean) = Nothing) As Boolean
        Dim psi As New ProcessStartInfo("mono", "TelvoRix.exe " & args) With {.WorkingDirectory = appDir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("HOME") = homeDir
        psi.EnvironmentVariables("PATH") = binDir & ":" & Environment.GetEnvironmentVariable("PATH")
        Using p As Process = Process.Start(psi)
            Dim debut As DateTime = DateTime.Now
            Dim envoye As Boolean = touche Is Nothing
            While Not p.WaitForExit(500)
                If DateTime.Now - debut > TimeSpan.FromSeconds(60) Then
                    p.Kill()
                    Return False
                End If
                Xdotool("search --name ""^Erreur"" windowfocus --sync key Return")
                If Not envoye AndAlso (attente Is Nothing OrElse attente()) AndAlso DateTime.Now - debut > TimeSpan.FromSeconds(2) Then
                    Xdotool("search --name ""^Optimum Classic$"" windowfocus --sync key " & touche)
                    envoye = True
                End If
            End While
            Return True
        End Using
    End Function

    Private Shared Sub Xdotool(ByVal args As String)
        Using x As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardError = True})
            x.WaitForExit(5000)
        End Using
    End Sub

    Private Shared Function Retour(ByVal fichier As String) As String()
        Dim doc As New XmlDocument()
        doc.Load(fichier)
        Return {doc.SelectSingleNode("/retourMAJ/errorNumber").InnerText, doc.SelectSingleNode("/retourMAJ/errorText").InnerText}
    End Function

    <Fact>
    Public Sub Download_AutoExec_DownloadsThenStartsInstallerAndHelp()
        Assert.True(Lancer("""" & Interface_("setup.exe", True, True) & """"))
        Threading.Thread.Sleep(2000)
        Assert.Equal(File.ReadAllBytes(Path.Combine(wwwDir, "setup.exe")), File.ReadAllBytes(Path.Combine(homeDir, "setup.exe")))
        Assert.Equal({"0", "RAS"}, Retour(Path.Combine(appDir, "retour.xml")))
        Assert.True(File.Exists(Path.Combine(homeDir, "installer_started.txt")))
        Assert.Contains("127.0.0.1:" & port & "/aide.html", File.ReadAllText(Path.Combine(dossier, "opened.txt")))
    End Sub

    <Fact>
    Public Sub Download_Failing_ReportsErrorAndStartsNoInstaller()
        ' a setup file left by an earlier update must not be started
        File.Copy(Path.Combine(wwwDir, "setup.exe"), Path.Combine(homeDir, "setup.exe"))
        Assert.True(Lancer("""" & Interface_("absent.exe", True, True) & """"))
        Dim r = Retour(Path.Combine(appDir, "retour.xml"))
        Assert.Equal("1", r(0))
        Assert.Contains("404", r(1))
        Assert.False(File.Exists(Path.Combine(homeDir, "installer_started.txt")))
    End Sub

    <Fact>
    Public Sub Install_EmptyDownload_ReportsError()
        Assert.True(Lancer("""" & Interface_("vide.exe", True, True) & """"))
        Dim r = Retour(Path.Combine(appDir, "retour.xml"))
        Assert.Equal("1", r(0))
        Assert.Contains("taille du fichier", r(1))
        Assert.False(File.Exists(Path.Combine(homeDir, "installer_started.txt")))
    End Sub

    <Fact>
    Public Sub Cancel_WhenInstallerReady_ReportsNotLaunched()
        Dim telecharge As String = Path.Combine(homeDir, "setup.exe")
        Dim taille As Long = New FileInfo(Path.Combine(wwwDir, "setup.exe")).Length
        Assert.True(Lancer("""" & Interface_("setup.exe", False, True) & """", "Escape", Function() File.Exists(telecharge) AndAlso New FileInfo(telecharge).Length = taille AndAlso DateTime.Now - File.GetLastWriteTime(telecharge) > TimeSpan.FromSeconds(1)))
        Assert.Equal({"1", "L'installation n'a pas été lancée"}, Retour(Path.Combine(appDir, "retour.xml")))
        Assert.False(File.Exists(Path.Combine(homeDir, "installer_started.txt")))
    End Sub

    <Fact>
    Public Sub Cancel_BeforeDownload_ReportsNothingToSay()
        Assert.True(Lancer("""" & Interface_("setup.exe", True, False) & """", "Escape"))
        Assert.Equal({"0", "RAS"}, Retour(Path.Combine(appDir, "retour.xml")))
        Assert.False(File.Exists(Path.Combine(homeDir, "setup.exe")))
    End Sub

    <Fact>
    Public Sub Start_InterfaceWithoutDeclaration_IsRead()
        Dim f As String = Interface_("setup.exe", True, False)
        Dim texte As String = File.ReadAllText(f)
        File.WriteAllText(f, texte.Substring(texte.IndexOf("<maj>")))
        Assert.True(Lancer("""" & f & """", "Escape"))
        Assert.Equal({"0", "RAS"}, Retour(Path.Combine(appDir, "retour.xml")))
    End Sub

    <Theory>
    <InlineData("", "sans argument")>
    <InlineData("absent.xml", "n'a pas été trouvé")>
    Public Sub Start_WithoutUsableArgument_WritesErrorReturnFile(ByVal args As String, ByVal attendu As String)
        Assert.True(Lancer(args))
        Dim r = Retour(Path.Combine(appDir, "TelvoRix_Response.xml"))
        Assert.Equal("1", r(0))
        Assert.Contains(attendu, r(1))
    End Sub

End Class
