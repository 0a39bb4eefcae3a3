Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' FideliteAll.exe run as its user does: a copy of its output folder, the request file, the shop and loyalty
''' databases made from databases/*.sql, and Debian's FTP server (python3-pyftpdlib) on 127.0.0.1.
''' </summary>
Public Class FideliteAllTests
    Implements IDisposable

    Private Shared ReadOnly Repo As String = FindRepo()
    Private ReadOnly Dir As String = CopyProgram()

    Private Shared Function FindRepo() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(d, "databases"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    Private Shared Function CopyProgram() As String
        Dim built As String = AppDomain.CurrentDomain.BaseDirectory.Replace(
            Path.DirectorySeparatorChar & "tests" & Path.DirectorySeparatorChar,
            Path.DirectorySeparatorChar & "src" & Path.DirectorySeparatorChar)
        Dim d As String = Path.Combine(Path.GetTempPath(), "fid_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        For Each f As String In Directory.GetFiles(built)
            File.Copy(f, Path.Combine(d, Path.GetFileName(f)))
        Next
        Return d
    End Function

    Private Shared Function Iso(d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Makes Donnee.mdb and Fidelity.mdb (Date_Envoi given) and the shop's SIRET row.</summary>
    Private Sub MakeDatabases(dateEnvoi As String, customers As String)
        AccessEngine.Database.Create(Path.Combine(Dir, "Donnee.mdb"), Path.Combine(Repo, "databases", "Donnee.sql"))
        AccessEngine.Database.Run(Path.Combine(Dir, "Donnee.mdb"),
            "INSERT INTO Paramètres (nu, SIRET, [Code Postal]) VALUES (1, '123 456 789', '75001');" & customers)
        AccessEngine.Database.Create(Path.Combine(Dir, "Fidelity.mdb"), Path.Combine(Repo, "databases", "Fidelity.sql"))
        AccessEngine.Database.Run(Path.Combine(Dir, "Fidelity.mdb"), "INSERT INTO T_Parametres (ID_Parametre, Date_Envoi) VALUES (1, '" & dateEnvoi & "');")
    End Sub

    Private Shared Function Customer(n As Integer, nom As String, prenom As String, genre As Integer, naissance As String, mobile As Integer, pasEnvoi As Integer) As String
        Return String.Format("INSERT INTO [Saisie des Clients] ([N°], Nom, Prénom, Genre, [Date Naissance], Option, PasEnvoiMailing) VALUES ({0}, '{1}', '{2}', {3}, {4}, {5}, {6});",
            n, nom, prenom, genre, If(naissance Is Nothing, "NULL", "'" & naissance & "'"), mobile, pasEnvoi)
    End Function

    Private Shared Function Mail(lien As Integer, adresse As String) As String
        Return String.Format("INSERT INTO E_Mail (Lien, E_Mail) VALUES ({0}, '{1}');", lien, adresse)
    End Function

    Private Shared Function Optique(lien As Integer, visite As String, facture As String) As String
        Return String.Format("INSERT INTO [Fiche Technique Optique] (Lien, [Date Visite], [Facture Editée le]) VALUES ({0}, '{1}', '{2}');", lien, visite, facture)
    End Function

    Private Shared Function Lentille(lien As Integer, visite As String, facture As String) As String
        Return String.Format("INSERT INTO [Fiche Technique Lentille] (Lien, [Date Visite 1], [Facture Editée le]) VALUES ({0}, '{1}', '{2}');", lien, visite, facture)
    End Function

    Private Function DateEnvoi() As String
        Return CStr(AccessEngine.Database.Scalar(Path.Combine(Dir, "Fidelity.mdb"), "SELECT CAST(Date_Envoi AS TEXT) FROM T_Parametres"))
    End Function

    ''' <summary>Writes the request, runs the exe under Mono (Return closes any message box) and reads the response.</summary>
    Private Function Run(ftpPort As Integer) As XElement
        Dim request As New XElement("OptimumClassicII",
            New XElement("version", "1"), New XElement("appelant", "Fidelite"),
            New XElement("database", New XElement("donnees", Path.Combine(Dir, "Donnee.mdb")),
                New XElement("FidelityDb", Path.Combine(Dir, "Fidelity.mdb")), New XElement("temporaire", Path.Combine(Dir, "Temporaire.mdb"))),
            New XElement("option1", "fid"), New XElement("option2", "secret"),
            New XElement("option3", "127.0.0.1:" & ftpPort), New XElement("option4", "OPT"))
        request.Save(Path.Combine(Dir, "LORRONIX_Request_FidALL.XML"))
        ' A display of its own, so that the Return keys reach only this program's message boxes. -noreset: without
        ' it Xvfb resets whenever its last client leaves (each xdotool before the exe connects), and a client
        ' connecting during a reset fails to open the display.
        Using x As Process = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -noreset -screen 0 1024x768x24 -nolisten tcp") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim display As String = ":" & x.StandardOutput.ReadLine().Trim()
            Try
                Dim psi As New ProcessStartInfo("mono", "FideliteAll.exe") With {.WorkingDirectory = Dir, .UseShellExecute = False,
                    .RedirectStandardOutput = True, .RedirectStandardError = True}
                psi.EnvironmentVariables("MONO_IOMAP") = "all"
                psi.EnvironmentVariables("DISPLAY") = display
                Dim output As New Text.StringBuilder()
                Using p As New Process With {.StartInfo = psi}
                    AddHandler p.OutputDataReceived, Sub(s, e) Append(output, e.Data)
                    AddHandler p.ErrorDataReceived, Sub(s, e) Append(output, e.Data)
                    p.Start()
                    p.BeginOutputReadLine()
                    p.BeginErrorReadLine()
                    For i As Integer = 1 To 60
                        If p.WaitForExit(1000) Then Exit For
                        Dim k As New ProcessStartInfo("xdotool", "key Return") With {.UseShellExecute = False}
                        k.EnvironmentVariables("DISPLAY") = display
                        Using key As Process = Process.Start(k)
                            key.WaitForExit()
                        End Using
                    Next
                    Dim ended As Boolean = p.HasExited
                    If Not ended Then p.Kill()
                    p.WaitForExit()
                    SyncLock output
                        Assert.True(ended, "the exe did not end on display " & display & vbLf & output.ToString())
                    End SyncLock
                End Using
            Finally
                x.Kill()
                x.WaitForExit()
            End Try
        End Using
        Return XElement.Load(Path.Combine(Dir, "LORRONIX_Response_FidALL.xml"))
    End Function

    Private Shared Sub Append(output As Text.StringBuilder, line As String)
        SyncLock output
            output.AppendLine(line)
        End SyncLock
    End Sub

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Runs the export against pyftpdlib and returns the lines of the uploaded file (name checked).</summary>
    Private Function RunWithFtp(ByRef response As XElement) As String()
        Dim root As String = Path.Combine(Dir, "ftproot")
        Directory.CreateDirectory(root)
        Dim port As Integer = FreePort()
        ' The exe may end before the server has read the whole upload: the server logs "STOR ... completed=" once
        ' the file is written and closed, and is stopped only then.
        Dim stored As New ManualResetEvent(False)
        Using ftp As New Process With {.StartInfo = New ProcessStartInfo("/usr/bin/python3",
                "-m pyftpdlib -i 127.0.0.1 -p " & port & " -u fid -P secret -w -d """ & root & """") With {.UseShellExecute = False, .RedirectStandardError = True}}
            AddHandler ftp.ErrorDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.Contains(" STOR ") AndAlso e.Data.Contains("completed=") Then stored.Set()
            ftp.Start()
            ftp.BeginErrorReadLine()
            For i As Integer = 1 To 100
                Try
                    Using New TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Thread.Sleep(100)
                End Try
            Next
            Try
                response = Run(port)
                stored.WaitOne(30000)
            Finally
                ftp.Kill()
                ' Until the end of its output, the reader of the server's log still holds that pipe's descriptor, whose
                ' number the next file opened here could take (and lose its content to that reader).
                ftp.WaitForExit()
            End Try
        End Using
        Dim uploaded As String = Path.Combine(root, "123456789_OPT_75001_" & Date.Today.ToString("yyyyMMdd") & ".CSV")
        Assert.True(File.Exists(uploaded), "no upload " & uploaded)
        Return File.ReadAllLines(uploaded)
    End Function

    Private Const Header As String = "Civilite;nom;prenom;mail;mobile;dateNaissance;dateVente"

    <Fact>
    Public Sub ExportUploadsCustomersSeenSinceLastSend()
        MakeDatabases("2024-01-01 00:00:00",
            Customer(1, "Dupont", "Jean", 3, "1970-05-04 00:00:00", 612345678, 0) &
            Customer(2, "Ancien", "Anne", 2, Nothing, 0, 0) &
            Customer(3, "Refus", "Paul", 3, Nothing, 0, -1) &
            Customer(4, "Martin", "Lea", 1, "1990-12-01 00:00:00", 0, 0) &
            Mail(1, "jean@exemple.fr") &
            Optique(1, "2024-06-01 00:00:00", "2024-06-02 00:00:00") &
            Optique(2, "2023-12-20 00:00:00", "2023-12-21 00:00:00") &
            Optique(3, "2024-06-01 00:00:00", "2024-06-02 00:00:00") &
            Optique(4, "2024-03-01 00:00:00", "2024-03-02 00:00:00") &
            Lentille(4, "2024-05-01 00:00:00", "2024-05-03 00:00:00"))
        Dim started As Date = Date.Now.AddSeconds(-1)
        Dim response As XElement = Nothing

        Dim lines As String() = RunWithFtp(response)

        Assert.Equal({Header,
                      "Mr;Dupont;Jean;jean@exemple.fr;0612345678;04/05/1970;02/06/2024",
                      "Melle;Martin;Lea;0;;01/12/1990;03/05/2024"}, lines)
        Assert.Equal("0", response.Descendants("codeErreur").Single().Value.Trim())
        Assert.Equal("La Fonction s'est déroulée avec Succès", response.Descendants("libelleErreur").Single().Value.Trim())
        Assert.InRange(Date.ParseExact(DateEnvoi(), "yyyy-MM-dd HH:mm:ss", Nothing), started, Date.Now)
        ' The local copy is kept as Marketing.CSV and the dated file is removed.
        Assert.Equal(lines, File.ReadAllLines(Path.Combine(Dir, "Marketing.CSV")))
        Assert.Empty(Directory.GetFiles(Dir, "123456789_*"))
    End Sub

    <Fact>
    Public Sub FtpFailurePutsLastSendDateBackAtMidnight()
        MakeDatabases("2024-01-01 15:30:00",
            Customer(1, "Dupont", "Jean", 3, Nothing, 0, 0) &
            Optique(1, "2024-06-01 00:00:00", "2024-06-02 00:00:00"))

        Dim response As XElement = Run(FreePort())

        Assert.Equal("2024-01-01 00:00:00", DateEnvoi())
        Assert.NotEqual("0", response.Descendants("codeErreur").Single().Value.Trim())
    End Sub

    <Fact>
    Public Sub MissingLastSendDateExportsNothing()
        MakeDatabases("2024-01-01 00:00:00",
            Customer(1, "Ancien", "Anne", 2, Nothing, 0, 0) &
            Optique(1, "2010-06-01 00:00:00", "2010-06-02 00:00:00"))
        AccessEngine.Database.Run(Path.Combine(Dir, "Fidelity.mdb"), "DELETE FROM T_Parametres;")

        Run(FreePort())

        ' The local copy of the file that would be sent (Marketing.CSV) is not made.
        Assert.False(File.Exists(Path.Combine(Dir, "Marketing.CSV")))
    End Sub

    <Fact>
    Public Sub Year2000MeansTheLastTwoYears()
        MakeDatabases("2000-01-01 00:00:00",
            Customer(1, "Recent", "Rose", 2, Nothing, 0, 0) &
            Customer(2, "Vieux", "Victor", 3, Nothing, 0, 0) &
            Optique(1, Iso(Date.Today.AddYears(-1)), Iso(Date.Today.AddYears(-1))) &
            Optique(2, Iso(Date.Today.AddYears(-3)), Iso(Date.Today.AddYears(-3))))
        Dim response As XElement = Nothing

        Dim lines As String() = RunWithFtp(response)

        Assert.Equal({Header, "Mme;Recent;Rose;0;;;" & Date.Today.AddYears(-1).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)}, lines)
    End Sub

End Class
