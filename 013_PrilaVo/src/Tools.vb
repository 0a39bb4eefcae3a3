' Shared helpers for the forms. They escape quotes, turn a truth value into "1" or "0", substitute
' a default for DBNull or Nothing, and archive request and response XML files in a monthly folder.
' They also show an XML file in a named form's text box, compute an age from two date fields,
' append timestamped log lines, Base64-encode a file and end processes by name. Several helpers
' read controls on Accueil directly, so that form must hold valid values before they run.
Imports System.IO
Imports System.Xml
Module Tools
    Public Function Protected_Quote(ByVal Chaine_Str As Object) As String
        Dim chaine_retour As String = ""
        ' Each quote character is doubled, so l'acte becomes l''acte.
        Chaine_Str = Replace(Chaine_Str, """", """""")
        Chaine_Str = Replace(Chaine_Str, "'", "''")
        Protected_Quote = Chaine_Str
    End Function
    Public Function Return_1_0_checked(ByVal chaine_str As Object) As String
        ' A value equal to True yields "1"; any other value yields "0".
        If chaine_str = True Then
            Return_1_0_checked = "1"
        Else
            Return_1_0_checked = "0"
        End If
    End Function

    Public Function Archivage_Request_Response(ByVal Flux As Object, ByVal F_Name As Object, ByVal SourceFile As Object)
        Dim NewDir As String, NewFile As String
        ' The archive root is sv140 inside the folder of the path typed in ZtWrkDb.
        NewDir = Path.GetDirectoryName(Accueil.ZtWrkDb.Text) & "\sv140"
        If Directory.Exists(NewDir) Then
        Else
            System.IO.Directory.CreateDirectory(NewDir)
        End If
        ' Archives are grouped by year and month, one subfolder each.
        NewDir = Path.GetDirectoryName(Accueil.ZtWrkDb.Text) & "\sv140\" & Format(Date.Now, "yyyyMM")
        If Directory.Exists(NewDir) Then
        Else
            System.IO.Directory.CreateDirectory(NewDir)
        End If
        ' Milliseconds in the name keep rapid successive archives apart, and the copy overwrites
        ' any same-named file.
        NewFile = NewDir & "\" & Flux & "_" & F_Name & "_" & Format(Date.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmssfff") & ".xml"
        ' If the source is absent nothing is copied, yet the function still returns True.
        If My.Computer.FileSystem.FileExists(SourceFile) Then
            System.IO.File.Copy(SourceFile, NewFile, True)
        End If

        Archivage_Request_Response = True
    End Function

    Public Function ReadXMLFromFile(ByVal XMLFromFile As String, ByVal refForm As String)

        Dim textReader As XmlTextReader = New XmlTextReader(XMLFromFile)
        Dim laValeur As String = ""
        Dim Xml As String = My.Computer.FileSystem.ReadAllText(XMLFromFile, System.Text.Encoding.UTF8)
        ' An unrecognised refForm changes no text box but still returns True.
        Select Case refForm
            Case "creerParamPS"
                creerParamPS.Rt_xml.Text = Xml
            Case "creerOrganisme"
                creerOrganisme.Rt_xml.Text = Xml
            Case "facturer-simuler"
                Facturer.Rt_xml.Text = Xml
            Case "ajouterPJ"
                Accueil.ZT_XML.Text = Xml
        End Select

        ReadXMLFromFile = True
    End Function

    Public Function nzdbnull(ByRef m_v As Object, Optional ByRef ch_Retour As Object = Nothing) As String
        If IsDBNull(m_v) Then
            nzdbnull = ch_Retour
        Else
            nzdbnull = m_v
        End If
    End Function
    ''' <summary>
    ''' Unlike nzdbnull, this substitutes the default for Nothing rather than DBNull.
    ''' </summary>
    Public Function nz(ByRef m_v As Object, Optional ByRef ch_Retour As Object = Nothing) As String
        If IsNothing(m_v) Then
            nz = ch_Retour
        Else
            nz = m_v
        End If
    End Function
    Public Function calcul_age()
        Dim Dt1, Dt2 As Date, Result As Integer
        Dt1 = CDate(Accueil.Zt_Option11.Text)
        Dt2 = CDate(Accueil.Zt_Option12.Text)
        Result = Val(Dt1.Year) - Val(Dt2.Year)
        ' One year is removed when Dt2's month and day fall after Dt1's. For example, Dt1 in month
        ' 3 on day 10 and Dt2 in month 3 on day 20 gives the year difference minus one.
        If Dt2.Month > Dt1.Month Then
            Result = Result - 1
        End If
        If Dt2.Month = Dt1.Month And Dt2.Day > Dt1.Day Then
            Result = Result - 1
        End If
        calcul_age = Result
    End Function
    Public Function controle_fileExist(ByRef n_File) As Object
        If My.Computer.FileSystem.FileExists(n_File) Then
            controle_fileExist = True
        Else
            controle_fileExist = False
        End If
    End Function
    Public Function logs_prilavo(ByRef LogMessage As Object) As Object
        ' The log file is opened in append mode for every call and closed after the single line is
        ' written.
        Dim objwriter As New System.IO.StreamWriter(Application.StartupPath & "\AreaLogs.TXT", True)

        Dim NewMessage As String = Format(Now, "yyyyMMddHHmmss") & " - " & LogMessage
        objwriter.WriteLine(NewMessage)
        objwriter.Close()
        logs_prilavo = True
    End Function
    Public Function EncodeFile(ByRef srcFile As Object, ByRef dest As Object) As Object
        Dim inStream As New FileStream(srcFile, FileMode.Open)
        Dim inData(inStream.Length() - 1) As Byte
        inStream.Read(inData, 0, inStream.Length())
        inStream.Close()
        Dim b64 As String = Convert.ToBase64String(inData)
        ' The encoded text is returned through the ByRef argument, not through the return value.
        dest = b64
        EncodeFile = True
    End Function
    Public Sub KillProcess(ByVal ProcessName As String)
        ' Every running process with that name is ended, not only the first.
        For Each pr As Process In Process.GetProcessesByName(ProcessName)
            pr.Kill()
        Next
    End Sub

End Module
