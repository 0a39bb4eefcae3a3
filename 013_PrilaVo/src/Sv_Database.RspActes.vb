' Writes decoded payment-response records into an Access database through OLE DB and reads some of
' them back. Every public function points the shared Connection at the file named in
' Accueil.ZtSvDb.Text, binds its values as positional ? parameters, opens the connection, runs the
' command and closes it before each Return. Numeric inputs pass through SqlNumber and
' six-character day-month-year dates through SqlDate, so typed values rather than raw text reach
' the database. Insert functions show any error in a message box and return False; search
' functions hand results back through their ByRef arguments and return True only after reading a
' row.
Imports System.Data.OleDb
Imports System.Globalization

Partial Module Sv_Database

    ''' <summary>
    ''' Turns loose input into a typed parameter value. Non-string objects pass through unchanged.
    ''' Strings are tried first as a whole number, then as a floating-point number, using the
    ''' invariant culture so the decimal separator is always a dot.
    ''' </summary>
    Private Function SqlNumber(ByVal value As Object) As Object
        If value IsNot Nothing AndAlso Not TypeOf value Is String Then Return value
        ' Concatenating with "" makes Nothing an empty string, so a missing value never throws
        ' here.
        Dim text As String = ("" & value).Trim()
        Dim whole As Long
        ' For example, " 0042 " becomes the Long 42, and "12.50" fails here and moves on to the
        ' Double test.
        If Long.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, whole) Then Return whole
        Dim number As Double
        ' "12.50" becomes 12.5. "12,50" fails here because NumberStyles.Float does not accept a
        ' comma.
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number
        ' Unparsable or empty text is returned trimmed and sent as a string, so the database
        ' decides whether it accepts it.
        Return text
    End Function

    ''' <summary>
    ''' Expects ddMMyy text and always places the year in the 2000s. Input shorter than six
    ''' characters makes Substring throw, and callers check for Nothing or zero before calling.
    ''' </summary>
    Private Function SqlDate(ByVal value As String) As Object
        ' For example, "150324" becomes "15/03/2024".
        Dim text As String = value.Substring(0, 2) & "/" & value.Substring(2, 2) & "/20" & value.Substring(4, 2)
        Dim result As Date
        If Date.TryParseExact(text, "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, result) Then Return result
        ' An impossible date such as "310224" ("31/02/2024") fails the exact parse and is returned
        ' as the rebuilt text, not as a Date.
        Return text
    End Function

    ''' <summary>
    ''' Inserts one row into T_rspActes. The untyped ByRef arguments are Objects; none of them is
    ''' written back. Returns True on success and False after showing the error.
    ''' </summary>
    Public Function Insert_Infos_rspActes(ByRef id_Rsp, ByRef norme, ByRef dateExec, ByRef montantDemandeAMO, ByRef montantDemandeAMC, ByRef codePresta, ByRef TraitementAMO, ByRef TraitementAMC, ByRef montantPaiementAMO, ByRef montantPaiementAMC, ByRef numDestAMC, ByRef idAdherent, ByRef IdFacture)
        ' The connection string is rebuilt on every call, so a changed database path takes effect
        ' on the next insert.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""
        Dim dateexecution As Object = DBNull.Value
        Dim datedette As String = ""
        ' With Object operands, an empty string also compares equal to Nothing, so a blank date is
        ' stored as NULL.
        If dateExec = Nothing Then
            dateexecution = DBNull.Value
        Else
            dateexecution = SqlDate(dateExec)
        End If
        Dim OK As Boolean = True
        sql = "INSERT INTO T_rspActes ( Id_Rsp, norme, dateExec, montantDemandeAMO, montantDemandeAMC, codePresta, traitementAMO, traitementAMC, montantPaiementAMO, montantPaiementAMC, numDestAMC, idAdherent, Id_InfosFact ) "
        ' OLE DB binds ? markers by position, not by name. The AS aliases only label the SELECT
        ' columns, and INSERT...SELECT maps them onto the listed columns in order: 13 markers for
        ' 13 columns.
        sql &= "SELECT ? AS Id_Rsp, ? AS norme, ? AS dateExec, ? AS montantDemandeAMO, ? AS montantDemandeAMC, ? AS codePresta, ? AS traitementAMO, ? AS traitementAMC, ? AS montantPaiementAMO, ? AS montantPaiementAMC, ? AS numDestAMC, ? AS idAdherent, ? AS IdFacture; "
        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        ' The @ names are ignored by the OLE DB provider, so these AddWithValue calls must stay in
        ' the same order as the ? markers.
        cmd.Parameters.AddWithValue("@id_Rsp", SqlNumber(id_Rsp))
        ' Text columns receive "" rather than NULL when the argument is Nothing.
        cmd.Parameters.AddWithValue("@norme", "" & norme)
        cmd.Parameters.AddWithValue("@dateExec", dateexecution)
        cmd.Parameters.AddWithValue("@montantDemandeAMO", SqlNumber(montantDemandeAMO))
        cmd.Parameters.AddWithValue("@montantDemandeAMC", SqlNumber(montantDemandeAMC))
        cmd.Parameters.AddWithValue("@codePresta", "" & codePresta)
        cmd.Parameters.AddWithValue("@traitementAMO", "" & TraitementAMO)
        cmd.Parameters.AddWithValue("@traitementAMC", "" & TraitementAMC)
        cmd.Parameters.AddWithValue("@montantPaiementAMO", SqlNumber(montantPaiementAMO))
        cmd.Parameters.AddWithValue("@montantPaiementAMC", SqlNumber(montantPaiementAMC))
        cmd.Parameters.AddWithValue("@numDestAMC", "" & numDestAMC)
        cmd.Parameters.AddWithValue("@idAdherent", "" & idAdherent)
        cmd.Parameters.AddWithValue("@IdFacture", SqlNumber(IdFacture))
        Try
            Connection.Open()
            ' ExecuteReader runs the INSERT. The reader is closed before the connection so the
            ' connection can close cleanly.
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            ' Opening the connection is inside the Try, so a missing or locked database file also
            ' ends up here and returns False.
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one debt line into T_rspMFI, in the same way as Insert_Infos_rspActes.
    ''' </summary>
    Public Function Insert_Infos_rspMFI(ByRef id_Rsp, ByRef refDette, ByRef dateDette, ByRef natureDette, ByRef natureOperation, ByRef montantMFI, ByRef montantSolde, ByRef IdFacture, ByRef tvirement)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""
        Dim dateexecution As Object = DBNull.Value
        If dateDette = Nothing Then
            dateexecution = DBNull.Value
        Else
            dateexecution = SqlDate(dateDette)
        End If
        Dim OK As Boolean = True
        sql = "INSERT INTO T_rspMFI ( Id_Rsp, refDette, dateDette, natureDette, natureOperation, montantMFI, montantSolde, Id_InfosFact, totalPaiement ) "
        ' By position, IdFacture fills Id_InfosFact and tvirement fills totalPaiement.
        sql &= "SELECT ? AS Id_Rsp, ? AS refDette, ? AS dateDette, ? AS natureDette, ? AS natureOperation, ? AS montantMFI, ? AS montantSolde, ? AS IdFacture, ? AS tvirement;"
        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@id_Rsp", SqlNumber(id_Rsp))
        cmd.Parameters.AddWithValue("@refDette", "" & refDette)
        cmd.Parameters.AddWithValue("@dateDette", dateexecution)
        cmd.Parameters.AddWithValue("@natureDette", "" & natureDette)
        cmd.Parameters.AddWithValue("@natureOperation", "" & natureOperation)
        cmd.Parameters.AddWithValue("@montantMFI", SqlNumber(montantMFI))
        cmd.Parameters.AddWithValue("@montantSolde", SqlNumber(montantSolde))
        cmd.Parameters.AddWithValue("@IdFacture", SqlNumber(IdFacture))
        cmd.Parameters.AddWithValue("@tvirement", SqlNumber(tvirement))
        Try
            Connection.Open()
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Looks up a T_rspMFI row by debt reference and writes its invoice id and total payment into
    ''' the ByRef arguments.
    ''' </summary>
    Public Function search_refdette(ByRef refDette, ByRef IdFacture, ByRef totalPaiement)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""

        ' Rows whose Id_InfosFact is zero or negative are excluded, so a match always carries a
        ' positive invoice id.
        sql = "SELECT T_rspMFI.refDette, T_rspMFI.Id_InfosFact, T_rspMFI.totalPaiement FROM T_rspMFI WHERE (((T_rspMFI.refDette)=?) AND ((T_rspMFI.Id_InfosFact)>0));"

        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@refDette", "" & refDette)
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        ' Each branch returns inside the loop, so at most one row is read. Without ORDER BY, which
        ' matching row comes first is not defined.
        While reader.Read()
            Try
                IdFacture = nzdbnull(reader("Id_InfosFact"), 0)
                totalPaiement = nzdbnull(reader("totalPaiement"), 0)
                reader.Close()
                Connection.Close()
                Return True
            Catch
                IdFacture = 0
                reader.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' When no row is found, IdFacture is reset to 0 and totalPaiement keeps the caller's
        ' value.
        IdFacture = 0
        reader.Close()
        Connection.Close()
        Return False
    End Function


    ''' <summary>
    ''' Totals the payments recorded in T_rspPaiements for one invoice id and writes the sum into
    ''' tvirement.
    ''' </summary>
    Public Function search_totalvirements(ByRef idfacture, ByRef tvirement)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""

        ' Grouping by Id_InfosFact and filtering in HAVING gives at most one row. For example,
        ' payments of 100 and 50.5 for invoice 7 give tvirement = 150.5, and an id of 0 never
        ' matches.
        sql = "SELECT Sum(T_rspPaiements.totalPaiement) AS tvirement, T_rspPaiements.Id_InfosFact FROM T_rspPaiements GROUP BY T_rspPaiements.Id_InfosFact HAVING (((T_rspPaiements.Id_InfosFact)=? And (T_rspPaiements.Id_InfosFact)<>0));"

        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@idfacture", SqlNumber(idfacture))
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        While reader.Read()
            Try

                ' The grouped sum is read through nzdbnull, with 0 as the fallback argument.
                tvirement = nzdbnull(reader("tvirement"), 0)
                reader.Close()
                Connection.Close()
                Return True
            Catch
                tvirement = 0
                reader.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' When no row is found, idfacture is set to 0 and tvirement is left unchanged.
        idfacture = 0
        reader.Close()
        Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Inserts one "other payment" header row into T_rspautrePaiement from its code, amount and
    ''' response id.
    ''' </summary>
    Public Function insert_infos_rspautPAiements(ByRef Code, ByRef montantPaiement, ByRef Id_Rsp)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""
        Dim dateexecution As String = ""
        Dim datedette As String = ""

        ' Three positional markers fill code, montantPaiement and Id_Rsp, in that order.
        sql = "INSERT INTO T_rspautrePaiement ( code, montantPaiement, Id_Rsp ) SELECT ? AS code, ? AS montantPaiement, ? AS Id_Rsp;"
        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@code", "" & Code)
        cmd.Parameters.AddWithValue("@montantPaiement", SqlNumber(montantPaiement))
        cmd.Parameters.AddWithValue("@Id_Rsp", SqlNumber(Id_Rsp))
        Try
            Connection.Open()
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Finds the ID of a T_rspautrePaiement row by exact match on response id, code and amount.
    ''' Called with the same values just passed to insert_infos_rspautPAiements, it yields the key
    ''' that insert_infos_rspautPAiementsDetail stores as Id_autPaiement.
    ''' </summary>
    Public Function Search_Infos_rspautPAiements(ByRef code, ByRef montantPaiement, ByRef id_Rsp, ByRef id_Paiement)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""

        ' The amount is compared for equality. Both functions convert it with SqlNumber, so the
        ' same input text produces the same parameter value.
        sql = "SELECT T_rspautrePaiement.ID FROM T_rspautrePaiement WHERE (((T_rspautrePaiement.Id_Rsp)=?) AND ((T_rspautrePaiement.code)=?) AND ((T_rspautrePaiement.montantPaiement)=?));"
        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@id_Rsp", SqlNumber(id_Rsp))
        cmd.Parameters.AddWithValue("@code", "" & code)
        cmd.Parameters.AddWithValue("@montantPaiement", SqlNumber(montantPaiement))
        Connection.Open()
        Dim reader As OleDbDataReader = ExecuteReaderOrClose(cmd)
        ' Only the first matching row is used, so identical header rows all resolve to whichever
        ' ID is read first.
        While reader.Read()
            Try
                id_Paiement = nzdbnull(reader("ID"), 0)
                reader.Close()
                Connection.Close()
                Return True
            Catch
                id_Paiement = 0
                reader.Close()
                Connection.Close()
                Return False
            End Try
        End While
        ' When no row matches, id_Paiement is 0.
        id_Paiement = 0
        reader.Close()
        Connection.Close()
        Return False
    End Function


    ''' <summary>
    ''' Inserts one detail line under an other-payment header, with optional period start and end
    ''' dates. Returns True on success and False after showing the error.
    ''' </summary>
    Public Function insert_infos_rspautPAiementsDetail(ByRef id_Paiement, ByRef code, ByRef libelle, ByRef numSecuOuvrantDroits, ByRef dateNaissOuvrantDroits, ByRef rangNaissOD, ByRef periode, ByRef dateDebutPeriode, ByRef dateFinPeriode, ByRef montantPaiementDet, ByRef IdFacture)
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " + Accueil.ZtSvDb.Text + ";"
        Dim sql As String = ""
        Dim dateFinpariode As Object = DBNull.Value
        Dim dateDebutpariode As Object = DBNull.Value
        Dim pbservations As String = ""

        ' Val reads leading digits, so "" or "000000" gives 0 and stores NULL, while "150324"
        ' gives 150324 and is converted by SqlDate.
        If Val(dateDebutPeriode) > 0 Then
            dateDebutpariode = SqlDate(dateDebutPeriode)
        Else
            dateDebutpariode = DBNull.Value
        End If
        If Val(dateFinPeriode) > 0 Then
            dateFinpariode = SqlDate(dateFinPeriode)
        Else
            dateFinpariode = DBNull.Value
        End If
        sql = "INSERT INTO T_rspautrePaiementDetail ( Id_autPaiement, code, libelle, numSecuOuvrantDroits, dateNaissOuvrantDroits, rangNaiss, periode, dateDebutPeriode, dateFinPeriode, montantPaiement, Id_InfosFact ) "
        sql &= "SELECT ? AS Id_autPaiement, ? AS code, ? AS libelle, ? AS numSecuOuvrantDroits, ? AS dateNaissOuvrantDroits, ? AS rangNaiss, ? AS periode, ? AS dateDebutPeriode, ? AS dateFinPeriode, ? AS montantPaiement, ? AS IdFacture;"
        Dim cmd As OleDbCommand = Connection.CreateCommand()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@id_Paiement", SqlNumber(id_Paiement))
        cmd.Parameters.AddWithValue("@code", "" & code)
        cmd.Parameters.AddWithValue("@libelle", "" & libelle)
        cmd.Parameters.AddWithValue("@numSecuOuvrantDroits", "" & numSecuOuvrantDroits)
        ' The date of birth is stored as text as received; it does not go through SqlDate.
        cmd.Parameters.AddWithValue("@dateNaissOuvrantDroits", "" & dateNaissOuvrantDroits)
        ' The birth rank is converted with SqlNumber, so "1" is sent as the number 1.
        cmd.Parameters.AddWithValue("@rangNaissOD", SqlNumber(rangNaissOD))
        cmd.Parameters.AddWithValue("@periode", "" & periode)
        cmd.Parameters.AddWithValue("@dateDebutPeriode", dateDebutpariode)
        cmd.Parameters.AddWithValue("@dateFinPeriode", dateFinpariode)
        cmd.Parameters.AddWithValue("@montantPaiementDet", SqlNumber(montantPaiementDet))
        cmd.Parameters.AddWithValue("@IdFacture", SqlNumber(IdFacture))
        Try
            Connection.Open()
            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            reader.Close()
            Connection.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Connection.Close()
            Return False
        End Try

    End Function

End Module
