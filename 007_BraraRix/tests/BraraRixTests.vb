Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' BraraRix.exe run as its users start it: a copy of its output folder, LORRONIX_params.xml beside it,
''' an exchange file given with -f:, run under Mono; the optimumResponse and the files written are read back.
''' </summary>
Public Class BraraRixTests
    Implements IDisposable

    Private Shared ReadOnly Repo As String = FindRepo()
    ''' <summary>Holds a connection to the X display, so Xvfb does not reset between two runs of the exe.</summary>
    Private Shared ReadOnly Display As Drawing.Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds
    Private ReadOnly Dir As String = CopyFolder(Built("007_BraraRix", "src"), "brararix_")

    Private Shared Function FindRepo() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(d, "databases"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    ''' <summary>Output folder of a project, same configuration as these tests (bin/Debug/net48).</summary>
    Private Shared Function Built(ParamArray parts As String()) As String
        Dim tail As String = AppDomain.CurrentDomain.BaseDirectory
        tail = tail.Substring(tail.IndexOf(Path.DirectorySeparatorChar & "bin" & Path.DirectorySeparatorChar))
        Return Path.Combine(Repo, Path.Combine(parts)) & tail
    End Function

    Private Shared Function CopyFolder(source As String, prefix As String) As String
        Dim d As String = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(d, Path.GetFileName(f)))
        Next
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    Private Function Folder(name As String) As String
        Dim d As String = Path.Combine(Dir, name)
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Writes LORRONIX_params.xml with the working folders under the test folder.</summary>
    Private Sub WriteParams(ParamArray extra As String())
        Dim values As New Dictionary(Of String, String) From {
            {"logonDirectory", Folder("LOGON")}, {"logonURI", "http://127.0.0.1:1/ws"},
            {"logonFileRequest", "logonRequest.xml"}, {"logonFileResponse", "logonResponse.xml"},
            {"LORRONIX_Exchange", Path.Combine(Dir, "LORRONIX_Request.xml")},
            {"LORRONIX_Response", Path.Combine(Dir, "LORRONIX_Response.xml")},
            {"afficheInfoBulles", "1"}, {"acepDirectory", Folder("ACEP")},
            {"acepOMA2PMS", "oma2pms.txt"}, {"acepPMS2OMA", "pms2oma.txt"},
            {"acepSmartCenter", Path.Combine(Dir, "none.exe")}, {"obnovikDirectory", Folder("OBNOVIK")},
            {"obnovikFileRequest", "obnovikRequest.xml"}, {"obnovikFileResponse", "obnovikResponse.xml"},
            {"obnovikSecurityKey", "KEY"}, {"hoyaiLinkDirectory", Folder("hoyaiLink")}}
        For i As Integer = 0 To extra.Length - 1 Step 2
            values(extra(i)) = extra(i + 1)
        Next
        Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                                 New XElement("params", values.Select(Function(kv) New XElement(kv.Key, kv.Value))))
        doc.Save(Path.Combine(Dir, "LORRONIX_params.xml"))
    End Sub

    Private Function Exchange(iType As String, appelWS As String, client As XElement) As String
        Dim f As String = Path.Combine(Dir, "echange.xml")
        Call New XElement("optimum",
            New XElement("interface", New XElement("nomInterface", iType), New XElement("iType", iType),
                         New XElement("appelWS", appelWS), New XElement("idTransaction", "T-1"),
                         New XElement("PMS", New XElement("nomPMS", "Optimum"), New XElement("versionPMS", "2")),
                         New XElement("opticien", New XElement("login", "opt"), New XElement("passWord", "pw"),
                                      New XElement("numeroCompte", "C42"), New XElement("conseiller", "Marc"))),
            New XElement("commande", New XElement("numCommande", "CMD7"), New XElement("typeVision", "VL")),
            client).Save(f)
        Return f
    End Function

    Private Shared Function Client() As XElement
        Return New XElement("client", New XAttribute("id", "42"),
            New XElement("etatCivil", New XAttribute("titre", "1"), New XElement("nom", "Durand"),
                         New XElement("prenom", "Paul"), New XElement("adr1", "1 rue Haute"),
                         New XElement("codePostal", "75001"), New XElement("ville", "Paris")),
            New XElement("verres",
                New XElement("verre", New XAttribute("oeil", "D"),
                    New XElement("details", New XElement("codeCommande", "VD1"), New XElement("diametrePhysique", "6500"))),
                New XElement("verre", New XAttribute("oeil", "G"),
                    New XElement("details", New XElement("codeCommande", "VG1"), New XElement("diametrePhysique", "7000")))))
    End Function

    ''' <summary>Runs BraraRix.exe under Mono in the test folder and waits for it to end (at most a minute).</summary>
    Private Sub Run(args As String, Optional seconds As Integer = 60)
        Dim psi As New ProcessStartInfo("mono", "BraraRix.exe " & args) With {
            .WorkingDirectory = Dir, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim output As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            Dim errors As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(seconds * 1000) Then p.Kill() : p.WaitForExit() : Throw New TimeoutException(args & " " & output.Result & errors.Result)
        End Using
    End Sub

    Private Function Response() As XElement
        Return XElement.Load(Path.Combine(Dir, "LORRONIX_Response.xml"))
    End Function

    <Fact>
    Public Sub AcepLecture_ReadsTheStationFileIntoBothLenses()
        WriteParams()
        File.WriteAllLines(Path.Combine(Dir, "ACEP", "oma2pms.txt"), {
            "IDCLIENT=42", "SMARTCLIENTINDEX=777", "_CENTERERSTATUS=OK", "EYELENSDISTANCE=12",
            "FRAMELENSWIDTH=52", "FRAMELENSHEIGHT=40", "FRAMEBRIDGEWIDTH=18", "RIGHTHEIGHT=22", "LEFTHEIGHT=21.5", "RIGHTPD=32", "LEFTPD=31.5",
            "MINRIGHTDIAMETER=65", "MINLEFTDIAMETER=60"})
        Run("-f:" & Exchange("ACEP", "LECTURE", Client()))

        Dim r As XElement = Response()
        Assert.Equal("777", r.Element("transaction").Element("idTransaction").Value)
        Assert.Equal("ACEP", r.Element("transaction").Element("nomWS").Value)
        Assert.Equal("OK", r.Element("transaction").Element("status").Value)
        Dim verres = r.Element("verres").Elements("verre").ToList()
        Assert.Equal({"D", "G"}, verres.Select(Function(v) v.Attribute("oeil").Value))
        Assert.Equal({"32", "31.5"}, verres.Select(Function(v) v.Element("demiEcartVL").Value))
        Assert.Equal({"65", "60"}, verres.Select(Function(v) v.Element("diametrePhysique").Value))
        Assert.Equal({"22", "21.5"}, verres.Select(Function(v) v.Element("hauteur").Value))
    End Sub

    <Fact>
    Public Sub AcepLecture_WithoutStationFile_ReportsTheErrorAndThePatient()
        WriteParams()
        Run("-f:" & Exchange("ACEP", "LECTURE", Client()))

        Dim t As XElement = Response().Element("transaction")
        Assert.Equal("1234567890", t.Element("onError").Element("errorCode").Value)
        Assert.Equal("42", t.Element("patientId").Value)
        Assert.Empty(Response().Element("verres").Elements())
    End Sub

    <Fact>
    Public Sub AcepEcriture_WritesOneDiameterLinePerLensAndStartsTheStation()
        Dim station As String = CopyFolder(Built("stubs", "AcepSmartCenter"), "centerer_")
        Try
            Dim pms As String = Path.Combine(Dir, "ACEP", "pms2oma.txt")
            Dim oma As String = Path.Combine(Dir, "ACEP", "oma2pms.txt")
            WriteParams("acepSmartCenter", Path.Combine(station, "AcepSmartCenter.exe"))
            File.WriteAllText(Path.Combine(station, "AcepSmartCenter.exe.config"),
                New XElement("configuration", New XElement("appSettings",
                    New XElement("add", New XAttribute("key", "PMS2OMA"), New XAttribute("value", pms)),
                    New XElement("add", New XAttribute("key", "OMA2PMS"), New XAttribute("value", oma)))).ToString())
            Run("-f:" & Exchange("ACEP", "ECRITURE", Client()))

            Dim lines As String() = File.ReadAllLines(pms)
            Assert.Contains("MINRIGHTDIAMETER=65", lines)
            Assert.Contains("MINLEFTDIAMETER=70", lines)
            Assert.Contains("NAME=Durand", lines)
            Assert.Contains("SALENAME=Marc", lines)
            Dim limit As Date = Now.AddSeconds(20)
            Do Until File.Exists(oma) OrElse Now > limit
                Thread.Sleep(200)
            Loop
            Assert.Contains("MINLEFTDIAMETER=70", File.ReadAllLines(oma))
        Finally
            Directory.Delete(station, True)
        End Try
    End Sub

    ''' <summary>Starts the Logon B2B service stand-in on a free 127.0.0.1 port and points logonURI at it.</summary>
    Private Function StartLogonService(ByRef port As Integer) As Process
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start() : port = CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
        Dim folder As String = CopyFolder(Built("stubs", "LogonB2B"), "logonb2b_")
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", Path.Combine(folder, "LogonB2B.exe") & " " & port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadLine()
        WriteParams("logonURI", "http://127.0.0.1:" & port & "/webservices/ws")
        Return p
    End Function

    Private Shared Sub StopService(p As Process)
        Dim folder As String = Path.GetDirectoryName(p.StartInfo.Arguments.Split(" "c)(0))
        p.Kill() : p.WaitForExit()
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>Creates an incomplete order in the stand-in, as a first INCOMPLETE call does; returns its id.</summary>
    Private Shared Function PostIncomplete(port As Integer) As String
        Using c As New Net.WebClient()
            Dim reply As String = c.UploadString("http://127.0.0.1:" & port & "/webservices/ws?incomplete",
                "<b2bOptic><items><item><referenceNo>Paul Durand</referenceNo></item></items></b2bOptic>")
            Return XElement.Parse(reply).Descendants("confirmedOrderId").First().Value
        End Using
    End Function

    Private Function LogonExchange(appelWS As String, idTransaction As String) As String
        Dim f As String = Exchange("LOGON", appelWS, Client())
        Dim x As XElement = XElement.Load(f)
        x.Element("interface").Element("idTransaction").Value = idTransaction
        x.Element("client").Add(New XElement("monture", New XElement("nom", "Ray"),
            New XElement("boxing", New XElement("A", "52"), New XElement("B", "40"), New XElement("D", "18"))))
        x.Save(f)
        Return f
    End Function

    <Fact>
    Public Sub LogonStatus_ReportsTheStateTheServiceKeeps()
        Dim port As Integer
        Dim service As Process = StartLogonService(port)
        Try
            Dim id As String = PostIncomplete(port)
            Run("-f:" & LogonExchange("STATUS", id))
            Dim t As XElement = Response().Element("transaction")
            Assert.Equal(id, t.Element("idTransaction").Value)
            Assert.Equal("INCOMPLETE", t.Element("status").Value)
            Assert.Empty(t.Element("onError").Elements())
            Dim request As XElement = XElement.Load(Path.Combine(Dir, "LOGON", "logonRequest.xml"))
            Assert.Equal(id, request.Descendants("confirmedOrderId").Single().Value)
        Finally
            StopService(service)
        End Try
    End Sub

    <Fact>
    Public Sub LogonDelete_DeletesTheOrder_AndAnUnknownOrderComesBackAsError()
        Dim port As Integer
        Dim service As Process = StartLogonService(port)
        Try
            Dim id As String = PostIncomplete(port)
            Run("-f:" & LogonExchange("DELETE", id))
            Assert.Equal("OPEN", Response().Element("transaction").Element("status").Value)

            Run("-f:" & LogonExchange("DELETE", "999"))
            Dim onError As XElement = Response().Element("transaction").Element("onError")
            Assert.Equal("404", onError.Element("errorCode").Value)
            Assert.Contains("999", onError.Element("errorText").Value)
        Finally
            StopService(service)
        End Try
    End Sub

    <Fact>
    Public Sub LogonOtherCall_AnswersIncompleteWithTheCallersTransaction()
        WriteParams()
        Run("-f:" & LogonExchange("LECTURE", "T-9"))
        Dim t As XElement = Response().Element("transaction")
        Assert.Equal("T-9", t.Element("idTransaction").Value)
        Assert.Equal("INCOMPLETE", t.Element("status").Value)
        Assert.Equal("LOGON", t.Element("nomWS").Value)
    End Sub

    ''' <summary>Runs BraraRix.exe like Run, pressing Return in its windows each second to close the message boxes it shows.</summary>
    Private Sub RunPressingReturn(args As String, Optional seconds As Integer = 60)
        Dim psi As New ProcessStartInfo("mono", "BraraRix.exe " & args) With {.WorkingDirectory = Dir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            For i As Integer = 1 To seconds
                If p.WaitForExit(1000) Then Exit Sub
                ' each window is focused first: the keys go to the window under the pointer, which earlier tests moved
                Process.Start(New ProcessStartInfo("sh", "-c ""for w in $(xdotool search --onlyvisible --name ''); do xdotool windowfocus $w key Return; done 2>/dev/null""") With {.UseShellExecute = False}).WaitForExit()
            Next
            p.Kill() : p.WaitForExit()
            Throw New TimeoutException(args)
        End Using
    End Sub

    ''' <summary>The service cannot be reached: a reply file left by an earlier call is not taken as this call's reply.</summary>
    <Fact>
    Public Sub LogonStatus_WithTheServiceDown_ReportsAnErrorNotAnEarlierReply()
        WriteParams()
        File.WriteAllText(Path.Combine(Dir, "LOGON", "logonResponse.xml"),
            "<b2bOpticInfo><items><item><confirmedOrderId>555</confirmedOrderId><orderStatus>ORDERED</orderStatus></item></items></b2bOpticInfo>")
        RunPressingReturn("-f:" & LogonExchange("STATUS", "T-5"))
        Dim t As XElement = Response().Element("transaction")
        Assert.NotEqual("555", t.Element("idTransaction").Value)
        Assert.NotEqual("ORDERED", t.Element("status").Value)
        Assert.Equal("INTERNALERROR", t.Element("onError").Element("errorCode").Value)
    End Sub

    ''' <summary>
    ''' The Logon request carries the prescription as given (a cylinder at axis 0, an empty sphere and prism) and its
    ''' creation time with the machine's offset from UTC.
    ''' </summary>
    <Fact>
    Public Sub LogonIncomplete_RequestHoldsThePrescriptionAsGiven_AndTheLocalTimeOffset()
        WriteParams()
        Dim f As String = LogonExchange("INCOMPLETE", "")
        Dim x As XElement = XElement.Load(f)
        x.Descendants("verre").First().Add(New XElement("prescription", New XElement("sphere", ""),
            New XElement("cylindre", "-1.25"), New XElement("axe", "0"), New XElement("prisme1", "")))
        x.Save(f)
        RunPressingReturn("-f:" & f)
        Dim request As XElement = XElement.Load(Path.Combine(Dir, "LOGON", "logonRequest.xml"))
        Assert.Equal({"RIGHT", "LEFT"}, request.Descendants("lens").Select(Function(l) l.Attribute("side").Value))
        Dim rx As XElement = request.Descendants("rxData").First()
        Assert.Equal("", rx.Element("sphere").Value)
        Assert.Equal("-1.25", rx.Element("cylinder").Element("power").Value)
        Assert.Equal("0", rx.Element("cylinder").Element("axis").Value)
        Assert.Null(rx.Element("prism"))
        Assert.EndsWith(DateTimeOffset.Now.ToString("zzz"), request.Descendants("dateTime").First().Value)
    End Sub

    ''' <summary>
    ''' The request is written, posted and the reply saved; the Logon assistant (005) then stops at its hidden
    ''' settings, so the test ends the run once the reply is saved.
    ''' </summary>
    <Fact>
    Public Sub LogonIncomplete_PostsTheOrderAndSavesTheReply()
        Dim port As Integer
        Dim service As Process = StartLogonService(port)
        Try
            Dim psi As New ProcessStartInfo("mono", "BraraRix.exe -f:" & LogonExchange("INCOMPLETE", "")) With {
                .WorkingDirectory = Dir, .UseShellExecute = False}
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Dim reply As String = Path.Combine(Dir, "LOGON", "logonResponse.xml")
            Using p As Process = Process.Start(psi)
                Dim limit As Date = Now.AddSeconds(30)
                Do Until File.Exists(reply) OrElse Now > limit
                    Thread.Sleep(200)
                Loop
                Thread.Sleep(1000)
                If Not p.HasExited Then p.Kill() : p.WaitForExit()
            End Using
            Dim request As XElement = XElement.Load(Path.Combine(Dir, "LOGON", "logonRequest.xml"))
            Assert.Equal("Paul Durand", request.Descendants("referenceNo").Single().Value)
            Assert.Equal({"RIGHT", "LEFT"}, request.Descendants("lens").Select(Function(l) l.Attribute("side").Value))
            Dim item As XElement = XElement.Load(reply).Descendants("item").Single()
            Assert.Equal("INCOMPLETE", item.Element("orderStatus").Value)
            Assert.Equal("Paul Durand", item.Element("referenceNo").Value)
        Finally
            StopService(service)
        End Try
    End Sub

    ''' <summary>Runs a shell script of xdotool steps; at DX DY clicks inside the window named by title.</summary>
    Private Shared Sub Xdo(title As String, steps As String)
        Dim script As String = "w=$(xdotool search --name '" & title & "' | head -1); eval $(xdotool getwindowgeometry --shell $w); " &
            "at() { xdotool mousemove $((X+$1)) $((Y+$2)); sleep 0.3; eval $(xdotool getmouselocation --shell); xdotool windowfocus $WINDOW; xdotool click 1; sleep 0.7; }; " & steps
        Process.Start(New ProcessStartInfo("sh", "-c """ & script & """") With {.UseShellExecute = False}).WaitForExit()
    End Sub

    Private Function Param(name As String) As String
        Return XElement.Load(Path.Combine(Dir, "LORRONIX_params.xml")).Element(name).Value
    End Function

    ''' <summary>Opens the settings dialog (BraraRix.exe -config), waits for its window, runs the steps and ends the program.</summary>
    Private Sub WithConfigDialog(steps As Action)
        Dim psi As New ProcessStartInfo("mono", "BraraRix.exe -config") With {.WorkingDirectory = Dir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Try
                Dim limit As Date = Now.AddSeconds(30)
                Do Until Process.Start(New ProcessStartInfo("xdotool", "search --name ""Gestion des param""") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd().Trim().Length > 0 OrElse Now > limit
                    Thread.Sleep(300)
                Loop
                Thread.Sleep(1500)
                steps()
            Finally
                p.Kill() : p.WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>frmParams (-config): the tooltip box saves "0" at once; btGenereParamsFile recreates the defaults.</summary>
    <Fact>
    Public Sub Config_TooltipBoxSavesAtOnce_AndDefaultsAreRecreated()
        WriteParams()
        WithConfigDialog(Sub()
                             Xdo("Gestion des param", "at 22 141")
                             Assert.Equal("0", Param("afficheInfoBulles"))
                             Xdo("Gestion des param", "at 300 177; sleep 1; for d in $(xdotool search --name 'Supprimer params'); do xdotool windowfocus $d key Return; done; sleep 1.5")
                         End Sub)
        Assert.Equal("1", Param("afficheInfoBulles"))
        Assert.Equal(Path.Combine(Dir, "LORRONIX_params.xml").Replace("LORRONIX_params.xml", "") & "Logon", Param("logonDirectory").Replace("\", "/"))
    End Sub

    ''' <summary>frmParams: the Logon folder box, then the ACEP folder box, each typed and left with Tab: both are saved.</summary>
    <Fact>
    Public Sub Config_TwoFolderBoxesEditedInTurn_AreBothSaved()
        WriteParams()
        Dim logon As String = Folder("L2"), acep As String = Folder("A2")
        ' plain clicks: the text boxes refuse at's windowfocus, and the keys typed after it are lost
        WithConfigDialog(Sub() Xdo("Gestion des param", "c() { xdotool mousemove $((X+$1)) $((Y+$2)) click 1; sleep 0.7; }; " &
            "put() { c $1 $2; xdotool key End shift+Home; xdotool type $3; xdotool key Tab; sleep 1; }; c 84 11; put 377 59 " & logon & "; c 172 11; put 307 82 " & acep))
        Assert.Equal(logon, Param("logonDirectory"))
        Assert.Equal(acep, Param("acepDirectory"))
    End Sub

    ''' <summary>frmParams, Spécial tab: a value typed for a node, another node chosen, then the first again and left with
    ''' Tab: the typed value stays saved.</summary>
    <Fact>
    Public Sub Config_TreeValueChosenAgainAfterAnotherNode_StaysSaved()
        WriteParams()
        WithConfigDialog(Sub() Xdo("Gestion des param", "c() { xdotool mousemove $((X+$1)) $((Y+$2)) click 1; sleep 0.7; }; " &
            "c 281 11; c 60 63; c 457 63; xdotool key End shift+Home; xdotool type demande.xml; c 60 79; c 60 63; c 457 63; xdotool key Tab; sleep 1"))
        Assert.Equal("demande.xml", Param("logonFileRequest"))
    End Sub

    ''' <summary>
    ''' Starts the code-conversion SOAP stand-in on a free port with the code table below, points the program's
    ''' client endpoint (BraraRix.exe.config) at it and makes the lens catalogue with VD1's included colour TG85.
    ''' </summary>
    Private Function StartCodeConversion() As Process
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start() : Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
        Dim folder As String = CopyFolder(Built("stubs", "CodeConversion"), "codeconv_")
        File.WriteAllLines(Path.Combine(folder, "codes.txt"), {
            "lens;VD1;lensCode=HL16;materialCode=160;designCode=SV", "lens;VG1;lensCode=HL15;materialCode=150",
            "color;TG85;colorCode=GREY;colorSaturation=85"})
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", Path.Combine(folder, "CodeConversion.exe") & " " & port &
            " KEY C42 opt pw " & Path.Combine(folder, "codes.txt")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadLine()
        Dim config As String = Path.Combine(Dir, "BraraRix.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("http://www.hoyailog.com/soap/convert", "http://127.0.0.1:" & port & "/soap/convert"))
        Dim catalogue As String = Path.Combine(Dir, "CatVerre.mdb")
        AccessEngine.Database.Create(catalogue, Path.Combine(Repo, "databases", "CatVerre.sql"))
        AccessEngine.Database.Run(catalogue, "INSERT INTO [11_Verres] VALUES ('VD1','F1','M1','O1');" &
            "INSERT INTO [17_Association_Verre_Supplement] VALUES ('VD1','F1','M1','O1','TG85','04','Y');" &
            "INSERT INTO [17_Association_Verre_Supplement] VALUES ('VD1','F1','M1','O1','AR9','04','N');")
        WriteParams()
        Return p
    End Function

    Private Function HoyaExchange(appelWS As String) As String
        Dim f As String = Exchange("HOYAILOG", appelWS, Client())
        Dim x As XElement = XElement.Load(f)
        x.Element("interface").Element("PMS").Add(New XElement("catVerre", Path.Combine(Dir, "CatVerre.mdb")))
        For Each v As XElement In x.Descendants("verre")
            v.Add(New XElement("prescription", New XElement("sphere", "1.25")), New XElement("mesures", New XElement("hauteur", "22")))
        Next
        ' a centre thickness on the right lens only
        x.Descendants("mesures").First().Add(New XElement("epaisseur", "2.4"), New XElement("epaisseurType", "CENTRE"))
        x.Element("client").Add(New XElement("monture", New XElement("nom", "Ray"),
            New XElement("boxing", New XElement("A", "52"), New XElement("B", "40"))))
        x.Save(f)
        Return f
    End Function

    ''' <summary>
    ''' Runs a HOYAILOG job. Mono's WCF client now and then stalls on one call (its wait never ends, the service has
    ''' answered); such a run is ended and the job started again (three tries at most), which gives the same result (the bus session
    ''' is made only after the calls, and a LOAD whose session is gone goes on with CREATE).
    ''' </summary>
    Private Sub RunBus(appelWS As String)
        Environment.SetEnvironmentVariable("HOYAILINK_DIRECTORY", Path.Combine(Dir, "hoyaiLink"))
        For attempt As Integer = 1 To 3
            Try
                Run("-f:" & HoyaExchange(appelWS), 25)
                Exit For
            Catch ex As TimeoutException When attempt < 3
            End Try
        Next
    End Sub

    Private Function Sessions() As String()
        Return Directory.GetDirectories(Path.Combine(Dir, "hoyaiLink"))
    End Function

    <Fact>
    Public Sub HoyailogCreate_ConvertsTheCodesWritesTheRequestAndOpensABusSession()
        Dim service As Process = StartCodeConversion()
        Try
            RunBus("CREATE")
            Dim request As XElement = XElement.Load(Path.Combine(Dir, "OBNOVIK", "obnovikRequest.xml"))
            Assert.Equal("CMD7", request.Attribute("number").Value)
            Assert.Equal({"HL16", "HL15"}, request.Descendants("lens-code").Select(Function(e) e.Value))
            ' VD1's included colour from the catalogue, converted by the service; AR9 is not included
            Assert.Equal("GREY", request.Element("lens-treatments").Element("lens-treatments-right").Element("color").Element("color-code").Value)
            Assert.Null(request.Element("lens-treatments").Element("lens-treatments-left").Element("color"))
            Dim session As String = Sessions().Single()
            Assert.Equal("CMD7", File.ReadAllLines(Path.Combine(session, "session.meta"))(0))
            Assert.Equal(XElement.Load(Path.Combine(session, "consultation-data")).ToString(), request.ToString())
            Assert.Equal("16384 " & Path.GetFileName(session), File.ReadAllText(Path.Combine(Dir, "hoyaiLink", "launched.log")).Trim())
        Finally
            StopService(service)
        End Try
    End Sub

    <Fact>
    Public Sub HoyailogLoad_DeletesTheOrdersSessionThenCreatesItAgain()
        Dim service As Process = StartCodeConversion()
        Try
            RunBus("CREATE")
            Dim first As String = Sessions().Single()
            RunBus("LOAD")
            Dim second As String = Sessions().Single()
            Assert.NotEqual(first, second)
            Assert.Equal("CMD7", File.ReadAllLines(Path.Combine(second, "session.meta"))(0))
        Finally
            StopService(service)
        End Try
    End Sub

    <Fact>
    Public Sub HoyailogStatus_ReadsTheSessionsOrderBackIntoOptimumCodes()
        Dim service As Process = StartCodeConversion()
        Try
            RunBus("CREATE")
            RunBus("STATUS")
            Dim r As XElement = Response()
            Assert.Equal("CMD7", r.Element("transaction").Element("patientCommande").Value)
            Dim verres = r.Element("verres").Elements("verre").ToList()
            Assert.Equal({"D", "G"}, verres.Select(Function(v) v.Attribute("oeil").Value))
            Assert.Equal({"VD1", "VG1"}, verres.Select(Function(v) v.Element("code").Value))
            Assert.Equal("TG85", verres(0).Element("supplements").Element("supplement").Attribute("code").Value)
            Assert.Equal({"52", "52"}, verres.Select(Function(v) v.Element("boxingA").Value))
            ' the left lens, without a thickness of its own, does not take the right lens's
            Assert.Equal({"2.4", "0"}, verres.Select(Function(v) v.Element("epaisseurCalculee").Value))
            Assert.Equal({"CENTER", "EDGE"}, verres.Select(Function(v) v.Element("epaisseurPoint").Value))
        Finally
            StopService(service)
        End Try
    End Sub
End Class
