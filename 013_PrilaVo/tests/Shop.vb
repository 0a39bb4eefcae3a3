Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

' PrilaVo ends by killing every process named prilavo, and the windows share one display: one run at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh copy of the built PrilaVo.exe with its folder, its three databases made from
''' databases/*.sql, the AREAFSE stand-in when a test needs it, and the request file read at start.
''' </summary>
Public Class Shop
    Implements IDisposable

    Public ReadOnly Dir As String
    Public ReadOnly Donnees As String
    Public ReadOnly Sv As String
    Public ReadOnly Temporaire As String
    Public ReadOnly Cards As String
    Public Url As String = "127.0.0.1:1"
    Private ReadOnly root As String
    Private service As Process

    Public Sub New()
        Dim built As String = AppDomain.CurrentDomain.BaseDirectory.Replace(Path.DirectorySeparatorChar & "tests" & Path.DirectorySeparatorChar, Path.DirectorySeparatorChar & "src" & Path.DirectorySeparatorChar)
        Dir = Path.Combine(Path.GetTempPath(), "prilavo_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        For Each f As String In Directory.GetFiles(built)
            File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)))
        Next
        root = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(root, "databases"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Donnees = Path.Combine(Dir, "Donnee.mdb")
        Sv = Path.Combine(Dir, "SV140.accdb")
        Temporaire = Path.Combine(Dir, "Temporaire.mdb")
        Cards = Path.Combine(Dir, "cards")
        Directory.CreateDirectory(Cards)
        AccessEngine.Database.Create(Donnees, Path.Combine(root, "databases", "Donnee.sql"))
        AccessEngine.Database.Create(Sv, Path.Combine(root, "databases", "SV140.sql"))
        AccessEngine.Database.Create(Temporaire, Path.Combine(root, "databases", "Temporaire.sql"))
        ' The billing number of the shop's active situation, as the settings job stores it.
        Exec(Sv, "INSERT INTO T_InfoParam (Info_Param_ID, numIdentFact, numAgrement, modepcsc) VALUES (1, '123456789', 'AGR1', 0);")
    End Sub

    ''' <summary>Starts the AREAFSE stand-in on a free port with the cards written in Cards.</summary>
    Public Sub StartAreaFse()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim exe As String = Path.Combine(root, "stubs", "AreaFse", "bin", "Debug", "net48", "AreaFse.exe")
        service = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port & " """ & Cards & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        service.StandardOutput.ReadLine()
        Url = "127.0.0.1:" & port
    End Sub

    ''' <summary>Writes LORRONIX_Request.XML, runs the exe under Mono and returns LORRONIX_Response.xml.
    ''' While it runs, <paramref name="driver"/> (if any) is called once with the exe's process.</summary>
    Public Function Run(appelant As String, Optional options As XElement() = Nothing, Optional driver As Action(Of Process) = Nothing, Optional lang As String = "en_GB.UTF-8") As XElement
        Dim request As New XElement("OptimumClassicII",
            New XElement("version", "1"), New XElement("appelant", appelant),
            New XElement("database", New XElement("donnees", Donnees), New XElement("sv", Sv), New XElement("temporaire", Temporaire)),
            New XElement("url", Url))
        options = If(options, New XElement() {})
        For Each name As String In {"option1", "noFacturation", "noSituation", "modeSecur"}
            If Not options.Any(Function(o) o.Name.LocalName = name) Then request.Add(New XElement(name, ""))
        Next
        request.Add(options)
        request.Save(Path.Combine(Dir, "LORRONIX_Request.XML"))
        File.Delete(Path.Combine(Dir, "LORRONIX_Response.xml"))
        Dim psi As New ProcessStartInfo("mono", "PrilaVo.exe") With {.WorkingDirectory = Dir, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Day-first dates and a decimal point, as the README starts it (LC_ALL would win over LANG).
        psi.EnvironmentVariables("LANG") = lang
        psi.EnvironmentVariables.Remove("LC_ALL")
        psi.EnvironmentVariables("REPORTVIEWER_OUTPUT") = Path.Combine(Dir, "report.txt")
        Dim output As New Text.StringBuilder()
        Using p As Process = Process.Start(psi)
            Dim collect As DataReceivedEventHandler = Sub(o, e)
                                                          SyncLock output
                                                              output.AppendLine(e.Data)
                                                          End SyncLock
                                                      End Sub
            AddHandler p.OutputDataReceived, collect
            AddHandler p.ErrorDataReceived, collect
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            If driver IsNot Nothing Then driver(p)
            If Not p.WaitForExit(60000) Then p.Kill()
        End Using
        Dim response As String = Path.Combine(Dir, "LORRONIX_Response.xml")
        If Not File.Exists(response) Then Throw New FileNotFoundException("no response; PrilaVo wrote: " & Left(output.ToString(), 3000))
        Return XElement.Load(response)
    End Function

    ''' <summary>Code, label and data of a response, e.g. "0|…|noFacturation".</summary>
    Public Shared Function Field(response As XElement, name As String) As String
        Return response.Descendants(name).Single().Value.Trim()
    End Function

    ''' <summary>Waits for a visible window whose title matches <paramref name="title"/>, then sends it clicks
    ''' or keys through xdotool. "click x y" / "dclick x y" are in the form's designer coordinates for a client
    ''' area of <paramref name="width"/> x <paramref name="height"/>, scaled to the window's real size (Mono
    ''' scales forms to its fonts); there is no window manager. Other actions go to xdotool as they are ("type 01").</summary>
    Public Shared Sub Window(title As String, width As Integer, height As Integer, ParamArray actions() As String)
        Dim id As String = Nothing
        For i As Integer = 1 To 60
            id = Xdotool("search --onlyvisible --name """ & title & """").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).LastOrDefault()
            If id IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.False(String.IsNullOrEmpty(id), "window " & title & " did not open")
        Threading.Thread.Sleep(1500)
        Dim geometry = Text.RegularExpressions.Regex.Match(Xdotool("getwindowgeometry " & id), "Geometry: (\d+)x(\d+)")
        Dim sx As Double = CInt(geometry.Groups(1).Value) / width, sy As Double = CInt(geometry.Groups(2).Value) / height
        For Each a As String In actions
            Dim p = a.Split(" "c)
            If p(0) = "click" OrElse p(0) = "dclick" Then
                a = "mousemove --window " & id & " " & CInt(CInt(p(1)) * sx) & " " & CInt(CInt(p(2)) * sy) & " click " & If(p(0) = "dclick", "--repeat 2 ", "") & "1"
            End If
            Xdotool(a)
            Threading.Thread.Sleep(700)
        Next
    End Sub

    Public Shared Function Xdotool(args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim o As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return o
        End Using
    End Function

    ''' <summary>The calls the stand-in received, one "operation?query" a line.</summary>
    Public Function Calls() As String()
        Dim f As String = Path.Combine(Cards, "requests.log")
        Return If(File.Exists(f), File.ReadAllLines(f), New String() {})
    End Function

    Public Sub Exec(db As String, sql As String)
        AccessEngine.Database.Run(db, sql)
    End Sub

    ''' <summary>First column of the first row.</summary>
    Public Function Scalar(db As String, sql As String) As Object
        Using cn As New SqliteConnection("Data Source=" & db & ";Version=3")
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = sql
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If service IsNot Nothing AndAlso Not service.HasExited Then service.Kill()
        Try
            Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub
End Class
