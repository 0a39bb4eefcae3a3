' Reads and writes bordereau and invoice rows in an Access database through the shared Connection
' object, whose data source is the file path held in Accueil.ZtSvDb. Each function concatenates
' one SQL statement from its arguments, opens the connection, runs the statement, and closes the
' connection before returning True or False. Invoice dates arrive as YYYYMMDD text and are rebuilt
' as MM/DD/YYYY inside Access # date literals. Numbers are inlined through Val or Sql_Nombre. Text
' values pass through Protected_Quote before being wrapped in single quotes.
Imports System.Data.OleDb
Partial Module Sv_Database


    '*******************************************************************************************************************************************************************
    '*** Fonction qui lance update Table T_InfosFacture [No lot] // entree critere id Facture + refLot | retour true si reussite false si echec et message d'erreur ***
    '*******************************************************************************************************************************************************************
    Public Function Update_no_lot_Facture(ByRef IdFacture, ByRef refLot)


        ' The connection string is reset on every call, so the path shown in Accueil.ZtSvDb at
        ' call time decides which database file is updated.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim SQL As String
        Dim command As OleDbCommand

        ' Val keeps only the leading numeric part, so "0012" becomes 12 and non-numeric text
        ' becomes 0. Both values are therefore inlined unquoted as numbers.
        SQL = "UPDATE T_InfosFacture SET T_InfosFacture.Info_Facture_Nlot = " & Val(refLot) & " WHERE (((T_InfosFacture.Info_Facture_ID)=" & Val(IdFacture) & "));"

        ' The statement is logged before it runs, so statements that later fail are also traced.
        Tools.logs_prilavo("Update_no_lot_Facture - " & SQL) ' insertion trace logs

        Dim rtn_dataset As String = ""

        command = Connection.CreateCommand()
        command.CommandText = SQL

        Try
            Connection.Open()
            ' ExecuteReader runs the UPDATE and the reader is closed at once, before the
            ' connection. The affected-row count is never read, so True is returned even when no
            ' invoice has that id.
            Dim dataset_cmd As OleDbDataReader = command.ExecuteReader()
            dataset_cmd.Close()
            Connection.Close()

            Update_no_lot_Facture = True

        Catch ex As Exception

            ' The message is fixed text without the exception details. Closing the connection here
            ' lets the next call open it again.
            MsgBox("Erreur Activation Situation", vbCritical, "Activation")
            Connection.Close()

            Update_no_lot_Facture = False
        End Try

    End Function


    '***************************************************************************************************************************************
    '*** Fonction qui recherche un bordereau par no facture, date et lot // retourne l'id et l'ancien lot // True si trouve, False sinon ***
    '***************************************************************************************************************************************
    Public Function Get_infos_Bordereau_nofacture_date_LOT(ByRef IdBordereau, ByRef TopDre, ByRef RefLot, ByRef numFacture, ByRef dateFacture, ByRef Idem_Lot, ByRef ancLot)


        ' As in Update_no_lot_Facture, the shared connection is pointed at the path currently in
        ' Accueil.ZtSvDb.
        Connection.ConnectionString = "provider=Microsoft.ACE.OLEDB.12.0 ; data source = " & Accueil.ZtSvDb.Text & ";"

        Dim command As OleDbCommand
        Dim SQL As String

        ' For "YYYYMMDD", Substring(4,2)="MM", Substring(6,2)="DD" and Substring(0,4)="YYYY" give
        ' "MM/DD/YYYY". Text shorter than 8 characters throws here, before the connection is
        ' opened.
        Dim datefactureR As String = dateFacture.Substring(4, 2) & "/" & dateFacture.Substring(6, 2) & "/" & dateFacture.Substring(0, 4)

        ' Four queries are possible. TopDre chooses the DRE or FSE lot column, and Idem_Lot
        ' chooses = or <>. With Idem_Lot False, the search finds a bordereau for the same invoice
        ' and date filed under a different lot.
        If Idem_Lot = True Then
            If TopDre = True Then
                ' Trim(Val(numFacture)) turns "000123" into "123", so the invoice number is
                ' compared as text without leading zeros.
                SQL = "SELECT T_InfosBordereaux.*, T_InfosBordereaux.Info_Bordereau_numFacture, T_InfosBordereaux.Info_Bordereau_dateFacture, T_InfosBordereaux.Info_Bordereau_NumLot_FSE" _
                                                        & " FROM T_InfosBordereaux" _
                                    & " WHERE (((T_InfosBordereaux.Info_Bordereau_numFacture)='" & Trim(Val(numFacture)) & "')" _
                                    & " AND ((T_InfosBordereaux.Info_Bordereau_dateFacture)=#" & datefactureR & "#)" _
                                    & " AND ((T_InfosBordereaux.Info_Bordereau_NumLot_DRE)='" & Protected_Quote(RefLot) & "'));"
            Else
                SQL = "SELECT T_InfosBordereaux.*, T_InfosBordereaux.Info_Bordereau_numFacture, T_InfosBordereaux.Info_Bordereau_dateFacture, T_InfosBordereaux.Info_Bordereau_NumLot_FSE" _
                                           & " FROM T_InfosBordereaux" _
                       & " WHERE (((T_InfosBordereaux.Info_Bordereau_numFacture)='" & Trim(Val(numFacture)) & "')" _
                       & " AND ((T_InfosBordereaux.Info_Bordereau_dateFacture)=#" & datefactureR & "#)" _
                       & " AND ((T_InfosBordereaux.Info_Bordereau_NumLot_FSE)='" & Protected_Quote(RefLot) & "'));"
            End If
        Else
            If TopDre = True Then
                SQL = "SELECT T_InfosBordereaux.*, T_InfosBordereaux.Info_Bordereau_numFacture, T_InfosBordereaux.Info_Bordereau_dateFacture, T_InfosBordereaux.Info_Bordereau_NumLot_FSE" _
                                                        & " FROM T_InfosBordereaux" _
                                    & " WHERE (((T_InfosBordereaux.Info_Bordereau_numFacture)='" & Trim(Val(numFacture)) & "')" _
                                    & " AND ((T_InfosBordereaux.Info_Bordereau_dateFacture)=#" & datefactureR & "#)" _
                                    & " AND ((T_InfosBordereaux.Info_Bordereau_NumLot_DRE)<>'" & Protected_Quote(RefLot) & "'));"
            Else
                SQL = "SELECT T_InfosBordereaux.*, T_InfosBordereaux.Info_Bordereau_numFacture, T_InfosBordereaux.Info_Bordereau_dateFacture, T_InfosBordereaux.Info_Bordereau_NumLot_FSE" _
                                           & " FROM T_InfosBordereaux" _
                       & " WHERE (((T_InfosBordereaux.Info_Bordereau_numFacture)='" & Trim(Val(numFacture)) & "')" _
                       & " AND ((T_InfosBordereaux.Info_Bordereau_dateFacture)=#" & datefactureR & "#)" _
                       & " AND ((T_InfosBordereaux.Info_Bordereau_NumLot_FSE)<>'" & Protected_Quote(RefLot) & "'));"
            End If
        End If

        command = Connection.CreateCommand()
        command.CommandText = SQL

        ' Errors while opening or running the query close the connection and reach the caller.
        Connection.Open()
        Dim dataset_cmd As OleDbDataReader = ExecuteReaderOrClose(command)

        ' Only the first matching row is used; both branches of the Try leave the function during
        ' the first iteration.
        Do While dataset_cmd.Read

            Try

                IdBordereau = nzdbnull(dataset_cmd.Item("Info_Bordereau_ID"), 0)

                ' The previous lot is read from the _OLD column matching the lot column that the
                ' query filtered on.
                If TopDre = True Then
                    ancLot = nzdbnull(dataset_cmd.Item("Info_Bordereau_NumLot_DRE_OLD"), "")
                Else
                    ancLot = nzdbnull(dataset_cmd.Item("Info_Bordereau_NumLot_FSE_OLD"), "")
                End If

                ' The reader and connection are closed here because Exit Function skips the
                ' cleanup after the loop.
                dataset_cmd.Close()
                Connection.Close()

                Get_infos_Bordereau_nofacture_date_LOT = True

                Exit Function

            Catch

                ' A failure while reading the row returns False, the same value as "not found", so
                ' the caller cannot tell the two apart.
                dataset_cmd.Close()
                Connection.Close()

                Get_infos_Bordereau_nofacture_date_LOT = False

                Exit Function

            End Try

        Loop

        ' This point is reached only when no row matched. Errors while closing are swallowed, and
        ' the result is False.
        Try
            dataset_cmd.Close()
            Connection.Close()

        Catch ex As Exception

        End Try

        Get_infos_Bordereau_nofacture_date_LOT = False


    End Function


    '*************************************************************************************************************
    '*** Fonction de creation nouveau bordereau // entree infos facture et lot // retour True si reussite, False si echec ***
    '*************************************************************************************************************
    Public Function Insert_Bordereaux(ByRef numFacture, ByRef dateFacture, ByRef TypeCertif, ByRef montantPsAMO, _
                                      ByRef MontantPSAmc, ByRef montantTotalfac, ByRef numAMC, ByRef organismeAMO, ByRef typeTP, _
                                      ByRef NirAssure, ByRef dtnNaiAssure, ByRef nomAssure, ByRef refLot, ByRef topDRE, ByRef codeGdrRegime, _
                                      ByRef TypeDest, ByRef Unique_ID, ByRef idAdresse, ByRef etatFacture, ByRef dateHeureEtatFacture, _
                                      ByRef dateLot, ByRef rangNaissance)

        Dim SQL As String = ""

        Dim libelRegroupements As String = ""

        Dim date_facture As String

        ' Same YYYYMMDD to MM/DD/YYYY conversion as in the lookup. Short input throws here,
        ' outside the Try, so the exception reaches the caller.
        date_facture = dateFacture.Substring(4, 2) & "/" & dateFacture.Substring(6, 2) & "/" & dateFacture.Substring(0, 4)

        ' Val("01") is 1, which gives "Régime Général". Codes such as 11, 13 or 0, or non-numeric
        ' text, fall to "Autres Mutuelles". The raw code text is still stored separately in
        ' Info_Bordereau_Regroupement.
        Select Case Val(codeGdrRegime)
            Case 1
                libelRegroupements = "Régime Général"
            Case 2
                libelRegroupements = "Régime agricole"
            Case 3
                libelRegroupements = "Régime Social des Indépendants"
            Case 4
                libelRegroupements = "SNCF"
            Case 5
                libelRegroupements = "RATP"
            Case 6
                libelRegroupements = "ENIM"
            Case 7
                libelRegroupements = "Mineurs et assimilés"
            Case 8
                libelRegroupements = "CNMSS"
            Case 9
                libelRegroupements = "Banque de France"
            Case 10
                libelRegroupements = "Clercs et employés de notaire"
            Case 12
                libelRegroupements = "CCI Paris"
            Case 14
                libelRegroupements = "Assemblée Nationale"
            Case 15
                libelRegroupements = "Sénat"
            Case 16
                libelRegroupements = "Port autonome de Bordeaux"
            Case 17
                libelRegroupements = "Français de l'étranger"
            Case 80
                libelRegroupements = "Anciens Combattants"
            Case 90
                libelRegroupements = "Cultes"
            Case 91
                libelRegroupements = "Education Nationale"
            Case 92
                libelRegroupements = "Mutuelle Générale"
            Case 93
                libelRegroupements = "Mutuelle Générale Police"
            Case 94
                libelRegroupements = "Mutuelle Fonctionnaires"
            Case 95
                libelRegroupements = "Mutuelle Hospitaliers"
            Case 96
                libelRegroupements = "Mutuelle de la Marine"
            Case Else
                libelRegroupements = "Autres Mutuelles"
        End Select

        ' The two branches are identical except for the lot column: DRE when topDRE is True, FSE
        ' otherwise.
        If topDRE = True Then

            SQL = "INSERT INTO T_InfosBordereaux ( Info_Bordereau_numFacture, Info_Bordereau_dateFacture, Info_Bordereau_typeCertification, Info_Bordereau_montantPsTotalAMO, Info_Bordereau_montantPsTotalAMC, Info_Bordereau_montantPsTotalFacture, " _
            & "Info_Bordereau_numeroMutuelle, Info_Bordereau_organismeAMO, Info_Bordereau_typeTP, Info_Bordereau_NIRassure, Info_Bordereau_DateNaissanceAssure, Info_Bordereau_NomAssure, Info_Bordereau_NumLot_DRE," _
            & " Info_Bordereau_Regroupement, Info_Bordereau_LibelRegroupement, Info_Bordereau_TypeDestinataire, Info_Bordereau_ID_lotInterne, Info_Adresse_ID_FK, etatFacture, dateHeureEtatFacture, rangNaissance ) "
            ' INSERT ... SELECT without FROM inserts a single row. Values are matched to the
            ' column list by position, and the V1..V21 aliases are only labels. V17 is
            ' dateLot.Substring(2,6) followed by Unique_ID, so "YYYYMMDD" contributes "YYMMDD". A
            ' dateLot shorter than 8 characters throws before anything is executed.
            SQL = SQL & "SELECT '" & Protected_Quote(numFacture) & "' AS V1, #" & date_facture & "# AS V2, '" & Protected_Quote(TypeCertif) & "' AS V3, " & Sql_Nombre(montantPsAMO) & " AS v4, " & Sql_Nombre(MontantPSAmc) & " AS v5, " & Sql_Nombre(montantTotalfac) & " AS v6, '" & Protected_Quote(numAMC) & "' AS v7, '" & Protected_Quote(organismeAMO) & "' AS v8," _
                        & " '" & Protected_Quote(typeTP) & "' AS v9, '" & Protected_Quote(NirAssure) & "' AS v10, '" & Protected_Quote(dtnNaiAssure) & "' AS v11, '" & Protected_Quote(nomAssure) & "' AS V12, '" & Protected_Quote(refLot) & "' AS V13, '" & Protected_Quote(codeGdrRegime) & "' AS V14, '" & Protected_Quote(libelRegroupements) & "' AS V15, '" & Protected_Quote(TypeDest) & "' AS V16," _
                        & " '" & Protected_Quote(dateLot.Substring(2, 6) & Unique_ID) & "' AS V17, " & Sql_Nombre(idAdresse) & " AS v18, '" & Protected_Quote(etatFacture) & "' AS v19, '" & Protected_Quote(dateHeureEtatFacture) & "' AS V20, " & Sql_Nombre(rangNaissance) & " AS V21; "

        Else

            SQL = "INSERT INTO T_InfosBordereaux ( Info_Bordereau_numFacture, Info_Bordereau_dateFacture, Info_Bordereau_typeCertification, Info_Bordereau_montantPsTotalAMO, Info_Bordereau_montantPsTotalAMC, Info_Bordereau_montantPsTotalFacture, " _
            & "Info_Bordereau_numeroMutuelle, Info_Bordereau_organismeAMO, Info_Bordereau_typeTP, Info_Bordereau_NIRassure, Info_Bordereau_DateNaissanceAssure, Info_Bordereau_NomAssure, Info_Bordereau_NumLot_FSE," _
            & " Info_Bordereau_Regroupement, Info_Bordereau_LibelRegroupement, Info_Bordereau_TypeDestinataire, Info_Bordereau_ID_lotInterne, Info_Adresse_ID_FK, etatFacture, dateHeureEtatFacture, rangNaissance ) "

            SQL = SQL & "SELECT '" & Protected_Quote(numFacture) & "' AS V1, #" & date_facture & "# AS V2, '" & Protected_Quote(TypeCertif) & "' AS V3, " & Sql_Nombre(montantPsAMO) & " AS v4, " & Sql_Nombre(MontantPSAmc) & " AS v5, " & Sql_Nombre(montantTotalfac) & " AS v6, '" & Protected_Quote(numAMC) & "' AS v7, '" & Protected_Quote(organismeAMO) & "' AS v8," _
                        & " '" & Protected_Quote(typeTP) & "' AS v9, '" & Protected_Quote(NirAssure) & "' AS v10, '" & Protected_Quote(dtnNaiAssure) & "' AS v11, '" & Protected_Quote(nomAssure) & "' AS V12, '" & Protected_Quote(refLot) & "' AS V13, '" & Protected_Quote(codeGdrRegime) & "' AS V14, '" & Protected_Quote(libelRegroupements) & "' AS V15, '" & Protected_Quote(TypeDest) & "' AS V16," _
                        & " '" & Protected_Quote(dateLot.Substring(2, 6) & Unique_ID) & "' AS V17, " & Sql_Nombre(idAdresse) & " AS v18, '" & Protected_Quote(etatFacture) & "' AS v19, '" & Protected_Quote(dateHeureEtatFacture) & "' AS V20, " & Sql_Nombre(rangNaissance) & " AS V21; "

        End If

        ' The full INSERT text is logged before execution, including the inlined values.
        Tools.logs_prilavo("Insert_Bordereaux - " & SQL) ' insertion trace logs

        Dim command As OleDbCommand
        ' This function does not set ConnectionString. It uses whatever the shared Connection
        ' already holds from an earlier call.
        command = Connection.CreateCommand()
        command.CommandText = SQL

        Try

            Connection.Open()
            ' As in the update, the reader only executes the statement and is closed before the
            ' connection.
            Dim dataset_cmd As OleDbDataReader = command.ExecuteReader()
            dataset_cmd.Close()
            Connection.Close()

            Insert_Bordereaux = True

        Catch ex As Exception

            ' Unlike Update_no_lot_Facture, the user sees the exception message itself. The
            ' connection is closed so later calls can reopen it.
            MsgBox(ex.Message)
            Connection.Close()

            Insert_Bordereaux = False
        End Try

    End Function


    ''' <summary>
    ''' Val stops at the first character it cannot parse, and InvariantCulture always writes a dot
    ''' as the decimal separator. So "12.50" becomes "12.5", "12,5" becomes "12", and non-numeric
    ''' text becomes "0". A comma from regional formatting therefore never reaches the SQL value
    ''' list.
    ''' </summary>
    Private Function Sql_Nombre(ByVal valeur As Object) As String
        Return Val(valeur).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function


End Module
