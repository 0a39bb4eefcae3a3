Imports System.IO

Module Tools

    ''' <summary>
    ''' Fonction qui sécurise les Quotes dans les chaines
    ''' </summary>
    Public Function Protected_Quote(ByVal Chaine_Str) As String
        Dim Destination_S As String = ""

        ' Each double quote is doubled, so a"b becomes a""b.
        Chaine_Str = Replace(Chaine_Str, Chr(34), Chr(34) & Chr(34))
        ' Each single quote is doubled, so O'Neil becomes O''Neil. The two replacements touch
        ' different characters, so their order does not matter.
        Chaine_Str = Replace(Chaine_Str, "'", "''")
        Protected_Quote = Chaine_Str
    End Function

    Public Function Return_1_0_checked(ByVal chaine_str) As String
        ' Only a value equal to True gives "1". Anything else gives "0".
        If chaine_str = True Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

    Public Function Archivage_File(ByVal SourceFile)
        ' The destination name is fixed, so each call overwrites the previous Marketing.CSV in the
        ' startup folder.
        Dim Dest As String = Application.StartupPath + "\Marketing.CSV"
        If My.Computer.FileSystem.FileExists(SourceFile) = True Then
            File.Copy(SourceFile, Dest, True)
        End If
        ' Returns True even when the source file does not exist.
        Return True
    End Function

    ''' <summary>
    ''' Test la valeur. Si elle est <c>DBNull</c>, retourne la valeur par défaut spécifiée.
    ''' </summary>
    ''' <param name="m_v">valeur à tester</param>
    ''' <param name="ch_Retour">valeur de retour si <paramref name="m_v"/> est <c>DBNull</c></param>
    Public Function nzdbnull(ByRef m_v, ByRef ch_Retour) As String

        Dim isnulll As Boolean
        isnulll = IsDBNull(m_v)
        If isnulll = True Then
            Return ch_Retour
        Else
            Return CStr(m_v)
        End If

    End Function
    ''' <summary>
    ''' Test la valeur. Si elle est <c>Nothing</c>, retourne la valeur par défaut spécifiée.
    ''' </summary>
    Public Function nz(ByRef m_v, ByRef ch_Retour) As String

        Dim isnoo As Boolean
        isnoo = IsNothing(m_v)
        If isnoo = True Then
            Return ch_Retour
        Else
            Return m_v
        End If

    End Function

    ''' <summary>
    ''' Controle si le fichier existe
    ''' </summary>
    ''' <param name="n_File">Nom du fichier à valider</param>
    ''' <returns>Boolean</returns>
    Public Function controle_fileExist(ByRef n_File)
        If My.Computer.FileSystem.FileExists(n_File) = True Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Ecriture du Log de Fidelity
    ''' </summary>
    ''' <param name="LogMessage">Message à logger</param>
    ''' <returns>True</returns>
    Public Function logs_Fidelity(ByRef LogMessage)
        ' Opened in append mode, so the log grows across runs and is created if absent.
        Dim swFich As New IO.StreamWriter(Application.StartupPath + "\logs_Fidelity.TXT", True)

        Dim LWriter As String
        ' Each line starts with a 14-digit timestamp, then " - ", then the message.
        LWriter = Format(Now, "yyyyMMddHHmmss") & " - " & LogMessage
        swFich.WriteLine(LWriter)

        swFich.Close()
        Return True
    End Function

    Public Function EncodeFile(ByRef srcFile, ByRef dest)
        Dim my_file As New IO.FileStream(srcFile, FileMode.Open)
        ' VB arrays take an upper bound, hence Length - 1. A 10-byte file gives indices 0 to 9.
        Dim my_b(my_file.Length - 1) As Byte

        my_file.Read(my_b, 0, my_file.Length)
        my_file.Close()
        ' The result goes back through the ByRef parameter. Its length is 4 × ceil(n / 3), so 10
        ' bytes give 16 characters.
        dest = Convert.ToBase64String(my_b)

        Return True
    End Function

    ''' <summary>
    ''' Procedure qui envoie le fichier en FTP
    ''' </summary>
    ''' <param name="Nam_File">Nom du fichier à copier</param>
    ''' <param name="Nam_File_FTP">Nom du fichier à créer en FTP</param>
    Public Function put_file_ftp(ByRef Nam_File, ByRef Nam_File_FTP)
        Try
            Dim Ser_Ftp As String
            Dim User_Ftp As String
            Dim Pwd_Ftp As String

            ' The host, user and password are read from the Accueil text boxes each time this
            ' runs.
            Ser_Ftp = "ftp://" + Accueil.Zt_Option3.Text
            User_Ftp = Accueil.Zt_Option1.Text
            Pwd_Ftp = Accueil.Zt_Option2.Text

            Dim request As Net.FtpWebRequest = Net.FtpWebRequest.Create(Ser_Ftp + "/" & Nam_File_FTP)
            request.Credentials = New Net.NetworkCredential(User_Ftp, Pwd_Ftp)
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            Dim bFile() As Byte = System.IO.File.ReadAllBytes(Nam_File)
            Using stream As Stream = request.GetRequestStream()

                stream.Write(bFile, 0, bFile.Length)
            End Using
            Return True

        Catch ex As Exception
            ' Any failure shows a message box and returns False instead of raising.
            MsgBox("Erreur :" + vbCrLf + ex.ToString)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Supprime La Fichier marketing passé en param
    ''' </summary>
    ''' <param name="FileToDelete">Nom du fichier à supprimer</param>
    ''' <returns>True</returns>
    Public Function Delete_Marketing_File(ByRef FileToDelete)
        ' A missing file is not an error, and the function always returns True.
        If System.IO.File.Exists(FileToDelete) = True Then
            System.IO.File.Delete(FileToDelete)
        End If
        Return True
    End Function

End Module
