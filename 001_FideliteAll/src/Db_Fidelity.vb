' Reads and rewrites the Date_Envoi field of the T_Parametres row whose ID_Parametre is 1, in an
' Access database whose path is taken from the Accueil.ZtFidDb text box. All three functions share
' the module-level Connection: each one resets its connection string, opens it, runs one query and
' closes it before returning. One function reads the stored date, one sets it to the database's
' current time, and one writes back a given date.
Imports System.Data.OleDb

Module Db_Fidelity


    ''' <summary>
    ''' Assigning ConnectionString is only allowed while the connection is closed, so every path
    ''' through each function closes it again.
    ''' </summary>
    Public Connection As New OleDb.OleDbConnection

    Public Function Get_Derniere_Date_Maj(ByRef LAstDteMaj)

        Dim query As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader


        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtFidDb.Text & ";"


        query = ""

        query = "SELECT T_Parametres.* FROM T_Parametres WHERE (((T_Parametres.ID_Parametre)=1));"


        command = Connection.CreateCommand

        command.CommandText = query

        Connection.Open()
        reader = command.ExecuteReader()

        ' The loop returns on the first row. If no row exists, the function falls through to
        ' return False and leaves LAstDteMaj unchanged.
        Do Until reader.Read = False

            Try


                LAstDteMaj = Tools.nzdbnull(reader("Date_Envoi"), "")


                reader.Close()

                Connection.Close()

                Get_Derniere_Date_Maj = True
                Exit Function

            Catch ex As Exception

                ' If reading the field fails, the ByRef output is cleared to Nothing before
                ' returning False.
                LAstDteMaj = Nothing
                reader.Close()

                Connection.Close()


                Get_Derniere_Date_Maj = False

                Exit Function

            End Try


        Loop

        reader.Close()
        Connection.Close()


        Get_Derniere_Date_Maj = False
        Exit Function
    End Function

    Public Function Update_Derniere_Date_Maj()

        Dim query As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader


        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtFidDb.Text & ";"


        query = ""

        query = "UPDATE T_Parametres SET T_Parametres.Date_Envoi = Now() WHERE (((T_Parametres.ID_Parametre)=1));"

        command = Connection.CreateCommand

        command.CommandText = query


        Try


            Connection.Open()
            ' ExecuteReader runs the UPDATE statement, and the reader is closed without being
            ' read. Now() is evaluated by the database engine, not by .NET.
            reader = command.ExecuteReader()

            reader.Close()
            Connection.Close()

            Update_Derniere_Date_Maj = True

        Catch ex As Exception

            Connection.Close()
            ' The same command is retried once. If the retry also throws, the Finally block closes
            ' the connection and the exception leaves the function instead of returning False.
            Try
                Connection.Open()
                reader = command.ExecuteReader()
                reader.Close()
            Finally
                Connection.Close()
            End Try

            Update_Derniere_Date_Maj = False

        End Try
    End Function


    Public Function Update_Derniere_Date_Maj_Error(ByRef LAstDteMaj)

        Dim query As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim strDate_Ecr As String

        strDate_Ecr = Format(LAstDteMaj.Month, "00") & "/" & Format(LAstDteMaj.Day, "00") & "/" & Format(LAstDteMaj.Year, "0000") & " 00:00:00"


        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtFidDb.Text & ";"


        query = ""

        query = "UPDATE T_Parametres SET T_Parametres.Date_Envoi = #" & strDate_Ecr & "# WHERE (((T_Parametres.ID_Parametre)=1));"


        command = Connection.CreateCommand

        command.CommandText = query


        Try


            Connection.Open()
            reader = command.ExecuteReader()

            reader.Close()
            Connection.Close()

            Update_Derniere_Date_Maj_Error = True

        Catch ex As Exception


            ' Reports code "100" and the exception message on the Accueil form before the retry.
            Accueil.ZtCode.Text = "100"
            Accueil.ZtLibelle.Text = ex.Message

            ' nouvelle tentative
            Connection.Close()
            Try
                Connection.Open()
                reader = command.ExecuteReader()
                reader.Close()
            Finally
                Connection.Close()
            End Try

            Update_Derniere_Date_Maj_Error = False

        End Try
    End Function


End Module
