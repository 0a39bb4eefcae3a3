' Sends attachment records from the T_InfosTalneVex table of the Access database named in
' Accueil.ZtSvDb. transmettrePJ walks every pending row, and TransmettrePJ_unique handles the
' single row whose ID is typed in Accueil.Zt_Option2. Both rebuild the file's archive path under
' Accueil.Zt_Option1 and delete the row through Delete_docTalnevex when that file is missing.
' Otherwise they look up the invoice date and executant, then call f_ajouterPJ, ws_AjouterPJ and
' r_ws_AjouterPJ in that order, and update_pjSocr stores the returned code and label, marking the
' row sent only on a zero code. The send loops and Delete_docTalnevex share the module's
' Connection, while update_pjSocr opens its own connection, and Get_infos_pj only checks whether
' the ID in Accueil.Zt_Option5 exists.
Imports System.Data.OleDb
Imports System
Imports PrilaVo.Tools
Imports PrilaVo.Sv_Facturation
Partial Module Sv_Database

#Region "Sinistre talnevex"
    ''' <summary>
    ''' Returns False on both the normal path and the error path, so the outcome of each row is
    ''' recorded only in T_InfosTalneVex, not in the return value.
    ''' </summary>
    Public Function transmettrePJ()
        Dim Num_Fact_start As String = ""
        Dim getnofact As Boolean = False
        Dim Numfact_cloture As String = ""
        Dim numFact_en_cours As String = ""
        Dim numfact_avalider As String = ""
        Dim exec_sql As String = ""
        ' Of the variables passed here, only Num_Fact_start is used afterwards, as an argument to
        ' f_ajouterPJ and ws_AjouterPJ for every row sent.
        Call Get_noFacturation(Num_Fact_start, numFact_en_cours, getnofact, numfact_avalider, Numfact_cloture, exec_sql)
        ' The connection string is set again on each call, so the database path currently in
        ' Accueil.ZtSvDb is the one opened.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim Sql As String = ""
        Dim Chemin As String = ""
        Dim nomfic As String = ""
        Dim posInStr As Integer = 0
        Dim chemin_archivage_temp As String = ""
        Dim Nature As String = ""
        Dim IdDossier As Long = 0
        Dim numfact As Long = 0
        Dim iteration As Integer = 0
        Dim Num_Executant As String = ""
        Dim Mode As String = ""
        Dim debourTP As String = ""

        Dim facture_Lunettes As Boolean
        Dim Facture_Lentilles As Boolean


        Dim TP As String = ""
        Dim DateFacture As Date
        Dim DateAction As Date
        Dim HreAction As Long
        Dim Id_docTalnevex As Long

        Dim confirm As Boolean = False


        ' A row is pending while Pointage is set, the send date is null and idDossier is positive.
        ' update_pjSocr clears Pointage and sets the send date only on success, so a sent row
        ' leaves this selection on the next run and a failed one stays in it.
        Sql = "SELECT T_InfosTalneVex.* " & _
        "FROM T_InfosTalneVex " & _
        "WHERE (((T_InfosTalneVex.Pointage)=True) AND ((T_InfosTalneVex.InfosTalneVex_DateEnvoi) Is Null) AND ((T_InfosTalneVex.idDossier)>0))" & _
        " ORDER BY T_InfosTalneVex.InfosTalneVex_NUMFAC;"

        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = Sql
        Connection.Open()
        Dim Reader As OleDbDataReader = cmd.ExecuteReader()
        While Reader.Read()
            ' Any exception in a row shows its message, closes Connection and ends the whole run
            ' with False, so the rows after it wait for the next call.
            Try
                Chemin = nzdbnull(Reader("InfosTalneVex_Chemin"), "")

                nomfic = nzdbnull(Reader("InfosTalneVex_nom"), "")
                IdDossier = nzdbnull(Reader("idDossier"), 0)
                Nature = nzdbnull(Reader("InfosTalneVex_Nature"), "")
                Mode = nzdbnull(Reader("InfosTalneVex_Mode"), "")
                numfact = nzdbnull(Reader("InfosTalneVex_NUMFAC"), 0)
                ' InStr returns 0 when Chemin lacks the Sv140Talnevex\ marker, and such a row is
                ' skipped without any change, so it stays pending.
                posInStr = InStr(Chemin, "Sv140Talnevex\")
                Id_docTalnevex = nzdbnull(Reader("InfosTalneVex_ID"), 0)
                DateAction = nzdbnull(Reader("InfosTalneVex_DateGeneration"), Date.MinValue)
                HreAction = nzdbnull(Reader("InfosTalneVex_HreGeneration"), 0)


                If posInStr > 0 Then
                    ' InStr is 1-based and the marker is 14 characters long, so index posInStr + 12
                    ' is the marker's closing backslash. The 7 characters taken are that backslash
                    ' plus the next 6. Chemin needs at least 6 characters after the marker, or
                    ' Substring throws and the Catch ends the run.
                    chemin_archivage_temp = Accueil.Zt_Option1.Text & "\Sv140Talnevex\" & Chemin.Substring(posInStr + 12, 7) & "\" & nomfic
                    debourTP = "00000000"
                    ' When the archive file is missing, the record is deleted instead of sent, so
                    ' it leaves the pending set for good.
                    If controle_fileExist(chemin_archivage_temp) = False Then
                        confirm = Delete_docTalnevex(Id_docTalnevex)
                    Else

                        ' DateFacture is reset before the searches so that, if neither search sets
                        ' it, debourTP falls back to 00000000 below.
                        DateFacture = Date.MinValue
                        facture_Lunettes = search_facture_Lunettes_byid_nofact(numfact, IdDossier, DateFacture, TP)
                        ' The lentilles invoice is searched only when the lunettes search returns
                        ' False.
                        If facture_Lunettes = False Then
                            Facture_Lentilles = search_facture_Lentilles_byid_nofact(numfact, IdDossier, DateFacture, TP)
                        End If

                        If DateFacture <> Date.MinValue Then
                            debourTP = Format(DateFacture, "yyyyMMdd")
                        Else
                            debourTP = "00000000"
                        End If
                        ' TP and Num_Executant are declared before the loop and not cleared
                        ' between rows in this method, so an earlier row's value remains unless a
                        ' later lookup replaces it.
                        If TP > "" Then
                            confirm = Search_Prescripteur_Executant_byname_cnx(TP, Num_Executant)
                        End If
                        ' A date formatted yyyyMMdd gives eight digits with a positive Val, while
                        ' the 00000000 fallback gives 0, so a row with no invoice date is not sent
                        ' and stays pending.
                        If Val(debourTP) > 0 Then


                            ' The Boolean results of f_ajouterPJ and ws_AjouterPJ are overwritten
                            ' without being tested. Only the values read back by r_ws_AjouterPJ
                            ' decide what update_pjSocr stores.
                            confirm = f_ajouterPJ(Nature, Mode, DateAction, HreAction, Num_Fact_start, Num_Executant, chemin_archivage_temp)
                            confirm = ws_AjouterPJ(numfact, IdDossier, debourTP, Num_Fact_start)


                            Dim numret As String = ""
                            Dim libRet As String = ""
                            Dim codeTypeError As String = ""
                            Dim LibTypeError As String = ""
                            confirm = r_ws_AjouterPJ(numret, libRet, codeTypeError, LibTypeError)
                            ' LibTypeError goes into update_pjSocr's idPJ parameter, so on a zero
                            ' code it is the value written to the idPJ column.
                            confirm = update_pjSocr(Id_docTalnevex, numret, libRet, LibTypeError)
                        End If
                    End If
                    iteration = iteration + 1
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                Connection.Close()
                Return False
            End Try
        End While

        Reader.Close()
        Connection.Close()
        Return False
    End Function
    ''' <summary>
    ''' Runs the same steps as transmettrePJ for one row chosen by the ID in Zt_Option2. There is no
    ''' Pointage or send-date filter, so an already sent row can be sent again, and a non-numeric
    ''' entry becomes 0 through Val.
    ''' </summary>
    Public Function TransmettrePJ_unique()
        Dim Num_Fact_start As String = ""
        Dim getnofact As Boolean = False
        Dim Numfact_cloture As String = ""
        Dim numFact_en_cours As String = ""
        Dim numfact_avalider As String = ""
        Dim exec_sql As String = ""
        Call Get_noFacturation(Num_Fact_start, numFact_en_cours, getnofact, numfact_avalider, Numfact_cloture, exec_sql)

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim Sql As String = ""
        Dim Chemin As String = ""
        Dim nomfic As String = ""
        Dim posInStr As Integer = 0
        Dim chemin_archivage_temp As String = ""
        Dim Nature As String = ""
        Dim IdDossier As Long = 0
        Dim numfact As Long = 0
        Dim iteration As Integer = 0
        Dim Num_Executant As String = ""
        Dim Mode As String = ""
        Dim debourTP As String = ""

        Dim facture_Lunettes As Boolean
        Dim Facture_Lentilles As Boolean


        Dim TP As String = ""
        Dim DateFacture As Date
        Dim DateAction As Date
        Dim HreAction As Long
        Dim Id_docTalnevex As Long

        Dim confirm As Boolean = False

        Sql = "SELECT T_InfosTalneVex.* " & _
        "FROM T_InfosTalneVex " & _
        "WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=" & Val(Accueil.Zt_Option2.Text) & ") AND ((T_InfosTalneVex.idDossier)>0));"


        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = Sql
        Connection.Open()
        Dim Reader As OleDbDataReader = cmd.ExecuteReader()
        While Reader.Read()
            Try
                Chemin = nzdbnull(Reader("InfosTalneVex_Chemin"), "")

                nomfic = nzdbnull(Reader("InfosTalneVex_nom"), "")
                IdDossier = nzdbnull(Reader("idDossier"), 0)
                Nature = nzdbnull(Reader("InfosTalneVex_Nature"), "")
                Mode = nzdbnull(Reader("InfosTalneVex_Mode"), "")
                numfact = nzdbnull(Reader("InfosTalneVex_NUMFAC"), 0)
                posInStr = InStr(Chemin, "Sv140Talnevex\")
                Id_docTalnevex = nzdbnull(Reader("InfosTalneVex_ID"), 0)
                DateAction = nzdbnull(Reader("InfosTalneVex_DateGeneration"), Date.MinValue)
                HreAction = nzdbnull(Reader("InfosTalneVex_HreGeneration"), 0)


                If posInStr > 0 Then
                    ' With Chemin C:\A\Sv140Talnevex\ABC123\f.pdf, posInStr is 6 and Substring(18,
                    ' 7) gives \ABC123. The path becomes the Zt_Option1 text, \Sv140Talnevex\,
                    ' \ABC123, a backslash and nomfic.
                    chemin_archivage_temp = Accueil.Zt_Option1.Text & "\Sv140Talnevex\" & Chemin.Substring(posInStr + 12, 7) & "\" & nomfic
                    debourTP = "00000000"
                    If controle_fileExist(chemin_archivage_temp) = False Then
                        ' As in the batch method, a missing archive file removes the record rather
                        ' than leaving it for a later attempt.
                        confirm = Delete_docTalnevex(Id_docTalnevex)
                    Else
                        DateFacture = Date.MinValue
                        facture_Lunettes = search_facture_Lunettes_byid_nofact(numfact, IdDossier, DateFacture, TP)
                        If facture_Lunettes = False Then
                            Facture_Lentilles = search_facture_Lentilles_byid_nofact(numfact, IdDossier, DateFacture, TP)
                        End If

                        If DateFacture <> Date.MinValue Then
                            debourTP = Format(DateFacture, "yyyyMMdd")
                        Else
                            debourTP = "00000000"
                        End If
                        If TP > "" Then
                            confirm = Search_Prescripteur_Executant_byname_cnx(TP, Num_Executant)
                        End If
                        If Val(debourTP) > 0 Then

                            confirm = f_ajouterPJ(Nature, Mode, DateAction, HreAction, Num_Fact_start, Num_Executant, chemin_archivage_temp)

                            confirm = ws_AjouterPJ(numfact, IdDossier, debourTP, Num_Fact_start)

                            Dim numret As String = ""
                            Dim libRet As String = ""
                            Dim codeTypeError As String = ""
                            Dim LibTypeError As String = ""
                            confirm = r_ws_AjouterPJ(numret, libRet, codeTypeError, LibTypeError)
                            confirm = update_pjSocr(Id_docTalnevex, numret, libRet, LibTypeError)
                        End If
                    End If
                    iteration = iteration + 1
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                Connection.Close()
                Return False
            End Try
        End While

        Reader.Close()
        Connection.Close()
        Return False
    End Function
    ''' <summary>
    ''' Val turns the untyped argument into the number placed in the SQL, so a non-numeric value
    ''' deletes by ID 0.
    ''' </summary>
    Public Function Delete_docTalnevex(ByVal Id_DocTalnevex)
        Dim Sql As String = "DELETE T_InfosTalneVex.InfosTalneVex_ID" & _
            " FROM T_InfosTalneVex" & _
            " WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=" & Val(Id_DocTalnevex) & "));"
        Dim req As String = ""
        Dim cmd As System.Data.OleDb.OleDbCommand = Connection.CreateCommand
        cmd.CommandText = Sql
        ' Expects Connection to be open already, as it is inside the send loops. A failure
        ' returns False and the row stays pending for the next run.
        Try
            Dim rederX As OleDbDataReader = cmd.ExecuteReader
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' All parameters are ByRef, so cutting libRetour to 255 characters also changes the caller's
    ''' variable.
    ''' </summary>
    Public Function update_pjSocr(ByRef Id_DocTalnevex, ByRef codeRetour, ByRef libRetour, ByRef idPJ)
        Dim Conne As New System.Data.OleDb.OleDbConnection
        Conne.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        If Len(libRetour) > 255 Then
            libRetour = libRetour.Substring(0, 255)
        End If

        ' Only the date part comes from the clock. The time part is fixed at six zeros, giving a
        ' 14-character yyyyMMdd000000 string.
        Dim dateheureEtatDossier As String = Format(Date.Now, "yyyyMMdd") & "000000"
        Dim Sql As String = ""


        ' A zero code counts as success: the row is unflagged, gets the date from Access Date() as
        ' its send date, and stores idPJ. Any other code records only the error code and label,
        ' leaving Pointage set and the send date null, so transmettrePJ selects the row again.
        If Val(codeRetour) = 0 Then
            ' Each text value passes through Protected_Quote before being placed between single
            ' quotes in the SQL.
            Sql = "UPDATE T_InfosTalneVex SET " & _
            "T_InfosTalneVex.dateHeureEtatDossier = '" & dateheureEtatDossier & "', " & _
            "T_InfosTalneVex.Pointage = 0, " & _
            "T_InfosTalneVex.InfosTalneVex_DateEnvoi  = Date() " & _
            ", T_InfosTalneVex.C_Erreur = " & Val(codeRetour) & _
            ", T_InfosTalneVex.InfosTalneVex_LibelError = '" & Protected_Quote(libRetour) & _
            "', T_InfosTalneVex.idPJ = '" & Protected_Quote(idPJ) & _
            "' WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=" & Val(Id_DocTalnevex) & "));"
        Else
            Sql = "UPDATE T_InfosTalneVex SET " & _
            "T_InfosTalneVex.C_Erreur = " & Val(codeRetour) & _
            ", T_InfosTalneVex.InfosTalneVex_LibelError = '" & Protected_Quote(libRetour) & _
            "' WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=" & Val(Id_DocTalnevex) & "));"
        End If

        Dim cmd As OleDbCommand = Conne.CreateCommand
        cmd.CommandText = Sql
        ' Open and ExecuteReader sit inside the Try. A failure closes the connection and returns
        ' False, and the row stays pending.
        Dim reder As OleDbDataReader = Nothing
        Try
            Conne.Open()
            reder = cmd.ExecuteReader
            reder.Close()
            Conne.Close()
            Return True
        Catch ex As Exception
            If reder IsNot Nothing Then reder.Close()
            Conne.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True as soon as one row matches the ID in Zt_Option5. It returns False when no row
    ''' matches or on an error, and it reads no column.
    ''' </summary>
    Public Function Get_infos_pj()

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"
        Dim sql As String = ""
        sql = "SELECT T_InfosTalneVex.*, T_InfosTalneVex.InfosTalneVex_ID " & _
            "FROM T_InfosTalneVex " & _
            "WHERE (((T_InfosTalneVex.InfosTalneVex_ID)=" & Val(Accueil.Zt_Option5.Text) & "));"
        Dim cmd As OleDbCommand = Connection.CreateCommand
        cmd.CommandText = sql
        Connection.Open()
        Dim Reader As OleDbDataReader = cmd.ExecuteReader()
        ' The loop never reaches a second row, because the first successful Read closes the reader
        ' and returns.
        While Reader.Read()
            Try

                Reader.Close()
                Connection.Close()
                Return (True)
            Catch ex As Exception

                MsgBox(ex.Message)
                Reader.Close()
                Connection.Close()
                Return (False)
            End Try
        End While
        Reader.Close()
        Connection.Close()
        Return (False)
    End Function
#End Region


End Module
