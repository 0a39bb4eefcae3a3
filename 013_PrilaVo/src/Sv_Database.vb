' Reads and writes a local Access database through the ACE OLE DB provider, with the file path
' taken from the Accueil form's ZtSvDb text box. Each public function points the shared Connection
' at that path, opens it, runs its command and closes it again. Calls must therefore not overlap,
' and the connection has to be closed in between, because ConnectionString can only be assigned
' while it is closed. The CPS card data lives in a single T_InfosCPS row with key 1, and situation
' rows point to it through a foreign key of 1. The search functions take their record key from
' Accueil.Zt_Option1 and report the result through a Boolean return value and ByRef outputs.
Imports System.Windows
Imports System.IO.File
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Module Sv_Database


    '02/12/2015 Identifiant des connections ouvertes
    Public Connection As New OleDbConnection
    Public ConnectionBis As New OleDbConnection
    Public ConnectionTer As New OleDbConnection
    Public ConnectionFour As New OleDbConnection

    ''' <summary>
    ''' Runs the command on the shared Connection, already open. When the query fails, Connection is
    ''' closed before the error goes on, so the next function can set its ConnectionString.
    ''' </summary>
    Function ExecuteReaderOrClose(ByVal cmd As OleDbCommand) As OleDbDataReader
        Try
            Return cmd.ExecuteReader()
        Catch
            Connection.Close()
            ' Throw with no argument rethrows the original exception with its stack trace intact,
            ' so the caller still sees the provider's error.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Empties T_InfosCPS and returns an Object holding True on success or False on any failure,
    ''' without showing a message.
    ''' </summary>
    Public Function Delete_flireCPS_Empreinte()

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = "DELETE * FROM T_InfosCPS;"
        Dim ErrorDoublons As String = ""
        Dim cmd As OleDbCommand = Connection.CreateCommand()

        cmd.CommandText = req

        Try
            Connection.Open()
            ' ExecuteReader runs the DELETE even though it returns no rows; the reader is closed
            ' before the connection.
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            ' Closing here leaves Connection closed, so the next function can assign
            ' ConnectionString without the InvalidOperationException that an open connection would
            ' raise.
            Connection.Close()

            Return False

        End Try

    End Function
    Public Function Insert_flireCPS_Empreinte(ByVal typeCarte, ByVal typeIdNat, ByVal numIdNat, ByVal CleIdnat, ByVal codeCivilite, ByVal nomPS, ByVal prenomPS)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = ""
        Dim ErrorDoublons As String = ""

        ' The result is ignored, so if the delete fails the insert still runs and may collide with
        ' an existing key 1.
        Call Delete_flireCPS_Empreinte()

        ' The SELECT has no FROM and yields one row, and its literal 1 fixes Info_CPS_ID. OleDb
        ' binds the ? markers by position, not by the names given to AddWithValue, so the seven
        ' calls below must stay in marker order. The INSERT maps columns by order, so the aliases
        ' after "as" have no effect.
        req = "Insert into T_InfosCPS(Info_CPS_ID, Info_CPS_TYP_CPS, Info_CPS_TYP_IDN, Info_CPS_NUM_IDN, Info_CPS_CLE_IDN, Info_CPS_COD_CIV, Info_CPS_NOM_PRAT, Info_CPS_PNOM_PRAT) select 1 as Info_CPS_ID, ? as typeCarte, ? as typeIdNat, ? as numIdNat, "
        req = req & "? as CleIdnat, ? as codeCivilite, ? as nomPS, ? as prenomPS; "

        Dim cmd As OleDbCommand = Connection.CreateCommand()

        cmd.CommandText = req
        ' "" & value turns every argument into a string, with Nothing becoming an empty string, so
        ' each parameter is sent as text.
        cmd.Parameters.AddWithValue("@typeCarte", "" & typeCarte)
        cmd.Parameters.AddWithValue("@typeIdNat", "" & typeIdNat)
        cmd.Parameters.AddWithValue("@numIdNat", "" & numIdNat)
        cmd.Parameters.AddWithValue("@CleIdnat", "" & CleIdnat)
        cmd.Parameters.AddWithValue("@codeCivilite", "" & codeCivilite)
        cmd.Parameters.AddWithValue("@nomPS", "" & nomPS)
        cmd.Parameters.AddWithValue("@prenomPS", "" & prenomPS)
        Try
            Connection.Open()
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            ' Unlike the delete, a failed insert shows the provider's error text to the user.
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Empties T_InfosSituation_CPS on the same pattern as the CPS delete.
    ''' Insert_flireCPS_Situation does not call it, so rows build up until this runs.
    ''' </summary>
    Public Function Delete_flireCPS_Situation()

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = "DELETE * FROM T_InfosSituation_CPS;"
        Dim ErrorDoublons As String = ""
        Dim cmd As OleDbCommand = Connection.CreateCommand()

        cmd.CommandText = req
        Try
            Connection.Open()
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            Connection.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Adds one situation row tied to CPS row 1 through Info_CPS_ID_FK.
    ''' </summary>
    Public Function Insert_flireCPS_Situation(ByVal numLogSituation, ByVal modeExercice, ByVal statutExercice, ByVal secteurActivite, ByVal typeIdentStruct, ByVal numIdentStruct, ByVal ClenumIdentStruct, ByVal raisSocStruct, ByVal numIdentFact, ByVal ClenumIdentFact, ByVal codeConv, ByVal codeSpec,
                                            ByVal codeZoneTarif, ByVal codeZoneIK, ByVal codeAgr1, ByVal codeAgr2, ByVal codeAgr3, ByVal habSignFact, ByVal habSignLot)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = ""
        Dim ErrorDoublons As String = ""

        req = "Insert into T_InfosSituation_CPS(InfoSituation_CPS_ID, Info_CPS_ID_FK, InfoSituation_CPS_NUM_SIT, InfoSituation_CPS_MODE_EXE, InfoSituation_CPS_STAT_EXE, InfoSituation_CPS_SECT_ACT, InfoSituation_CPS_TYP_IDS, InfoSituation_CPS_NUM_IDS, InfoSituation_CPS_CLE_IDS, InfoSituation_RAIS_STR, InfoSituation_NUM_IDFACPS, InfoSituation_CLE_IDFACPS, InfoSituation_COD_CONV, InfoSituation_COD_SPEC, InfoSituation_COD_Z_TAR, InfoSituation_COD_Z_IK, InfoSituation_COD_AGR1, InfoSituation_COD_AGR2, InfoSituation_COD_AGR3, InfoSituation_H_SIGN_FSE, InfoSituation_H_SIGN_LOT) "
        ' The row key is concatenated into the SQL, not bound. Val reads the leading number of the
        ' argument, so "3" gives "select 3 as InfoSituation_CPS_ID" and non-numeric text gives 0.
        ' The same value is also bound as the first ? for InfoSituation_CPS_NUM_SIT. Aliases such
        ' as numIdNat don't describe the bound values; only position counts.
        req = req & " select " & Val(numLogSituation) & " as InfoSituation_CPS_ID, 1 as Info_CPS_ID_FK, ? as numLogSituation, ? as numIdNat, "
        req = req & "? as statutExercice, ? as secteurActivite, ? as typeIdentStruct, "
        req = req & "? as numIdentStruct, ? as ClenumIdentStruct, ? as raisSocStruct, "
        req = req & "? as numIdentFact, ? as ClenumIdentFact, ? as codeConv, ? as codeSpec, "
        req = req & "? as codeZoneTarif, ? as codeZoneIK, "
        req = req & "? as codeAgr1, ? as codeAgr2, ? as codeAgr3, "
        req = req & "? as habSignFact, ? as habSignLot;"

        Dim cmd As OleDbCommand = Connection.CreateCommand()

        cmd.CommandText = req
        ' There are nineteen markers and nineteen parameters. Together with the two literals they
        ' fill the twenty-one listed columns, so adding a column means adding a marker and a
        ' parameter at the same position.
        cmd.Parameters.AddWithValue("@numLogSituation", "" & numLogSituation)
        cmd.Parameters.AddWithValue("@modeExercice", "" & modeExercice)
        cmd.Parameters.AddWithValue("@statutExercice", "" & statutExercice)
        cmd.Parameters.AddWithValue("@secteurActivite", "" & secteurActivite)
        cmd.Parameters.AddWithValue("@typeIdentStruct", "" & typeIdentStruct)
        cmd.Parameters.AddWithValue("@numIdentStruct", "" & numIdentStruct)
        cmd.Parameters.AddWithValue("@ClenumIdentStruct", "" & ClenumIdentStruct)
        cmd.Parameters.AddWithValue("@raisSocStruct", "" & raisSocStruct)
        cmd.Parameters.AddWithValue("@numIdentFact", "" & numIdentFact)
        cmd.Parameters.AddWithValue("@ClenumIdentFact", "" & ClenumIdentFact)
        cmd.Parameters.AddWithValue("@codeConv", "" & codeConv)
        cmd.Parameters.AddWithValue("@codeSpec", "" & codeSpec)
        cmd.Parameters.AddWithValue("@codeZoneTarif", "" & codeZoneTarif)
        cmd.Parameters.AddWithValue("@codeZoneIK", "" & codeZoneIK)
        cmd.Parameters.AddWithValue("@codeAgr1", "" & codeAgr1)
        cmd.Parameters.AddWithValue("@codeAgr2", "" & codeAgr2)
        cmd.Parameters.AddWithValue("@codeAgr3", "" & codeAgr3)
        cmd.Parameters.AddWithValue("@habSignFact", "" & habSignFact)
        cmd.Parameters.AddWithValue("@habSignLot", "" & habSignLot)
        Try
            Connection.Open()
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Returns True when T_InfosCarteVitale has at least one row whose Info_ETC_ID_FK equals Val of
    ''' Zt_Option1, and False otherwise. For example, "12" looks up 12, while empty or non-numeric
    ''' text looks up 0.
    ''' </summary>
    Public Function Search_Infos_CV()

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = ""
        Dim ErrorDoublons As String = ""

        req = "SELECT T_InfosCarteVitale.Info_ETC_ID_FK FROM T_InfosCarteVitale WHERE (((T_InfosCarteVitale.Info_ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & ")); "

        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = req
        ' Open sits outside any Try, so a failure to open propagates to the caller.
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        ' The body returns on its first pass, so the loop acts as an If and only the first
        ' matching row is examined.
        Do While reader.Read()
            Try
                Connection.Close()
                reader.Close()
                Return True
            Catch ex As Exception
                reader.Close()
                Connection.Close()
                Return False
            End Try
        Loop
        reader.Close()
        Connection.Close()
        Return False

    End Function

    ''' <summary>
    ''' Fills the three ByRef outputs from the first attestation row of the record in Zt_Option1 and
    ''' returns True; with no row it returns False and leaves them untouched.
    ''' </summary>
    Public Function Search_Infos_AMC(ByRef dateUpdate As Date, ByRef ID As Long, ByRef TypeAttestation As String)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = ""
        Dim ErrorDoublons As String = ""

        req = "SELECT T_AttestationAMC.ID, T_AttestationAMC.dateUpdate, T_AttestationAMC.typeAttestationParticuliere FROM T_AttestationAMC WHERE (((T_AttestationAMC.ETC_ID_FK)=" & Val(Accueil.Zt_Option1.Text) & "));"

        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = req
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        Do While reader.Read()
            Try
                ' The fields are converted to Date and Long on assignment. A DBNull in either
                ' throws, and the Catch returns False; if only ID fails, dateUpdate has already
                ' been overwritten.
                dateUpdate = reader("dateUpdate")
                ID = reader("ID")
                TypeAttestation = Tools.nzdbnull(reader("typeAttestationParticuliere"), "")


                Connection.Close()
                reader.Close()
                Return True
            Catch ex As Exception
                reader.Close()
                Connection.Close()
                Return False
            End Try
        Loop
        reader.Close()
        Connection.Close()
        Return False

    End Function


    Public Function Search_Infos_Actes_STS(ByRef id_Acte As Long, ByRef nuligne As Long)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim req As String = ""
        Dim ErrorDoublons As String = ""

        ' nuligne is a Long, so concatenating it can insert only digits and a sign. The two ?
        ' markers take Id_Dossier and then TypeDossier, so the AddWithValue calls below must keep
        ' that order. Zt_Option1 is bound here as text, without Val.
        req = "SELECT T_InfosActes.* FROM T_InfosActes WHERE (((T_InfosActes.Id_Dossier)=?) AND ((T_InfosActes.nuLigne)=" & nuligne & ") AND ((T_InfosActes.TypeDossier)=?));"

        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = req
        cmd.Parameters.AddWithValue("@Id_Dossier", Accueil.Zt_Option1.Text)
        cmd.Parameters.AddWithValue("@TypeDossier", Accueil.Zt_Option2.Text)
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        Do While reader.Read()

            Try
                ' InfosActe_ID is taken from the first matching row only; further rows with the
                ' same folder, line and type are ignored.
                id_Acte = reader("InfosActe_ID")
                Connection.Close()
                reader.Close()
                Return True
            Catch ex As Exception
                id_Acte = 0
                reader.Close()
                Connection.Close()
                Return False
            End Try
        Loop
        ' id_Acte is reset to 0 when no row matches, as it is on error, so 0 accompanies every
        ' False result.
        id_Acte = 0
        reader.Close()
        Connection.Close()
        Return False

    End Function


End Module
