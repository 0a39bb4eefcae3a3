' Reads the parameter row with Info_Param_ID 1 from the Access database whose path is typed in
' Accueil.ZtSvDb, and returns its fields through the ByRef arguments. The shared ConnectionFour is
' closed, repointed, then reopened for the reader. The function returns True once the first row is
' copied, and False when no row matches or reading a field fails.
Partial Module Sv_Database

    Public Function Get_noFacturation_Error(ByRef numIdentFact As String, Optional ByRef numAgrement As String = "", Optional ByRef topenvoyer As Boolean = False, Optional ByRef Zonemsg As String = "", Optional ByRef dernMajLots As String = "", Optional ByRef dernMajRSP As String = "")

        Logs_PrilaVo("Etat Connection  - " & ConnectionFour.State)
        ' The connection string can only be changed while the connection is closed, so any open
        ' state is ended first.
        If Val(ConnectionFour.State) = System.Data.ConnectionState.Open Then : ConnectionFour.Close()
        End If

        Logs_PrilaVo("Chemin Connection  - " & Accueil.ZtSvDb.Text)
        PrilaVo.ConnectionFour.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Logs_PrilaVo("Lancement SQL")
        Dim SQL As String = ""

        SQL = "SELECT T_InfoParam.* FROM T_InfoParam WHERE (((T_InfoParam.Info_Param_ID)=1));"

        Logs_PrilaVo("Get_noFacturation - " & SQL)
        Dim cmd As OleDb.OleDbCommand = ConnectionFour.CreateCommand
        cmd.CommandText = SQL
        PrilaVo.ConnectionFour.Open()
        Dim myReader As OleDb.OleDbDataReader = cmd.ExecuteReader

        While myReader.Read
            Try
                numIdentFact = Nzdbnull(myReader.Item("numIdentFact"), "0")
                Logs_PrilaVo("Get_noFacturation 1 - noFacturation : " & numIdentFact)
                ' An 8-character value gets one leading zero, e.g. 12345678 becomes 012345678.
                If Len(numIdentFact) = 8 Then
                    numIdentFact = "0" & numIdentFact
                End If
                Logs_PrilaVo("Get_noFacturation 2 - noFacturation : " & numIdentFact)
                numAgrement = Nzdbnull(myReader.Item("numAgrement"), "")
                ' If this value comes back as an empty string, CBool throws, and the outer Catch
                ' returns False.
                topenvoyer = CBool(Nzdbnull(myReader.Item("InterdireEnvoiPJabs"), ""))
                Zonemsg = Nzdbnull(myReader.Item("zoneMsg"), "")
                dernMajLots = Nzdbnull(myReader.Item("dernMajLots"), "")
                dernMajRSP = Nzdbnull(myReader.Item("dernMajRSP"), "")
                Try
                    Logs_PrilaVo("Get_noFacturation myReader.close")
                    myReader.Close()
                    Logs_PrilaVo("Get_noFacturation Sortie myReader.close")
                Catch ex As Exception
                    Logs_PrilaVo("Get_noFacturation myReader.close Err")
                End Try

                Try
                    Return True
                Catch ex As Exception
                    Logs_PrilaVo("Get_noFacturation Connection.close Err")
                    MsgBox(ex.Message)
                    Return True
                End Try

            Catch ex As Exception
                MsgBox(ex.Message)
                ' On failure the number is blanked, and the reader and the connection are closed.
                numIdentFact = ""
                myReader.Close()
                ConnectionFour.Close()
                Return False
            End Try
        End While
        ' Reached only when the query returns no row.
        Return False

    End Function

End Module
