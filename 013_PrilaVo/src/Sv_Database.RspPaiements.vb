' Imports the OleDb types for the Access (ACE) database behind the shared module-level Connection.
' The code records payment and rejection returns in T_rspPaiements and finds invoice IDs in
' T_InfosFacture. Insert_Infos_rspPaiements normalizes loosely typed ByRef inputs into a 39-value
' parameterized INSERT. The two search functions write the first matching Info_Facture_ID into
' their ByRef IdFacture argument. The insert's last argument is stored in Id_InfosFact. Every
' public function repoints Connection at the path in Accueil.ZtSvDb, then opens and closes it
' itself.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Module Sv_Database
    
    ''' <summary>
    ''' Returns True once the row is inserted. It returns False when the accounting date is zero or
    ''' when any step inside the Try throws. Of all the ByRef arguments, only premierRejet is
    ''' written back, so only that caller variable can change.
    ''' </summary>
    Public Function Insert_Infos_rspPaiements(ByRef dateHeureGeneration, _
                                             ByRef typeEmetFic, _
                                             ByRef numEmetFic, _
                                             ByRef typeDestFic, _
                                             ByRef numDestFic, _
                                             ByRef nomFic, _
                                             ByRef dateFic, _
                                             ByRef norme, _
                                             ByRef numMandat, _
                                             ByRef numDestRegl, _
                                             ByRef topRSPDRE, _
                                             ByRef dateComptable, _
                                             ByRef refLot, _
                                             ByRef dateLot, _
                                             ByRef numFacture, _
                                             ByRef dateFacture, _
                                             ByRef numSecu, _
                                             ByRef dateNaissBenef, _
                                             ByRef rangNaiss, _
                                             ByRef nomBenef, _
                                             ByRef prenomBenef, _
                                             ByRef typeRetour, _
                                             ByRef risque, _
                                             ByRef numOC, _
                                             ByRef lienArchiv, _
                                             ByRef libVirement1, _
                                             ByRef libVirement2, _
                                             ByRef opReglementAMC, _
                                             ByRef traitementPartAMC, _
                                             ByRef totalPaiement, _
                                             ByRef totalAMO, _
                                             ByRef totalAMC, _
                                             ByRef totalMFI, _
                                             ByRef totalAutrePaiement, _
                                             ByRef premierRejet, _
                                             ByRef topPaiement, _
                                             ByRef topRejet, _
                                             ByRef topDiffere, _
                                             ByRef IdFacture)

        ' ******************************************************************************************
        '*      MAJ d'une Demande / Paiement dans la table T_rspPaiements
        '****************************************************************************************** 

        Dim stringSQL As String
        Dim command As OleDbCommand
        Dim Reader As OleDbDataReader
        ' These Booleans start as False, so a flag that is neither 0 nor 1 matches no Case and is
        ' stored as False.
        Dim topDifferee, topRejetee, topPaye, topRspDreVal As Boolean
        Dim InsertInfos As Boolean
        Dim numFac As String

        ' Connection is shared with the rest of the module, so each call must set the path before
        ' opening it.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        stringSQL = ""

        ' ********************************************************************************
        '   Dates recues au format JJMMAA, enregistrees en JJ/MM/20AA
        ' ********************************************************************************

        If Val(dateComptable) = 0 Then
            Insert_Infos_rspPaiements = False
            Exit Function
        Else

            ' ********************************************************************************
            '   Numero Facture / Avoir  ---   NumFac (Retenu Pour Controle)
            ' ********************************************************************************
            If Val(numFacture) > 0 Then
                ' Going through Val drops leading zeros and trailing non-digits, so "000123" is
                ' stored as "123". The search functions normalize their lookup number the same
                ' way.
                numFac = Trim(Val(numFacture))
            Else
                ' Zero, negative or non-numeric invoice numbers are stored as an empty string
                ' rather than as null.
                numFac = ""
            End If

            ' Case Is = compares the incoming value numerically, so 0 and 1 work whether they
            ' arrive as numbers or as digit strings.
            Select Case topRSPDRE
                Case Is = 0
                    topRspDreVal = False
                Case Is = 1
                    topRspDreVal = True
            End Select

            Select Case topPaiement
                Case Is = 0
                    topPaye = False
                Case Is = 1
                    topPaye = True
            End Select

            Select Case topRejet
                Case Is = 0
                    topRejetee = False
                Case Is = 1
                    topRejetee = True
            End Select

            Select Case topDiffere
                Case Is = 0
                    topDifferee = False
                Case Is = 1
                    topDifferee = True
            End Select

            InsertInfos = True

            ' An empty or Nothing first rejection is stored as "." instead. Because the parameter
            ' is ByRef, the caller's variable also becomes ".".
            If String.IsNullOrEmpty(premierRejet) = True Then premierRejet = "."

            stringSQL = "INSERT INTO T_rspPaiements " _
                & "( dateHeureGeneration, typeEmetFic, numEmetFic, typeDestFic, " _
                & "numDestFic, nomFic, dateFic, norme, numMandat, numDestRegl, " _
                & "topRSPDRE, dateComptable, refLot, dateLot, numFacture, dateFacture, " _
                & "numSecu, dateNaissBenef, rangNaiss, nomBenef, prenomBenef, typeRetour, " _
                & "risque, numOC, lienArchiv, libVirement1, libVirement2, " _
                & "opReglementAMC, traitementPartAMC, totalPaiement, totalAMO, totalAMC, totalMFI, " _
                & "totalAutrePaiement, premierRejet, topPaiement, topRejet, topDiffere, " _
                & "Id_InfosFact ) "

            ' There are 39 placeholders, one per listed column. OleDb binds ? by position and
            ' ignores the "@..." names, so the order of the AddWithValue calls decides where each
            ' value lands. For example, "@idfacture" fills Id_InfosFact.
            stringSQL = stringSQL _
                & "VALUES ( ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " _
                & "?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " _
                & "?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " _
                & "?, ?, ?, ?, ?, ?, ?, ?, ? );"


            ' Only the SQL text with its placeholders is logged, not the values.
            logs_prilavo("Insert_Infos_rspPaiements - " & stringSQL)

            command = Connection.CreateCommand()
            command.CommandText = stringSQL
            Try
                ' AsText makes Nothing arrive as an empty string rather than as a null parameter.
                command.Parameters.AddWithValue("@dateHeureGeneration", AsText(dateHeureGeneration))
                command.Parameters.AddWithValue("@typeEmetFic", AsText(typeEmetFic))
                command.Parameters.AddWithValue("@numEmetFic", AsText(numEmetFic))
                command.Parameters.AddWithValue("@typeDestFic", AsText(typeDestFic))
                command.Parameters.AddWithValue("@numDestFic", AsText(numDestFic))
                command.Parameters.AddWithValue("@nomFic", AsText(nomFic))
                ' Unlike dateLot and dateFacture, dateFic is converted with no zero check. A value
                ' shorter than six characters throws here and is handled by the Catch.
                command.Parameters.AddWithValue("@dateFic", DateFromJJMMAA(dateFic))
                command.Parameters.AddWithValue("@norme", AsText(norme))
                command.Parameters.AddWithValue("@numMandat", AsText(numMandat))
                command.Parameters.AddWithValue("@numDestRegl", AsText(numDestRegl))
                command.Parameters.AddWithValue("@topRSPDRE", topRspDreVal)
                command.Parameters.AddWithValue("@dateComptable", DateFromJJMMAA(dateComptable))
                command.Parameters.AddWithValue("@refLot", AsText(refLot))
                ' The optional dates become DBNull when they are empty or zero, and stay out of
                ' DateFromJJMMAA.
                If Val(dateLot) > 0 Then
                    command.Parameters.AddWithValue("@dateLot", DateFromJJMMAA(dateLot))
                Else
                    command.Parameters.AddWithValue("@dateLot", DBNull.Value)
                End If
                command.Parameters.AddWithValue("@numFacture", numFac)
                If Val(dateFacture) > 0 Then
                    command.Parameters.AddWithValue("@dateFacture", DateFromJJMMAA(dateFacture))
                Else
                    command.Parameters.AddWithValue("@dateFacture", DBNull.Value)
                End If
                command.Parameters.AddWithValue("@numSecu", AsText(numSecu))
                ' The birth date is stored as received text and is not converted.
                command.Parameters.AddWithValue("@dateNaissBenef", AsText(dateNaissBenef))
                ' Numeric fields go through Val, so an empty or non-numeric value is stored as 0.
                command.Parameters.AddWithValue("@rangNaiss", Val(rangNaiss))
                command.Parameters.AddWithValue("@nomBenef", AsText(nomBenef))
                command.Parameters.AddWithValue("@prenomBenef", AsText(prenomBenef))
                command.Parameters.AddWithValue("@typeRetour", AsText(typeRetour))
                command.Parameters.AddWithValue("@risque", AsText(risque))
                command.Parameters.AddWithValue("@numOC", AsText(numOC))
                command.Parameters.AddWithValue("@lienArchiv", AsText(lienArchiv))
                command.Parameters.AddWithValue("@libVirement1", AsText(libVirement1))
                command.Parameters.AddWithValue("@libVirement2", AsText(libVirement2))
                command.Parameters.AddWithValue("@opReglementAMC", AsText(opReglementAMC))
                command.Parameters.AddWithValue("@traitementPartAMC", AsText(traitementPartAMC))
                command.Parameters.AddWithValue("@totalPaiement", Val(totalPaiement))
                command.Parameters.AddWithValue("@totalAMO", Val(totalAMO))
                command.Parameters.AddWithValue("@totalAMC", Val(totalAMC))
                command.Parameters.AddWithValue("@totalMFI", Val(totalMFI))
                command.Parameters.AddWithValue("@totalAutrePaiement", Val(totalAutrePaiement))
                command.Parameters.AddWithValue("@premierRejet", AsText(premierRejet))
                command.Parameters.AddWithValue("@topPaiement", topPaye)
                command.Parameters.AddWithValue("@topRejet", topRejetee)
                command.Parameters.AddWithValue("@topDiffere", topDifferee)
                command.Parameters.AddWithValue("@idfacture", Val(IdFacture))

                Connection.Open()
                ' The INSERT runs through ExecuteReader. The reader returns no rows and is closed
                ' before the connection.
                Reader = command.ExecuteReader()
                Reader.Close()
                Connection.Close()
                Insert_Infos_rspPaiements = True
            Catch ex As Exception
                ' A failure in conversion, opening or insertion is shown to the user. The shared
                ' connection is then closed and False is returned.
                MsgBox(ex.Message)
                Connection.Close()
                Insert_Infos_rspPaiements = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Concatenating with "" turns Nothing into "" and any other value into its string form.
    ''' </summary>
    Private Function AsText(ByVal value As Object) As String
        Return "" & value
    End Function

    ''' <summary>
    ''' Characters 0-1 give the day, 2-3 the month and 4-5 the year offset from 2000, so "070509"
    ''' gives day 7, month 5, year 2009. The call throws on input shorter than six characters or on
    ''' an impossible date.
    ''' </summary>
    Private Function DateFromJJMMAA(ByVal value As String) As Date
        Return New Date(2000 + CInt(value.Substring(4, 2)), CInt(value.Substring(2, 2)), CInt(value.Substring(0, 2)))
    End Function
   

    ''' <summary>
    ''' Looks up an invoice by number and date. A zero date sets IdFacture to 0 and returns False.
    ''' An empty number returns True with IdFacture unchanged. A match returns True with the ID.
    ''' Either no match or an error while reading it sets IdFacture to 0 and returns False. The
    ''' Boolean result is returned inside an Object.
    ''' </summary>
    Public Function Search_Infos_Facture_ID(ByRef numFacture, ByRef datefacture, ByRef IdFacture) As Object

        Dim Reader As OleDbDataReader
        Dim dtfact, stringSQL, Query_NUMFAC As String
        Dim command As OleDbCommand

        If Val(datefacture) = 0 Then
            IdFacture = 0
            Search_Infos_Facture_ID = False
            Exit Function
        End If

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        stringSQL = ""
        Query_NUMFAC = Trim(Val(numFacture))

        ' The date is rebuilt as MM/JJ/20AA because the Access #...# literal reads month first, so
        ' "070509" becomes "05/07/2009". It is built before the empty-number check, but the
        ' zero-date guard above already ensures digits are present.
        dtfact = datefacture.Substring(2, 2) & "/" & datefacture.Substring(0, 2) & "/20" & datefacture.Substring(4, 2)

        If numFacture = "" Then
            Search_Infos_Facture_ID = True
            Exit Function
        End If

        ' Both criteria are concatenated into the SQL text. The number is compared as quoted text
        ' and the date as an Access date literal.
        stringSQL = "SELECT T_InfosFacture.* FROM T_InfosFacture WHERE (((T_InfosFacture.Info_Facture_NUMFAC)='" & Query_NUMFAC & "') AND ((T_InfosFacture.Info_Facture_dteCreate)=#" & dtfact & "#));"

        command = Connection.CreateCommand()
        command.CommandText = stringSQL
        Connection.Open()
        Reader = ExecuteReaderOrClose(command)
        ' At most one row is processed, because every path inside the loop exits the function.
        Do While Reader.Read

            Try

                ' nzdbnull is given 0 as its fallback for Info_Facture_ID.
                IdFacture = nzdbnull(Reader("Info_Facture_ID"), 0)

                Reader.Close()
                Connection.Close()
                Search_Infos_Facture_ID = True
                Exit Function

            Catch
                ' An error while reading the matched row is reported the same way as no match.
                IdFacture = 0
                Reader.Close()
                Connection.Close()
                Search_Infos_Facture_ID = False
                Exit Function

            End Try

        Loop
        ' Reached only when the query returned no rows.
        IdFacture = 0
        Reader.Close()
        Connection.Close()
        Search_Infos_Facture_ID = False
    End Function
    ''' <summary>
    ''' Same lookup by invoice number alone, with no date guard. When several invoices share a
    ''' number, the first row the reader returns supplies the ID.
    ''' </summary>
    Public Function Search_Infos_Facture_RAP_ID(ByRef numFacture, ByRef IdFacture) As Object

        Dim Reader As OleDbDataReader
        Dim stringSQL, Query_NUMFAC As String
        Dim command As OleDbCommand

        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        stringSQL = ""
        Query_NUMFAC = Trim(Val(numFacture))

        ' An empty number returns True and leaves IdFacture as the caller passed it. The
        ' Query_NUMFAC computed just before it is not used on this path.
        If numFacture = "" Then
            Search_Infos_Facture_RAP_ID = True
            Exit Function
        End If

        stringSQL = "SELECT T_InfosFacture.Info_Facture_ID FROM T_InfosFacture WHERE (((T_InfosFacture.Info_Facture_NUMFAC)='" & Query_NUMFAC & "'));"

        command = Connection.CreateCommand()
        command.CommandText = stringSQL
        Connection.Open()
        ' This calls ExecuteReader directly, while the dated search goes through
        ' ExecuteReaderOrClose.
        Reader = command.ExecuteReader()
        Do While Reader.Read

            Try

                IdFacture = nzdbnull(Reader("Info_Facture_ID"), 0)

                Reader.Close()
                Connection.Close()
                Search_Infos_Facture_RAP_ID = True
                Exit Function

            Catch
                IdFacture = 0
                Reader.Close()
                Connection.Close()
                Search_Infos_Facture_RAP_ID = False
                Exit Function

            End Try

        Loop
        ' No invoice has that number, so IdFacture is reset to 0 and False is returned.
        IdFacture = 0
        Reader.Close()
        Connection.Close()
        Search_Infos_Facture_RAP_ID = False
    End Function


End Module
